' Caches the Reports database table in a DataTable and mirrors its rows into live CrystalReport
' instances keyed by ID. Load_CrystalReports fills the table and creates or updates the instances.
' Save and Delete change rows, write them back through the adapter, refresh the live dictionary
' and, unless localOnly is set, send a replication message to the peer server. Get_CrystalReports
' rebuilds plain definitions from the cached table rather than the database, so it reflects the
' last load or save. The table object is the lock for saving, deleting, reading and ID allocation.
Imports System.Data.SqlClient
Imports System.IO
Imports System.Reflection
Imports wellevex
Imports wellevex.Serializer
Imports RentaRen
Imports VellaTo.GeneralDefinitions
Imports VellaTo.ReportMessaging

Module CrystalReportAdminTasks
    Dim Report_Table As New DataTable()
    ''' <summary>
    ''' Selects every column, so the command builder can derive insert, update and delete commands.
    ''' Deriving update and delete commands needs a key column in the selected table.
    ''' </summary>
    Dim Report_DataAdapter As New SqlDataAdapter("Select * from Reports", SQLConnectionString)
    Dim Report_CommandBuilder As New SqlCommandBuilder(Report_DataAdapter)

    ''' <summary>
    ''' One live instance per report ID. Instances are updated in place rather than replaced, so
    ''' their calendar subscriptions persist.
    ''' </summary>
    Public ActiveCrystalReports As New Dictionary(Of Integer, CrystalReport)


    ''' <summary>
    ''' Clear followed by Fill reloads all rows from the database. Each row has its own try, so one
    ''' bad row is logged and skipped while the rest still load.
    ''' </summary>
    Public Sub Load_CrystalReports()
        Try
            Report_Table.Clear()
            Report_DataAdapter.Fill(Report_Table)
            ServerTrace.Info(Report_Table.Rows.Count, " Report Table elements read")
            For Each row As DataRow In Report_Table.Rows
                Try
                    Dim Report As New Struct_CrystalReport
                    With Report
                        ' Name, Description and File are cast without a null check, so a row with
                        ' a null in any of them fails here and is skipped.
                        .Name = CStr(row.Item("Name"))
                        .Description = CStr(row.Item("Description"))
                        .ID = CInt(row.Item("ID"))
                        .SerializedReportFile = CType(row.Item("File"), Byte())
                        If Not IsDBNull(row.Item("Parameters")) Then
                            If .Parameters IsNot Nothing Then .Parameters = New Dictionary(Of String, String)
                            .Parameters = BFSerializer.Deserialize(Of Dictionary(Of String, String))(CType(row.Item("Parameters"), Byte()))
                        End If
                        If Not IsDBNull(row.Item("DateParameters")) Then
                            If .DateParameters IsNot Nothing Then .DateParameters = New Dictionary(Of String, Date)
                            .DateParameters = BFSerializer.Deserialize(Of Dictionary(Of String, Date))(CType(row.Item("DateParameters"), Byte()))
                        End If
                        If Not IsDBNull(row.Item("RenderCalendar")) Then
                            .RenderCalendar = ProtoBufSerializer.Deserialize(Of RentaRen(Of Struct_CrystalReport_AutoRenderConfig))(CType(row.Item("RenderCalendar"), Byte()))
                        End If
                        ' A missing Theme becomes "-" and a missing Culture becomes "en", so New
                        ' CultureInfo in rendering always gets a value.
                        If Not IsDBNull(row.Item("Theme")) Then
                            .Theme = CStr(row.Item("Theme"))
                        Else
                            .Theme = "-"
                        End If

                        If Not IsDBNull(row.Item("Culture")) Then
                            .Culture = CStr(row.Item("Culture"))
                        Else
                            .Culture = "en"
                        End If
                    End With
                    If Not ActiveCrystalReports.ContainsKey(Report.ID) Then
                        Dim new_report = New CrystalReport(Report)
                        ActiveCrystalReports.Add(new_report.ID, new_report)
                    Else
                        ActiveCrystalReports(Report.ID).Update(Report)
                    End If

                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' With localOnly set, the incoming ID is written into the row and no replication message is
    ''' sent. Otherwise a new row gets its ID from GetID after it is added to the table.
    ''' </summary>
    Public Sub Save_CrystalReport(Report As Struct_CrystalReport, localOnly As Boolean)
        Try
            SyncLock Report_Table
                Dim newReport As Boolean = False
                Dim row As DataRow
                ' An ID of 0 always produces a new row, even if a row with ID 0 exists.
                If Report_Table.Select("ID = " & Report.ID).Length = 0 Or Report.ID = 0 Then
                    newReport = True
                    row = Report_Table.NewRow
                Else
                    newReport = False
                    row = Report_Table.Select("ID = " & Report.ID)(0)
                End If
                With Report
                    row.Item("Description") = .Description
                    row.Item("Name") = .Name
                    row.Item("File") = .SerializedReportFile
                    row.Item("Parameters") = BFSerializer.Serialize(.Parameters)
                    row.Item("DateParameters") = BFSerializer.Serialize(.DateParameters)
                    row.Item("RenderCalendar") = ProtoBufSerializer.Serialize(.RenderCalendar)
                    row.Item("Theme") = .Theme
                    row.Item("Culture") = .Culture
                    If localOnly Then row.Item("ID") = .ID

                End With

                If newReport Then
                    ' GetID is called from inside the lock held here. Monitor locks are re-entrant
                    ' on the same thread, so this does not deadlock.
                    Report_Table.Rows.Add(row)
                    If Not localOnly Then
                        Report.ID = GetID()
                        row.Item("ID") = Report.ID
                    End If
                End If
                ' Update issues the pending insert or update, and AcceptChanges then marks the
                ' rows unchanged so the next Update does not resend them.
                Report_DataAdapter.Update(Report_Table)
                Report_Table.AcceptChanges()
                ' The live instance is refreshed in place, or created and registered if it is new.
                If ActiveCrystalReports.ContainsKey(Report.ID) Then
                    Dim inst = ActiveCrystalReports(Report.ID)
                    inst.Update(Report)
                Else
                    Dim inst = New CrystalReport(Report)
                    ActiveCrystalReports.Add(Report.ID, inst)
                End If
            End SyncLock

            ' Replication is sent after the lock is released and only after the database write
            ' succeeded.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim ToSend As New MSG_Save_CrystalReport
                ToSend.Report = Report
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ToSend)
            End If
        Catch ex As Exception
            ' Any failure is reported to the admin side as an SQL failure and logged.
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Every row matching the ID is marked deleted, the adapter issues the deletes, and
    ''' AcceptChanges then drops those rows from the table. The live instance is removed from the
    ''' dictionary outside the table lock.
    ''' </summary>
    Public Sub Delete_CrystalReport(Report As Struct_CrystalReport, localOnly As Boolean)
        Try
            SyncLock Report_Table
                For Each row As DataRow In Report_Table.Select("ID = " & Report.ID)
                    row.Delete()
                Next
                Report_DataAdapter.Update(Report_Table)
                Report_Table.AcceptChanges()
            End SyncLock
            If ActiveCrystalReports.ContainsKey(Report.ID) Then ActiveCrystalReports.Remove(Report.ID)
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim ToSend As New MSG_Delete_CrystalReport
                ToSend.Report = Report
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ToSend)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds fresh definitions from the cached table and fills null columns with defaults: Name
    ''' "Unknown", Description "", empty dictionaries and Culture "en". A null theme gives "" here,
    ''' unlike the "-" used on load. If an ID appears twice, the first row wins. On error, the
    ''' reports built so far are returned.
    ''' </summary>
    Public Function Get_CrystalReports() As Dictionary(Of Integer, Struct_CrystalReport)
        Dim res = New Dictionary(Of Integer, Struct_CrystalReport)
        Try
            SyncLock Report_Table
            For Each row As DataRow In Report_Table.Rows
                Dim Report As New Struct_CrystalReport
                With Report
                    .ID = CInt(row.Item("ID"))
                    .Name = If(IsDBNull(row.Item("Name")), "Unknown", CStr(row.Item("Name")))
                    .SerializedReportFile = If(IsDBNull(row.Item("File")), Nothing, CType(row.Item("File"), Byte()))
                    .Description = If(IsDBNull(row.Item("Description")), "", CStr(row.Item("Description")))
                    .Parameters = If(IsDBNull(row.Item("Parameters")), New Dictionary(Of String, String), BFSerializer.Deserialize(Of Dictionary(Of String, String))(CType(row.Item("Parameters"), Byte())))
                    .DateParameters = If(IsDBNull(row.Item("DateParameters")), New Dictionary(Of String, Date), BFSerializer.Deserialize(Of Dictionary(Of String, Date))(CType(row.Item("DateParameters"), Byte())))
                    If Not IsDBNull(row.Item("RenderCalendar")) Then .RenderCalendar = ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of Struct_CrystalReport_AutoRenderConfig))(CType(row.Item("RenderCalendar"), Byte()))
                    .Theme = If(IsDBNull(row.Item("theme")), "", CStr(row.Item("theme")))
                    .Culture = If(IsDBNull(row.Item("Culture")), "en", CStr(row.Item("Culture")))
                End With
                If Not res.ContainsKey(Report.ID) Then res.Add(Report.ID, Report)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return res
    End Function
    ''' <summary>
    ''' Returns one more than the largest ID in the cached table, or 1 when the table is empty.
    ''' Example: IDs 3 and 7 give 8. If the computation fails, the error is logged and 1 is
    ''' returned.
    ''' </summary>
    Private Function GetID() As Integer
        Dim maxval As Integer = 1
        Try
            SyncLock Report_Table
                If Report_Table.Rows.Count > 0 Then
                    maxval = CInt(Report_Table.Compute("MAX(ID)", "")) + 1
                Else
                    maxval = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return maxval
    End Function
End Module
