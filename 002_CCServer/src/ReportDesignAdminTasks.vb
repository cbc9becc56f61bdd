' Keeps an in-memory copy of the ReportDesigns database table and pushes edits back to it.
' Load_ReportDesigns fills that copy. Save and Delete change it, write it back through the data
' adapter, and then notify the peer server, admins and supervisor agents. The Get functions read
' only the in-memory copy. Every access locks the shared DataTable, so the methods can be called
' from different threads without interleaving.
Imports System.Data.SqlClient
Imports VellaTo

Module ReportDesignAdminTasks

    ''' <summary>
    ''' This table is shared by every method and is also the lock object, so keep all reads and
    ''' writes inside SyncLock ReportDesign_Table.
    ''' </summary>
    Private ReportDesign_Table As New DataTable
    Private ReportDesign_DataAdapter As New SqlClient.SqlDataAdapter("Select * from ReportDesigns", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives the insert, update and delete commands from the adapter's
    ''' SELECT, which is what lets the Update calls below persist row changes.
    ''' </summary>
    Private ReportDesign_CommandBuilder As New SqlClient.SqlCommandBuilder(ReportDesign_DataAdapter)
    Public Sub Load_ReportDesigns()
        Try
            ' Clearing before Fill replaces the cached rows instead of appending duplicates when
            ' the load runs again.
            SyncLock ReportDesign_Table
                ReportDesign_Table.Clear()
                ReportDesign_DataAdapter.Fill(ReportDesign_Table)
                ServerTrace.Info(ReportDesign_Table.Rows.Count, " ReportDesign Table elements read")
                For Each row As DataRow In ReportDesign_Table.Rows
                    ' The per-row Try means one bad row is logged and the loop carries on with the
                    ' next row.
                    Try
                        Dim ReportDesign As New GeneralDefinitions.Struct_ReportDesign
                        With ReportDesign
                            If Not IsDBNull(row("Name")) Then .Name = CStr(row("Name"))
                            If Not IsDBNull(row("Description")) Then .Description = CStr(row("Description"))
                            .ID = CInt(row("ID"))
                            If Not IsDBNull(row("Design")) Then .Design = CType(row("Design"), Byte())
                            If Not IsDBNull(row("Owner")) Then .Owner = CLng(row("Owner"))
                        End With
                    Catch ex As Exception
                        ServerTrace.Error(ex)
                    End Try
                Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Save_ReportDesign(ReportDesign As GeneralDefinitions.Struct_ReportDesign, localOnly As Boolean)
        Try
            SyncLock ReportDesign_Table
                Dim Is_New As Boolean = False
                Dim row As DataRow
                ' A design with ID 0, or an ID not yet in the table, is treated as new; otherwise
                ' the existing row is edited in place.
                If ReportDesign_Table.Select("ID = " & CStr(ReportDesign.ID)).Length = 0 Or ReportDesign.ID = 0 Then
                    Is_New = True
                    row = ReportDesign_Table.NewRow()
                Else
                    Is_New = False
                    row = ReportDesign_Table.Select("ID = " & CStr(ReportDesign.ID))(0)
                End If

                With ReportDesign
                    row("Description") = .Description
                    row("Name") = .Name
                    row("Design") = .Design
                    If Not .Owner.HasValue Then row("Owner") = DBNull.Value Else row("Owner") = .Owner
                    ' When localOnly is set, the ID arriving with the design is stored as is
                    ' rather than generated, so both servers keep the same ID.
                    If localOnly Then row("ID") = .ID
                End With

                If Is_New Then
                    ReportDesign_Table.Rows.Add(row)
                    If Not localOnly Then
                        ' GetID locks the same table again; SyncLock is re-entrant on the same
                        ' thread, so this does not deadlock.
                        ReportDesign.ID = GetID()
                        row("ID") = ReportDesign.ID
                    End If
                End If
                ' Update sends the pending insert or modification to the database, and
                ' AcceptChanges then marks the rows unchanged so the next Update does not resend
                ' them.
                Dim x = ReportDesign_DataAdapter.Update(ReportDesign_Table)
                ReportDesign_Table.AcceptChanges()
            End SyncLock

            ' Administrations
            Dim ReportMsg As New ReportMessaging.MSG_Save_ReportDesign With {.Design = ReportDesign}
            ' A localOnly change is not forwarded to the master/standby peer.
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ReportMsg)
            End If
            Admin_SendAll(ReportMsg)

            ' Only agents whose effective profile is a supervisor receive the change.
            Agent_SendAll(ReportMsg, Function(Agent) Agent.EffectiveAgentProfile.IsSupervisor)

        Catch ex As Exception
            ' Any failure, including a database error from Update, is reported to admins and
            ' traced, and nothing is broadcast after the point of failure.
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Delete_ReportDesign(DesignID As Integer, localOnly As Boolean)
        Try
            SyncLock ReportDesign_Table
                ' Select returns an array, so marking rows deleted here does not disturb the loop.
                For Each row As DataRow In ReportDesign_Table.Select("ID = " & CStr(DesignID))
                    row.Delete()
                Next
                Dim x = ReportDesign_DataAdapter.Update(ReportDesign_Table)
                ReportDesign_Table.AcceptChanges()
            End SyncLock
            ' Reports tied to the design are removed next, and admins then receive the whole
            ' remaining report list before the delete notice itself.
            Delete_Reports(DesignID)
            Dim AllReportsMsg As New ReportMessaging.MSG_Reports
            AllReportsMsg.Reports = ToReportList(AllReports)
            Admin_SendAll(AllReportsMsg)
            Dim ReportMsg As New ReportMessaging.MSG_Delete_ReportDesign With {.DesignID = DesignID}
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ReportMsg)
            End If
            Admin_SendAll(ReportMsg)

            Agent_SendAll(ReportMsg, Function(A) A.EffectiveAgentProfile.IsSupervisor)

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Function Get_ReportDesigns() As List(Of GeneralDefinitions.Struct_ReportDesign)
        Dim Results As New List(Of GeneralDefinitions.Struct_ReportDesign)
        Try
            SyncLock ReportDesign_Table
            For Each row As DataRow In ReportDesign_Table.Rows
                Dim ReportDesign As New GeneralDefinitions.Struct_ReportDesign
                With ReportDesign
                    .ID = CInt(row("ID"))
                    .Name = If(IsDBNull(row("Name")), "Unknown", CStr(row("Name")))
                    .Design = If(IsDBNull(row("Design")), Nothing, CType(row("Design"), Byte()))
                    .Description = If(IsDBNull(row("Description")), "", CStr(row("Description")))
                    .Owner = If(IsDBNull(row("Owner")), New Nullable(Of Long)(), CType(row("Owner"), Nullable(Of Long)))
                End With
                ' Contains skips an entry equal to one already added.
                If Not Results.Contains(ReportDesign) Then Results.Add(ReportDesign)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Results
    End Function

    Public Function Get_ReportDesigns(AgentID As Long) As List(Of GeneralDefinitions.Struct_ReportDesign)
        Dim Results As New List(Of GeneralDefinitions.Struct_ReportDesign)
        Try
            SyncLock ReportDesign_Table
            For Each row As DataRow In ReportDesign_Table.Rows
                Dim ReportDesign As New GeneralDefinitions.Struct_ReportDesign
                With ReportDesign
                    .Owner = If(IsDBNull(row("Owner")), New Nullable(Of Long)(), CType(row("Owner"), Nullable(Of Long)))
                    ' Designs with no owner are shared, and owned ones are returned only to their
                    ' owner. For example, with AgentID 7, a row with Owner empty is included,
                    ' Owner 7 is included and Owner 8 is skipped.
                    If Not .Owner.HasValue OrElse .Owner = AgentID Then
                        .ID = CInt(row("ID"))
                        .Name = If(IsDBNull(row("Name")), "Unknown", CStr(row("Name")))
                        .Design = If(IsDBNull(row("Design")), Nothing, CType(row("Design"), Byte()))
                        .Description = If(IsDBNull(row("Description")), "", CStr(row("Description")))
                        If Not Results.Contains(ReportDesign) Then Results.Add(ReportDesign)
                    End If
                End With
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Results
    End Function

    ''' <summary>
    ''' This is a linear scan that returns the first row whose ID matches; it returns Nothing if
    ''' there is no match or an error occurs.
    ''' </summary>
    Public Function Get_ReportDesign(DesignID As Integer) As GeneralDefinitions.Struct_ReportDesign
        Try
            SyncLock ReportDesign_Table
            For Each row As DataRow In ReportDesign_Table.Rows
                Dim ReportDesign As New GeneralDefinitions.Struct_ReportDesign
                With ReportDesign
                    .ID = CInt(row("ID"))
                    If .ID = DesignID Then
                        .Name = If(IsDBNull(row("Name")), "Unknown", CStr(row("Name")))
                        .Design = CType(row("Design"), Byte())
                        .Description = If(IsDBNull(row("Description")), "", CStr(row("Description")))
                        .Owner = If(IsDBNull(row("Owner")), New Nullable(Of Long)(), CType(row("Owner"), Nullable(Of Long)))
                        Return ReportDesign
                    End If
                End With
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Private Function GetID() As Integer
        Dim x As Integer = 1
        Try
            SyncLock ReportDesign_Table
                If ReportDesign_Table.Rows.Count > 0 Then
                    ' The next ID is one past the current maximum; for example, existing IDs 3 and
                    ' 5 give 6, and an empty table gives 1. If Compute throws, x stays 1.
                    x = CInt(ReportDesign_Table.Compute("MAX(ID)", "")) + 1
                Else
                    x = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return x
    End Function

End Module
