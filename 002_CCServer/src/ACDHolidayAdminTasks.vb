''' <summary>
''' Keeps an in-memory copy of the ACDHolidays table, which links holiday IDs to ACD IDs, and writes
''' changes back to SQL Server through a data adapter whose insert, update and delete commands come
''' from a command builder. Load_ACDHolidays fills the table, Get_ACDHolidays reads the links for
''' one ACD, and Save_ACDHolidays replaces an ACD's links by first calling Delete_ACDHolidays and
''' then adding each holiday back. Every method except Load_ACDHolidays locks on the shared table,
''' and every write pushes pending row changes with Update and then calls AcceptChanges. Errors are
''' logged rather than thrown to the caller.
''' </summary>
Friend Module ACDHolidayAdminTasks


#Region "Global Scope Data Objects"

    Private ACDHolidays_Table As New DataTable
    Private ACDHolidays_DataAdapter As New SqlClient.SqlDataAdapter("Select * from ACDHolidays", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives the insert, update and delete commands that Update needs from
    ''' the adapter's select statement, which is why it is created even though nothing else here
    ''' references it.
    ''' </summary>
    Private ACDHolidays_CommandBuilder As New SqlClient.SqlCommandBuilder(ACDHolidays_DataAdapter)


#End Region


    Public Sub Load_ACDHolidays()
        Try
            ' Clearing before Fill makes a reload replace the rows instead of merging them into
            ' the old ones; this step takes no lock on the table.
            ACDHolidays_Table.Clear()
            ACDHolidays_DataAdapter.Fill(ACDHolidays_Table)
            ServerTrace.Info(ACDHolidays_Table.Rows.Count, " ACDHolidays Table elements read")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the holidays linked to one ACD, keyed by HolidayID; an ACD with no rows, or a
    ''' failure while reading, yields an empty or partly filled dictionary rather than Nothing.
    ''' </summary>
    Public Function Get_ACDHolidays(ACDID As Integer) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillHoliday)

        Get_ACDHolidays = New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillHoliday)
        Try
            SyncLock ACDHolidays_Table
            ' The ID is an Integer, so plain concatenation gives a valid filter such as "ACDID =
            ' 12" with no quoting needed.
            For Each CritRow As DataRow In ACDHolidays_Table.Select("ACDID = " & ACDID)
                Dim AppHoliday As New VellaTo.GeneralDefinitions.Struct_SkillHoliday
                With AppHoliday
                    .ID = CInt(CritRow.Item("ID"))
                    .HolidayID = CInt(CritRow.Item("HolidayID"))
                    .SkillID = CInt(CritRow.Item("ACDID"))
                End With
                ' If two rows share a HolidayID, the first one found is kept and later ones are
                ' skipped.
                If Get_ACDHolidays.ContainsKey(AppHoliday.HolidayID) = False Then Get_ACDHolidays.Add(AppHoliday.HolidayID, AppHoliday)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)

        End Try

    End Function
    ''' <summary>
    ''' With localOnly true the caller's holiday IDs are written as given; with it false, new rows
    ''' get a fresh ID from GetID, which is also written back into the holiday.
    ''' </summary>
    Public Sub Save_ACDHolidays(ACD As VellaTo.GeneralDefinitions.Struct_ACD, localOnly As Boolean)
        Try
            SyncLock ACDHolidays_Table
                ' Removes all existing rows for this ACD first, so the saved set ends up matching
                ' ACD.Holidays; since those rows are gone, each holiday is normally written as a
                ' new row below.
                Delete_ACDHolidays(ACD)
                If ACD Is Nothing = False AndAlso ACD.Holidays Is Nothing = False Then
                    For Each Holiday As VellaTo.GeneralDefinitions.Struct_SkillHoliday In ACD.Holidays.Values
                        Dim dr As DataRow
                        Dim NewRow As Boolean = False
                        If ACDHolidays_Table.Select("HolidayID = " & Holiday.HolidayID & " and ACDID = " & ACD.ID).Length = 0 Then
                            dr = ACDHolidays_Table.NewRow
                            NewRow = True
                        Else
                            dr = ACDHolidays_Table.Select("HolidayID = " & Holiday.HolidayID & " and ACDID = " & ACD.ID)(0)
                            NewRow = False
                        End If
                        With Holiday
                            dr.Item("HolidayID") = .HolidayID
                            dr.Item("ACDID") = .SkillID

                            If localOnly Then
                                dr.Item("ID") = .ID
                            End If
                        End With
                        If NewRow = True Then
                            ACDHolidays_Table.Rows.Add(dr)
                            If localOnly = False Then
                                ' The row is added before GetID runs, so MAX(ID) is taken over the
                                ' table with this row present; for example, existing IDs 4 and 9
                                ' give 10.
                                Holiday.ID = GetID()
                                dr.Item("ID") = Holiday.ID
                            End If
                        End If
                        ' Update runs once per holiday, so each row reaches the database before
                        ' the next holiday's ID is computed from the table.
                        ACDHolidays_DataAdapter.Update(ACDHolidays_Table)
                        ACDHolidays_Table.AcceptChanges()
                    Next
                Else
                    ACDTrace.Info("No Holidays for ACD ", ACD.Name)
                End If

            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Three overloads remove rows by an ACD's ID, by a bare ACD ID, or by a holiday calendar's ID;
    ''' the inner Catch logs failures from Select or Update while still inside the lock.
    ''' </summary>
    Public Sub Delete_ACDHolidays(ACD As VellaTo.GeneralDefinitions.Struct_ACD)
        Try
            SyncLock ACDHolidays_Table
                Try
                    For Each dr As DataRow In ACDHolidays_Table.Select("ACDID = " & ACD.ID)
                        dr.Delete()
                    Next
                    ACDHolidays_DataAdapter.Update(ACDHolidays_Table)
                    ' AcceptChanges after Update drops the deleted rows from the in-memory table,
                    ' so later Select calls and GetID no longer see them.
                    ACDHolidays_Table.AcceptChanges()
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Delete_ACDHolidays(ACDID As Integer)
        Try
            SyncLock ACDHolidays_Table
                Try
                    For Each dr As DataRow In ACDHolidays_Table.Select("ACDID = " & ACDID)
                        dr.Delete()
                    Next
                    ACDHolidays_DataAdapter.Update(ACDHolidays_Table)
                    ACDHolidays_Table.AcceptChanges()
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Delete_ACDHolidays(Holiday As VellaTo.GeneralDefinitions.Struct_HolidayCalendar)
        Try
            SyncLock ACDHolidays_Table
                Try
                    ' Filters on HolidayID only, so removing a holiday calendar unlinks it from
                    ' every ACD at once.
                    For Each dr As DataRow In ACDHolidays_Table.Select("HolidayID = " & Holiday.ID)
                        dr.Delete()
                    Next
                    ACDHolidays_DataAdapter.Update(ACDHolidays_Table)
                    ACDHolidays_Table.AcceptChanges()
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The next ID is one more than the highest ID in the table, e.g. 1, 2 and 5 give 6; an empty
    ''' table gives 1, and any failure is logged and also leaves 1.
    ''' </summary>
    Private Function GetID() As Integer
        GetID = 1
        Try
            SyncLock ACDHolidays_Table
                If ACDHolidays_Table.Rows.Count > 0 Then
                    GetID = CInt(ACDHolidays_Table.Compute("MAX(ID)", "")) + 1
                Else : GetID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

End Module
