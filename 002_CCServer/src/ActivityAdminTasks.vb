' Holds an in-memory copy of the PauseTypes table as activities, loads it from SQL Server, returns
' it as a dictionary of Struct_Activity keyed by ID, and saves or deletes single activities
' through a data adapter whose commands come from a command builder. Save_Activity and
' Delete_Activity change the table under a lock, push the change with Update followed by
' AcceptChanges, and, when localOnly is false and a peer server exists, send the same change to
' that peer as a replication message. After a save, the full activity list is rebuilt with
' Get_All_Activities and sent to all agents. Failures in save and delete are reported with
' SendAdminSQLFailure as well as logged.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Friend Module ActivityAdminTasks


#Region "Global Scope Data Objects"

    Private Activity_Table As New DataTable
    ''' <summary>
    ''' Activities live in the PauseTypes table; selecting every column lets the command builder
    ''' generate the insert, update and delete commands from this statement.
    ''' </summary>
    Private Activity_DataAdapter As New SqlClient.SqlDataAdapter("Select * from PauseTypes", SQLConnectionString)
    Private Activity_CommandBuilder As New SqlClient.SqlCommandBuilder(Activity_DataAdapter)


#End Region
    Public Sub Load_Activities()
        Try
            Activity_Table.Clear()
            Activity_DataAdapter.Fill(Activity_Table)
            ServerTrace.Info(Activity_Table.Rows.Count, " Activity Table elements read")
            ' Each row is converted inside its own Try, so a row whose values do not convert is
            ' logged and the loop goes on with the next row.
            For Each dr As DataRow In Activity_Table.Rows
                Try

                    Dim AppActivity As New GeneralDefinitions.Struct_Activity
                    With AppActivity
                        .Description = dr.Item("Description")
                        .Duration = dr.Item("Duration")
                        .Name = dr.Item("Name")
                        .ID = dr.Item("ID")
                        ' Null flag columns are read as False; Description, Duration, Name and ID
                        ' are converted without a null check.
                        .IsBusyTime = If(IsDBNull(dr.Item("IsBusyTime")), False, dr.Item("IsBusyTime"))
                        .AllowCalls = If(IsDBNull(dr.Item("AllowCalls")), False, dr.Item("AllowCalls"))
                        .AnswerBySupervisor = If(IsDBNull(dr.Item("AnswerBySupervisor")), False, dr.Item("AnswerBySupervisor"))
                        .AutomaticRelease = If(IsDBNull(dr.Item("AutomaticRelease")), False, dr.Item("AutomaticRelease"))
                        .SkipInEscalation = If(IsDBNull(dr.Item("SkipInEscalation")), False, dr.Item("SkipInEscalation"))
                    End With

                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            Next

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new dictionary from the table under its lock on every call; a repeated ID would
    ''' make Add throw, and the caught error leaves the dictionary holding the rows added so far.
    ''' </summary>
    Public Function Get_All_Activities() As Dictionary(Of Integer, GeneralDefinitions.Struct_Activity)

        Get_All_Activities = New Dictionary(Of Integer, GeneralDefinitions.Struct_Activity)
        Try
            SyncLock Activity_Table
            For Each dr As DataRow In Activity_Table.Rows

                Dim AppActivity As New GeneralDefinitions.Struct_Activity
                With AppActivity
                    .ID = dr.Item("ID")
                    .Name = dr.Item("Name")
                    .Duration = dr.Item("Duration")
                    .Description = dr.Item("Description")
                    .AllowCalls = If(IsDBNull(dr.Item("AllowCalls")), False, dr.Item("AllowCalls"))
                    .IsBusyTime = If(IsDBNull(dr.Item("IsBusyTime")), False, dr.Item("IsBusyTime"))
                    .AnswerBySupervisor = If(IsDBNull(dr.Item("AnswerBySupervisor")), False, dr.Item("AnswerBySupervisor"))
                    .AutomaticRelease = If(IsDBNull(dr.Item("AutomaticRelease")), False, dr.Item("AutomaticRelease"))
                    .SkipInEscalation = If(IsDBNull(dr.Item("SkipInEscalation")), False, dr.Item("SkipInEscalation"))
                End With
                Get_All_Activities.Add(AppActivity.ID, AppActivity)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Function

    ''' <summary>
    ''' With localOnly true the caller's ID is written as is and nothing is replicated; with it
    ''' false, new rows get an ID from GetID and the change is forwarded to the peer server.
    ''' </summary>
    Public Sub Save_Activity(Activity As GeneralDefinitions.Struct_Activity, localOnly As Boolean)
        Try
            SyncLock Activity_Table
                Dim NewRow As Boolean = False
                Dim dr As DataRow
                ' An ID of 0, or one not found in the table, creates a new row; e.g. ID 7 with no
                ' matching row becomes a new row whose ID is decided below.
                If Activity_Table.Select("ID = " & Activity.ID).Length = 0 Or Activity.ID = 0 Then
                    NewRow = True
                    dr = Activity_Table.NewRow
                Else
                    NewRow = False
                    dr = Activity_Table.Select("ID = " & Activity.ID)(0)
                End If
                With Activity
                    dr.Item("Description") = .Description
                    dr.Item("Duration") = .Duration
                    dr.Item("Name") = .Name
                    dr.Item("IsBusyTime") = .IsBusyTime
                    dr.Item("AllowCalls") = .AllowCalls
                    dr.Item("AnswerBySupervisor") = .AnswerBySupervisor
                    dr.Item("AutomaticRelease") = .AutomaticRelease
                    dr.Item("SkipInEscalation") = .SkipInEscalation
                    If localOnly Then
                        dr.Item("ID") = .ID
                    End If
                End With

                If NewRow = True Then
                    ' The row is added before GetID so MAX(ID) is taken with it present; GetID can
                    ' lock the same table again because SyncLock is re-entrant for the thread that
                    ' already holds it.
                    Activity_Table.Rows.Add(dr)
                    If localOnly = False Then
                        Activity.ID = GetID()
                        dr.Item("ID") = Activity.ID
                    End If

                End If
                Activity_DataAdapter.Update(Activity_Table)
                Activity_Table.AcceptChanges()
            End SyncLock
            ' Replication runs after the lock is released and carries the activity with any ID
            ' just assigned by GetID.
            If MasterStandby_PeerServer Is Nothing = False AndAlso localOnly = False Then
                Dim AppMessage As New ActivityMessaging.MSG_Save_Activity
                AppMessage.Activity = Activity

                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(AppMessage)
            End If
            ' Every agent receives the whole activity list after any save, including saves made
            ' with localOnly true.
            Dim msg As New AgentMessaging.MSG_Agent_Activities With {.Activities = Get_All_Activities()}
            Agent_SendAll(msg)
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub
    Public Sub Delete_Activity(Activity As GeneralDefinitions.Struct_Activity, localOnly As Boolean)
        Try
            SyncLock Activity_Table
                ' Every row with this ID is deleted; an ID with no row leaves the table unchanged,
                ' so Update has nothing to send.
                For Each dr As DataRow In Activity_Table.Select("ID = " & Activity.ID)
                    dr.Delete()
                Next
                Activity_DataAdapter.Update(Activity_Table)
                Activity_Table.AcceptChanges()
            End SyncLock
            If MasterStandby_PeerServer Is Nothing = False AndAlso localOnly = False Then
                Dim AppMessage As New ActivityMessaging.MSG_Delete_Activity
                AppMessage.Activity = Activity
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(AppMessage)
            End If

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns MAX(ID) + 1 over Activity_Table, e.g. IDs 2 and 8 give 9; an empty table, or any
    ''' failure that is logged here, gives 1.
    ''' </summary>
    Private Function GetID() As Integer
        GetID = 1
        Try
            SyncLock Activity_Table
                If Activity_Table.Rows.Count > 0 Then
                    GetID = CInt(Activity_Table.Compute("MAX(ID)", "")) + 1
                Else : GetID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function

End Module
