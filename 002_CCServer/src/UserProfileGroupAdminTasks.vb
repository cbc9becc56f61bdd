' Keeps profile groups both in memory and in the AgentProfiles SQL table. The table side uses a
' DataTable that a data adapter fills and writes back, with a command builder supplying the
' insert, update and delete commands. Load_AgentProfileGroups reads the table and registers one
' UserProfileGroup per new ID. Save and Delete first change the DataTable and database, then the
' in-memory dictionary, then start a background refresh of every agent's group list. Finally they
' send a replication message to the peer server unless localOnly marks the call as coming from
' replication.
Imports System.Data.SqlClient

Imports VellaTo.AgentMessaging
Imports VellaTo.EnumerableOfObjectExtensions
Imports VellaTo.GeneralDefinitions

Public Module UserProfileGroupAdminTasks
    Private UserProfileGroup_Table As New DataTable
    ''' <summary>
    ''' SqlCommandBuilder derives its commands from this Select * query, so writing changes back
    ''' depends on the table's key columns.
    ''' </summary>
    Private UserProfileGroup_DataAdapter As New SqlClient.SqlDataAdapter("Select * from AgentProfiles", GlobalElements.SQLConnectionString)
    Private UserProfileGroup_CommandBuilder As New SqlClient.SqlCommandBuilder(UserProfileGroup_DataAdapter)
    ''' <summary>
    ''' Keyed by group ID and read from several threads, so every access in this module locks the
    ''' dictionary itself.
    ''' </summary>
    Public UserProfileGroups As New Dictionary(Of Integer, UserProfileGroup)

    Public Sub Load_AgentProfileGroups()
        Try
            ' Cleared first so a repeated load does not append a second copy of every row.
            UserProfileGroup_Table.Clear()

            UserProfileGroup_DataAdapter.Fill(UserProfileGroup_Table)

            For Each UserProfileGroup_Row As DataRow In UserProfileGroup_Table.Rows
                Dim Struct_UserProfileGroup As New Struct_UserProfileGroup
                With Struct_UserProfileGroup
                    .ID = UserProfileGroup_Row("ID")
                    ' Null columns get defaults: Name becomes "NoName", Description becomes empty,
                    ' Active becomes True, and Calendar stays unset.
                    .Name = If(IsDBNull(UserProfileGroup_Row("Name")), "NoName", UserProfileGroup_Row("Name"))
                    .Description = If(IsDBNull(UserProfileGroup_Row("Description")), "", UserProfileGroup_Row("Description"))
                    ' The Calendar column holds protobuf bytes of the calendar object, the same
                    ' format Save_UserProfileGroup writes.
                    If Not IsDBNull(UserProfileGroup_Row("Calendar")) Then .Calendar = wellevex.Serializer.ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of VellaTo.GeneralDefinitions.Struct_AgentProfile))(UserProfileGroup_Row("Calendar"))
                    .Active = If(IsDBNull(UserProfileGroup_Row("Active")), True, UserProfileGroup_Row("Active"))

                End With
                SyncLock UserProfileGroups
                ' IDs already in memory are skipped, so a reload never replaces a live group even
                ' if its database row changed.
                If Not UserProfileGroups.ContainsKey(Struct_UserProfileGroup.ID) Then
                    Dim UserProfileGroup = New UserProfileGroup(Struct_UserProfileGroup)
                    UserProfileGroup.Update(Struct_UserProfileGroup)
                    If Not UserProfileGroup.Calendar Is Nothing Then
                        ' Every reminder of every stored appointment is dismissed before the group
                        ' is registered.
                        For Each appointment As DevExpress.XtraScheduler.Appointment In UserProfileGroup.Calendar.AllAppointments
                            For Each reminder As DevExpress.XtraScheduler.Reminder In appointment.Reminders
                                reminder.Dismiss()
                            Next
                        Next
                    End If

                    UserProfileGroups.Add(UserProfileGroup.ID, UserProfileGroup)
                End If
                End SyncLock
            Next
            ' Counts all rows read, including rows skipped because their ID was already loaded.
            ServerTrace.Info(UserProfileGroup_Table.Rows.Count, " AgentProfile Table elements read")
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' The row is chosen or created, filled, and written to the database under the table lock
    ''' before the in-memory group is touched. This order means a newly generated ID is already set
    ''' on UserProfileGroup when it becomes the dictionary key and when it is sent to the peer.
    ''' </summary>
    Public Sub Save_UserProfileGroup(UserProfileGroup As Struct_UserProfileGroup, localOnly As Boolean)
        Try
            SyncLock UserProfileGroup_Table

                Dim First As Boolean = False
                Dim UserProfileGroup_Row As DataRow
                ' A new row is made when no row matches or the ID is 0, so an ID of 0 always
                ' inserts a new row.
                If UserProfileGroup_Table.Select("ID = " & UserProfileGroup.ID).Length = 0 Or UserProfileGroup.ID = 0 Then
                    First = True
                    UserProfileGroup_Row = UserProfileGroup_Table.NewRow
                Else
                    First = False
                    UserProfileGroup_Row = UserProfileGroup_Table.Select("ID = " & UserProfileGroup.ID)(0)
                End If
                With UserProfileGroup
                    UserProfileGroup_Row("Name") = .Name

                    UserProfileGroup_Row("Calendar") = wellevex.Serializer.ProtoBufSerializer.Serialize(Of RentaRen.RentaRen(Of VellaTo.GeneralDefinitions.Struct_AgentProfile))(.Calendar)
                    UserProfileGroup_Row("Description") = .Description
                    UserProfileGroup_Row("Active") = .Active
                    ' A replicated save keeps the sender's ID. In a normal save an existing row
                    ' keeps its stored ID, and a new row gets its ID below.
                    If localOnly Then UserProfileGroup_Row("ID") = .ID
                End With
                If First Then
                    UserProfileGroup_Table.Rows.Add(UserProfileGroup_Row)
                    If Not localOnly Then
                        'During normal operation get the ID from the Database
                        UserProfileGroup.ID = GetID()
                        UserProfileGroup_Row("ID") = UserProfileGroup.ID
                    Else
                        'During replication the ID is fix
                    End If
                End If

                ' Update sends only added or modified rows; AcceptChanges then marks them
                ' unchanged so the next Update does not send them again.
                UserProfileGroup_DataAdapter.Update(UserProfileGroup_Table)
                UserProfileGroup_Table.AcceptChanges()
            End SyncLock

            SyncLock UserProfileGroups
            ' An existing group is updated in place, keeping the object other code already holds;
            ' otherwise a new one is created and added.
            If UserProfileGroups.ContainsKey(UserProfileGroup.ID) Then
                Dim UserProfileUserProfileGroup = UserProfileGroups(UserProfileGroup.ID)
                UserProfileUserProfileGroup.Update(UserProfileGroup)
            Else
                Dim newAgentProfile = New UserProfileGroup(UserProfileGroup)
                newAgentProfile.Update(UserProfileGroup)
                UserProfileGroups.Add(newAgentProfile.ID, newAgentProfile)
            End If
            End SyncLock

            ' The agent refresh runs on a background task, so Save returns before agents' group
            ' lists are rewritten, and its errors are only traced.
            Task.Factory.StartNew(Sub()
                                      Try
                                          UpdateAgents(UserProfileGroup)
                                      Catch ex As Exception
                                          ServerTrace.[Error](ex)
                                      End Try
                                  End Sub)

            ' Replication happens only with a peer present and only for non-replicated calls, so a
            ' save received from the peer is not sent back.
            If Not MasterStandby_PeerServer Is Nothing Then
                If Not localOnly Then
                    Dim message As New MSG_Save_UserProfileGroup With {.Profile = UserProfileGroup}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(message)
                End If
            End If

        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Delete_UserProfileGroup(ID As Integer, localOnly As Boolean)
        Try


            SyncLock UserProfileGroup_Table
                ' If no row matches, nothing is deleted and Update has no changes to send.
                Dim Array = UserProfileGroup_Table.Select("ID = " & ID)
                For Each RowToDelete In Array
                    RowToDelete.Delete()
                Next
                UserProfileGroup_DataAdapter.Update(UserProfileGroup_Table)
                UserProfileGroup_Table.AcceptChanges()
            End SyncLock


            SyncLock UserProfileGroups
            If UserProfileGroups.ContainsKey(ID) Then
                Dim del As UserProfileGroup = UserProfileGroups(ID)
                ' With Agents set to an empty string, Split gives a single empty entry that
                ' matches no agent ID, so UpdateAgents removes this group's ID from every agent.
                del.Agents = ""
                Task.Factory.StartNew(Sub()
                                          Try
                                              'A profile was deleted so all agents has to be updated into the DB
                                              UpdateAgents(del)
                                          Catch ex As Exception
                                              ServerTrace.[Error](ex)
                                          End Try
                                      End Sub)
                ' The task keeps its own reference to del, so removing the entry right away does
                ' not affect the refresh.
                UserProfileGroups.Remove(ID)
            End If
            End SyncLock

            If Not MasterStandby_PeerServer Is Nothing Then
                If Not localOnly Then
                    Dim message As New MSG_Delete_AgentProfileGroup With {.ID = ID}
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(message)
                End If
            End If

        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new record per group from the in-memory dictionary, not the database; if an error
    ''' occurs, the entries built so far are returned.
    ''' </summary>
    Public Function Get_All_UserProfileGroups() As Dictionary(Of Integer, Struct_UserProfileGroup)
        Dim Result As New Dictionary(Of Integer, Struct_UserProfileGroup)
        Try
            SyncLock UserProfileGroups
            For Each UserProfileGroup In UserProfileGroups.Values
                Dim Struct_UserProfileGroup As New Struct_UserProfileGroup
                With Struct_UserProfileGroup
                    .ID = UserProfileGroup.ID
                    .Name = UserProfileGroup.Name
                    .Calendar = UserProfileGroup.Calendar
                    .Description = UserProfileGroup.Description
                    .Active = UserProfileGroup.Active
                End With
                If Not Result.ContainsKey(Struct_UserProfileGroup.ID) Then Result.Add(Struct_UserProfileGroup.ID, Struct_UserProfileGroup)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns the highest ID in the DataTable plus one, or 1 when it is empty or when an error
    ''' occurs.
    ''' </summary>
    Private Function GetID() As Integer
        Dim vID = 1 'Default Value if Agent Profile Table is empty
        Try
            SyncLock UserProfileGroup_Table
                'Get next ID 
                If UserProfileGroup_Table.Rows.Count > 0 Then
                    vID = CInt(UserProfileGroup_Table.Compute("MAX(ID)", "")) + 1
                Else
                    vID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
        Return vID
    End Function

    ''' <summary>
    ''' For each agent, the comma-separated ProfileGroups list gets this group's ID added when the
    ''' group's Agents list contains the agent's ID, and removed otherwise. Example: agent 5 with
    ''' "2,4" and group 4 listing agents "1,3" becomes "2" and is saved. Entries are compared as raw
    ''' strings, so a value like " 4" with a space does not match "4".
    ''' </summary>
    Private Sub UpdateAgents(ProfileGroup As Struct_UserProfileGroup)
        Try
            'Make sure that the corresponding groups in the Agents get checked or unchecked.
            Parallel.ForEach(Of Struct_Agent)(AgentAdminTasks.GetAgents(), Sub(Agent As Struct_Agent)
                                                                               Try
                                                                                   Dim PgList As List(Of String)
                                                                                   If Not String.IsNullOrEmpty(Agent.ProfileGroups) Then
                                                                                       PgList = Agent.ProfileGroups.Split(",").ToList
                                                                                   Else
                                                                                       PgList = New List(Of String)
                                                                                   End If
                                                                                   If Not ProfileGroup Is Nothing AndAlso Not ProfileGroup.Agents Is Nothing Then
                                                                                       If ProfileGroup.Agents.Split(",").Contains(Agent.ID.ToString()) Then
                                                                                           If Not PgList.Contains(ProfileGroup.ID.ToString()) Then
                                                                                               PgList.Add(ProfileGroup.ID.ToString())
                                                                                           End If
                                                                                       Else
                                                                                           If PgList.Contains(ProfileGroup.ID.ToString()) Then
                                                                                               PgList.Remove(ProfileGroup.ID.ToString())
                                                                                           End If
                                                                                       End If
                                                                                   Else
                                                                                       ' Removing an ID that is not in the list leaves it
                                                                                       ' unchanged; the agent is still saved.
                                                                                       PgList.Remove(ProfileGroup.ID.ToString())
                                                                                   End If
                                                                                   Agent.ProfileGroups = PgList.ToCommaSeparatedString

                                                                                   AgentAdminTasks.SaveAgentProfileGroups(Agent)
                                                                               Catch ex As Exception
                                                                                   ServerTrace.[Error](ex)
                                                                               End Try

                                                                           End Sub)

        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try

        ' Outside the Try, so conversations are redistributed even when the agent loop fails.
        InboundConversationDistribution.DistributeConversations()
    End Sub

End Module
