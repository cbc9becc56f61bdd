' Keeps the holiday calendars in two places, the Holidays SQL table (held in a DataTable) and an
' in-memory dictionary keyed by calendar ID, and keeps the two in step. Load_Holidays rebuilds
' both from the database and must run before Save_Holiday or Delete_Holiday, since updates expect
' existing IDs to be in the dictionary. Save and Delete change the table and the dictionary while
' holding a lock on Holiday_Table, write the change to the database, and then replicate it to the
' peer server unless localOnly is set.
Imports VellaTo.GeneralDefinitions
Imports wellevex.Serializer
Imports VellaTo.HolidayMessaging
Imports RentaRen

Module HolidaysAdminTasks

    ''' <summary>
    ''' Filled by Load_Holidays; changed by Save_Holiday and Delete_Holiday while they hold the
    ''' Holiday_Table lock.
    ''' </summary>
    Public Holidays As Dictionary(Of Integer, HolidayCalendar) = New Dictionary(Of Integer, HolidayCalendar)

    Private Holiday_Table As New DataTable
    Private Holiday_DataAdapter As New SqlClient.SqlDataAdapter("Select * from Holidays", SQLConnectionString)
    ''' <summary>
    ''' Builds the insert, update and delete commands from the select, so Holiday_DataAdapter.Update
    ''' can write row changes back.
    ''' </summary>
    Private Holiday_CommandBuilder As New SqlClient.SqlCommandBuilder(Holiday_DataAdapter)

    Public Sub Load_Holidays()
        Try
            ' Both are cleared first so a reload replaces the earlier contents instead of
            ' appending to them.
            Holiday_Table.Clear()
            Holidays.Clear()
            Holiday_DataAdapter.Fill(Holiday_Table)
            ServerTrace.Info(Holiday_Table.Rows.Count, " Holiday Table elements read")

            For Each HolidayRow As DataRow In Holiday_Table.Rows
                Try
                    Dim NewHoliday As New Struct_HolidayCalendar
                    With NewHoliday
                        ' A null ID becomes -1 and a null Description becomes an empty string. A
                        ' null Holidays column leaves Calendar unset, and IsNowHoliday then
                        ' returns False.
                        .ID = If(IsDBNull(HolidayRow.Item("ID")), -1, HolidayRow.Item("ID"))
                        .Name = If(IsDBNull(HolidayRow.Item("Description")), "", HolidayRow.Item("Description"))
                        If Not IsDBNull(HolidayRow.Item("Holidays")) Then
                            .Calendar = ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of Struct_HolidayCalendarSettings))(HolidayRow.Item("Holidays"))
                        End If
                    End With
                    ' If several rows share an ID, only the first one is kept. A row that fails to
                    ' convert is logged and the loop goes on.
                    If Not Holidays.ContainsKey(NewHoliday.ID) Then
                        Dim h As New HolidayCalendar(NewHoliday)
                        Holidays.Add(h.ID, h)
                    End If
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            Next
            ServerTrace.Info(Holidays.Count, " Holidays used")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new dictionary, so callers can change its keys without touching Holidays.
    ''' </summary>
    Public Function GetHolidays() As Dictionary(Of Integer, Struct_HolidayCalendar)
        Dim l As New Dictionary(Of Integer, Struct_HolidayCalendar)
        Try
            SyncLock Holiday_Table
                For Each Holiday In Holidays.Values
                    l.Add(Holiday.ID, Holiday)
                Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return l
    End Function

    Public Sub Save_Holiday(Holiday As Struct_HolidayCalendar, localOnly As Boolean)
        Try
            SyncLock Holiday_Table
                Dim Isin As Boolean = False
                Dim HolidayRow As DataRow
                ' A row is inserted when no row has this ID or when the ID is 0. Because Or
                ' evaluates both sides, ID 0 always inserts, even if a row with ID 0 exists.
                If Holiday_Table.Select("ID = " & Holiday.ID).Length = 0 Or Holiday.ID = 0 Then
                    Isin = True
                    HolidayRow = Holiday_Table.NewRow
                Else
                    Isin = False
                    HolidayRow = Holiday_Table.Select("ID = " & Holiday.ID)(0)
                End If
                With Holiday
                    HolidayRow("Holidays") = ProtoBufSerializer.Serialize(Of RentaRen.RentaRen(Of Struct_HolidayCalendarSettings))(.Calendar)
                    HolidayRow("Description") = .Name
                    ' With localOnly, the row keeps the caller's ID. Otherwise a new row gets its
                    ' ID from GetID below, and an updated row keeps the ID it already has.
                    If localOnly Then HolidayRow("ID") = .ID
                End With
                If Isin Then
                    Holiday_Table.Rows.Add(HolidayRow)
                    If Not localOnly Then
                        ' GetID runs after the row is added and takes the same lock again (Monitor
                        ' locks are re-entrant). The new row's ID is still null, so MAX covers
                        ' only the existing IDs: with IDs 3 and 7, the new ID is 8. The ID is
                        ' written back to the caller's object, so the dictionary and the
                        ' replication message use it.
                        Holiday.ID = GetID()
                        HolidayRow("ID") = Holiday.ID
                    End If
                End If
                ' Writes the insert or update to the database, then marks the rows as unchanged so
                ' the next Update does not send them again.
                Holiday_DataAdapter.Update(Holiday_Table)
                Holiday_Table.AcceptChanges()


                If Isin Then
                    Dim h As New HolidayCalendar(Holiday)
                    Holidays.Add(Holiday.ID, h)
                Else
                    ' An update assumes the dictionary already holds this ID. Indexing a missing
                    ' key throws, and that exception lands in the Catch below.
                    With Holidays(Holiday.ID)
                        .Calendar = Holiday.Calendar
                        .Name = Holiday.Name
                    End With
                End If

            End SyncLock

            ' Sent outside the lock, and only for non-local calls. A save made with localOnly is
            ' therefore not sent on again.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim m As New MSG_Save_Holiday
                m.Holiday = Holiday
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(m)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try

    End Sub

    Public Sub Delete_Holiday(Holiday As Struct_HolidayCalendar, localOnly As Boolean)
        Try
            SyncLock Holiday_Table
                ' Deletes every row with this ID, saves the deletion, and then removes the
                ' dependent ACD and campaign holiday links while still holding the lock.
                Dim rows As DataRow() = Holiday_Table.Select("ID = " & Holiday.ID)
                For Each HolidayRow In rows
                    HolidayRow.Delete()
                Next
                Holiday_DataAdapter.Update(Holiday_Table)
                Holiday_Table.AcceptChanges()

                If Holidays.ContainsKey(Holiday.ID) Then
                    Holidays.Remove(Holiday.ID)
                End If
                ACDHolidayAdminTasks.Delete_ACDHolidays(Holiday)
                CampaignHolidayAdminTasks.Delete_CampaignHolidays(Holiday)
                ACDAdminTasks.correctACDHolidays(Holiday, localOnly)
                CampaignAdminTasks.correctCampaignHolidays(Holiday, localOnly)
            End SyncLock

            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim m As New MSG_Delete_Holiday
                m.Holiday = Holiday
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(m)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the largest ID in the table plus 1, or 1 when the table is empty. If Compute fails,
    ''' the error is logged and 1 is returned.
    ''' </summary>
    Private Function GetID() As Integer
        Dim LastID As Integer = 1

        Try
            SyncLock Holiday_Table
                If Holiday_Table.Rows.Count > 0 Then
                    LastID = CInt(Holiday_Table.Compute("MAX(ID)", "")) + 1
                Else
                    LastID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return LastID
    End Function

End Module
