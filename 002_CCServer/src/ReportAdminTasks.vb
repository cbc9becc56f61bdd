' Keeps an in-memory copy of the ReportDefinitions SQL table and a dictionary of live Report
' objects keyed by report ID, and keeps the two in step. Load_Reports refills the table and
' creates or updates Report objects from it. Save_Report and Delete_Report change the table, write
' it back through the adapter, then update the dictionary. Unless called with localOnly, they then
' send the change to the standby peer server. Get_Reports converts rows to report structs and is
' the read path for loading, lookup and bulk deletion; table access is serialized by SyncLock on
' Report_Table.
Imports System.Data.SqlClient
Imports wellevex
Imports VellaTo
Imports VellaTo.ReportMessaging
Imports System.Linq.Expressions
Imports wellevex.Serializer


Module ReportAdminTasks
    Private Report_Table As New DataTable
    ''' <summary>
    ''' SqlCommandBuilder derives the INSERT, UPDATE and DELETE commands used by Update from this
    ''' SELECT, so the query must keep returning the key column.
    ''' </summary>
    Private Report_DataAdapter As New SqlDataAdapter("Select * from ReportDefinitions", SQLConnectionString)
    Private Report_CommandBuilder As New SqlCommandBuilder(Report_DataAdapter)

    ''' <summary>
    ''' Every entry added here gets OnAutoRunStateChanged attached, and Delete_Report detaches it.
    ''' </summary>
    Public AllReports As New Dictionary(Of Integer, Report)
        Public Sub Load_Reports()
        Dim li As List(Of GeneralDefinitions.Struct_Report)

        Try
            SyncLock Report_Table
            Report_Table.Clear()
            Report_DataAdapter.Fill(Report_Table)
            ServerTrace.Info(Report_Table.Rows.Count, " Report Table elements read")

            ' Get_Reports locks Report_Table again; SyncLock is reentrant on the same thread, so
            ' this nested call does not block.
            li = Get_Reports()
            For Each rep In li
                ' IDs already present are updated in place rather than replaced, so their attached
                ' handler and object identity survive a reload.
                If Not AllReports.ContainsKey(rep.ID) Then
                    Dim temp = New Report(rep)
                    AddHandler temp.OnAutoRunStateChanged, AddressOf OnAutoRunStateChanged
                    AllReports.Add(temp.ID, temp)
                Else
                    'UPDATE EXISTING
                    AllReports(rep.ID).Update(rep)
                End If
            Next
            End SyncLock

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by a Report when its auto-run state changes. Broadcasts the dictionary's current copy
    ''' to all admin clients. A report already removed from AllReports throws here, and the
    ''' exception is logged.
    ''' </summary>
    Private Sub OnAutoRunStateChanged(sender As Object, e As AutoRunStateEventArgs)
        Try
            Dim report As Report = sender
            Dim info As New MSG_Report
            info.Report = ToBaseReport(AllReports(report.ID))
            Admin_SendAll(info)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Save_Report(ByVal Report As GeneralDefinitions.Struct_Report, localOnly As Boolean)
        Try
            SyncLock Report_Table
                Dim NewRecord As Boolean = False
                Dim FoundRow As DataRow
                ' A row counts as new when no row has this ID or the ID is 0. With Or both tests
                ' run, so ID 0 always inserts even if a row with ID 0 exists.
                If Report_Table.Select("ID = " & Report.ID).Length = 0 Or Report.ID = 0 Then
                    NewRecord = True
                    FoundRow = Report_Table.NewRow
                Else
                    NewRecord = False
                    FoundRow = Report_Table.Select("ID = " & Report.ID)(0)
                End If

                With Report
                    FoundRow("Description") = .Description
                    FoundRow("Name") = .Name
                    FoundRow("DesignID") = .DesignID
                    FoundRow("OwnerID") = .OwnerID
                    FoundRow("ReportType") = .ReportType
                    FoundRow("Parameters") = ProtoBufSerializer.Serialize(.Parameters)
                    FoundRow("AutoRunCalendar") = ProtoBufSerializer.Serialize(.AutoRunCalendar)
                    If localOnly Then
                        FoundRow("ID") = .ID ' Only required on restore of configuration to retain unique report ID
                    End If
                End With

                If (NewRecord) Then
                    Report_Table.Rows.Add(FoundRow)
                    If localOnly = False Then
                        ' For a new, non-local record the ID is assigned after the row is added.
                        ' GetID takes MAX over the IDs present plus one; for example, IDs 1 and 4
                        ' give 5.
                        Report.ID = GetID()
                        FoundRow("ID") = Report.ID
                    End If
                End If

                ' If Update throws, the catch reports the SQL failure. The dictionary and the peer
                ' are then left unchanged.
                Report_DataAdapter.Update(Report_Table)
                Report_Table.AcceptChanges()

                If AllReports.ContainsKey(Report.ID) Then
                    Dim existing = AllReports(Report.ID)
                    existing.Update(Report)
                Else
                    Dim temp As New Report(Report)
                    AddHandler temp.OnAutoRunStateChanged, AddressOf OnAutoRunStateChanged
                    AllReports.Add(Report.ID, temp)
                End If
            End SyncLock

            ' Calls made with localOnly, such as a restore, are not forwarded to the peer.
            If Not MasterStandby_PeerServer Is Nothing AndAlso localOnly = False Then
                Dim Replication_Msg As New MSG_Save_Report
                Replication_Msg.Report = Report
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(Replication_Msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Each match goes through Delete_Report with localOnly False, so each deletion is replicated
    ''' to the peer on its own.
    ''' </summary>
    Public Sub Delete_Reports(ByVal DesignID As Integer)
        Try
            Dim Report_to_Delete As List(Of GeneralDefinitions.Struct_Report)
            Report_to_Delete = Get_Reports()
            For Each macro As GeneralDefinitions.Struct_Report In Report_to_Delete
                If macro.DesignID = DesignID Then
                    Delete_Report(macro.ID, False)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub


    Public Sub Delete_Report(ByVal ReportID As Integer, localOnly As Boolean)
        Try
            SyncLock Report_Table
                ' Delete only marks the rows; the following Update issues the SQL DELETE. If no
                ' row matches, the dictionary entry is still removed and the deletion is still
                ' replicated.
                For Each row As DataRow In Report_Table.Select("ID = " & ReportID)
                    row.Delete()
                Next

                Report_DataAdapter.Update(Report_Table)
                Report_Table.AcceptChanges()

                If AllReports.ContainsKey(ReportID) Then
                    ' Terminate runs before the handler is detached and the entry is removed.
                    AllReports(ReportID).Terminate()
                    RemoveHandler AllReports(ReportID).OnAutoRunStateChanged, AddressOf OnAutoRunStateChanged
                    AllReports.Remove(ReportID)
                End If
            End SyncLock

            If Not MasterStandby_PeerServer Is Nothing AndAlso localOnly = False Then
                Dim Replication_Msg As New MSG_Delete_Report
                Replication_Msg.ReportID = ReportID
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(Replication_Msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Function Get_Reports() As List(Of GeneralDefinitions.Struct_Report)
        Dim li As New List(Of GeneralDefinitions.Struct_Report)

        Try
            SyncLock Report_Table
            ' Null columns fall back to defaults ("Unknown" name, 0 design and type, empty
            ' description and owner, empty parameter list). AutoRunCalendar is left unset when
            ' null. ID has no null check, so a null ID throws and the list built so far is
            ' returned.
            For Each row As DataRow In Report_Table.Rows
                Dim n As New GeneralDefinitions.Struct_Report
                With n
                    .ID = row("ID")
                    .Name = If(IsDBNull(row("Name")), "Unknown", row("Name"))
                    .DesignID = If(IsDBNull(row("DesignID")), 0, row("DesignID"))
                    .Description = If(IsDBNull(row("Description")), "", row("Description"))
                    .Parameters = If(IsDBNull(row("Parameters")), New List(Of ReportParameter), ProtoBufSerializer.Deserialize(Of List(Of ReportParameter))(row("Parameters")))
                    If Not IsDBNull(row("AutoRunCalendar")) Then .AutoRunCalendar = ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of GeneralDefinitions.Struct_Report_AutoRenderConfig))(row("AutoRunCalendar"))
                    .OwnerID = If(IsDBNull(row("OwnerID")), "", row("OwnerID"))
                    .ReportType = If(IsDBNull(row("ReportType")), 0, row("ReportType"))
                End With
                ' Rows equal to one already collected are skipped.
                If Not li.Contains(n) Then li.Add(n)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

        Return li
    End Function

    Public Function Get_Report(ByVal ReportID As Integer) As GeneralDefinitions.Struct_Report
        Try

            ' Rebuilds the whole list from the table on each call, then scans it. When nothing
            ' matches, Nothing is returned.
            For Each macro As GeneralDefinitions.Struct_Report In Get_Reports()
                With macro
                    If .ID = ReportID Then Return macro
                End With
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function



    Private Function GetID() As Integer
        Dim lID = 1
        Try
            SyncLock Report_Table
                If Report_Table.Rows.Count > 0 Then
                    ' An empty table gives 1. If Compute fails, the error is logged and the
                    ' initial 1 is returned.
                    lID = CInt(Report_Table.Compute("MAX(ID)", "")) + 1
                Else
                    lID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return lID
    End Function
End Module
