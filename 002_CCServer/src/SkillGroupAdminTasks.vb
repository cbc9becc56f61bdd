' Keeps skill groups in two places: a module-level DataTable that mirrors the SkillGroup SQL
' table, and an in-memory dictionary of SkillGroup objects keyed by ID. Load_SkillGroups fills
' both at start-up. The save and delete methods change a table row, write it to the database
' through the data adapter, and then update the dictionary, all under a lock on the table; unless
' localOnly is set, they also send a replication message to the master/standby peer when one is
' configured. An agent's membership is stored on the agent as a comma-separated list of group IDs,
' so saving or deleting a group also rewrites and saves agent records, mostly on background tasks.
' Each calendar is stored as bytes from ProtoBufSerializer, and every appointment's "DataTag"
' custom field holds a dictionary of qualification entries keyed by skill ID.
Imports DevExpress.XtraScheduler
Imports CCServer.GlobalElements
Imports wellevex.Serializer
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SurveyClasses
Imports VellaTo.SkillMessaging
Imports DevExpress.Utils
Imports RentaRen
Imports wellevex.DataFlow
Imports wellevex.Messaging
Imports wellevex.Messaging.Mappings
Imports wellevex.LicensingFramework.Messages
Imports System.Threading.Tasks

Public Module SkillGroupAdminTasks
    ''' <summary>
    ''' Working copy of the SkillGroup table, also used as the lock object by the read, save, delete
    ''' and ID methods.
    ''' </summary>
    Private SkillGroup_Table As New DataTable
    Private SkillGroup_DataAdapter As New SqlClient.SqlDataAdapter("Select * from SkillGroup", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives INSERT, UPDATE and DELETE commands from the Select * query, so
    ''' that DataAdapter.Update can write row changes back; this needs a primary key on the table.
    ''' </summary>
    Private SkillGroup_CommandBuilder As New SqlClient.SqlCommandBuilder(SkillGroup_DataAdapter)
    ''' <summary>
    ''' Live SkillGroup objects keyed by group ID, read by other modules and changed here under
    ''' SyncLock on SkillGroup_Table.
    ''' </summary>
    Public SkillGroups As New Dictionary(Of Integer, SkillGroup)

    Public Sub Load_SkillGroups()
        Try
            ' Clearing before Fill makes a repeated load start from the database contents instead
            ' of adding rows to the ones already held.
            SkillGroup_Table.Clear()
            SkillGroup_DataAdapter.Fill(SkillGroup_Table)
            Dim _SkillGroup As SkillGroup

            ServerTrace.Info(SkillGroup_Table.Rows.Count, " SkillGroup elements loaded")
            For Each row As DataRow In SkillGroup_Table.Rows
                Dim SkillGroup As New GeneralDefinitions.Struct_SkillGroup
                With SkillGroup
                    .Description = CType(row.Item("Description"), String)
                    .ID = CType(row.Item("ID"), Integer)
                    .Name = CType(row.Item("Name"), String)
                    ' A NULL Calendar column leaves the calendar unset; a blob that fails to
                    ' deserialize is logged, and the group is still loaded without a calendar.
                    If Not (IsDBNull(row("Calendar"))) Then
                        Try
                            .Calendar = ProtoBufSerializer.Deserialize(Of RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry)))(CType(row("Calendar"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                        End Try
                    End If
                    .Active = CType(row.Item("Active"), Boolean)
                End With

                ' An ID already in the dictionary is skipped, so a second load adds only new
                ' groups and leaves existing objects as they are.
                If Not SkillGroups.ContainsKey(SkillGroup.ID) Then
                    _SkillGroup = New SkillGroup(SkillGroup)
                    _SkillGroup.Update(SkillGroup)

                    ' Every reminder on every stored appointment is dismissed before the group is
                    ' added to the dictionary.
                    If Not _SkillGroup.Calendar Is Nothing Then
                        For Each Appointment In _SkillGroup.Calendar.AllAppointments
                            For Each item In Appointment.Reminders
                                item.Dismiss()
                            Next
                        Next
                    End If
                    SkillGroups.Add(_SkillGroup.ID, _SkillGroup)
                End If
            Next
            ServerTrace.Info(SkillGroups.Count, " SkillGroups used")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Builds a new dictionary of Struct_SkillGroup values from the live objects while holding the
    ''' table lock; if an exception occurs, the entries added so far are returned.
    ''' </summary>
    Public Function getSkillGroupDictionary() As Dictionary(Of Integer, Struct_SkillGroup)
        Dim l_SkillGroups_Temp As New Dictionary(Of Integer, Struct_SkillGroup)
        Try
            SyncLock SkillGroup_Table
            For Each SkillGroup In SkillGroups.Values
                Dim NewSkillGroup As New Struct_SkillGroup
                With NewSkillGroup
                    .Active = SkillGroup.Active
                    .Description = SkillGroup.Description
                    .ID = SkillGroup.ID
                    .Name = SkillGroup.Name
                    .Calendar = SkillGroup.Calendar
                End With
                l_SkillGroups_Temp.Add(NewSkillGroup.ID, NewSkillGroup)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return l_SkillGroups_Temp
    End Function

    ''' <summary>
    ''' Scans each agent's comma-separated SkillGroups text for the given ID; for example, "3,7,abc"
    ''' with GroupID 7 includes the agent, and "abc" is ignored because it doesn't parse.
    ''' </summary>
    Public Function Get_All_SkillGroup_Agents(ByVal GroupID As Integer) As Dictionary(Of Long, Struct_Agent)
        Dim AgentDictTemp As New Dictionary(Of Long, Struct_Agent)
        For Each Agent In GetAgentDict.Values
            If String.IsNullOrEmpty(Agent.SkillGroups) Then Continue For
            Dim groupList As String() = Agent.SkillGroups.Split(","c)
            For Each group In groupList
                Dim d As Integer
                If Integer.TryParse(group, d) Then
                    If d = GroupID Then
                        AgentDictTemp.Add(Agent.ID, Agent)
                    End If
                End If
            Next
        Next
        Return AgentDictTemp
    End Function

    ''' <summary>
    ''' Writes the group synchronously, then re-saves agents on a background task, so this returns
    ''' before the agent saves finish, and failures there are only logged.
    ''' </summary>
    Public Sub Save_SkillGroup(ByVal SkillGroup As Struct_SkillGroup, ByVal localOnly As Boolean)
        _Save_SkillGroup(SkillGroup, Nothing, localOnly)
        Task.Factory.StartNew(
            Sub()
                Try
                    ' With no agent set given, this overload of updateAgents saves each agent's
                    ' current SkillGroups value without changing membership.
                    updateAgents(SkillGroup, localOnly)
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Agents is treated as the complete member set: listed agents get the group ID added and all
    ''' others have it removed; passing Nothing removes the group from every agent.
    ''' </summary>
    Public Sub Save_SkillGroup(ByVal SkillGroup As Struct_SkillGroup, ByVal Agents As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        _Save_SkillGroup(SkillGroup, Agents, localOnly)
        Task.Factory.StartNew(
            Sub()
                Try
                    updateAgents(SkillGroup, Agents, localOnly)
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            End Sub)
    End Sub


    ''' <summary>
    ''' Performs the database write, the dictionary update and the replication shared by both
    ''' Save_SkillGroup overloads.
    ''' </summary>
    Private Sub _Save_SkillGroup(ByVal SkillGroup As Struct_SkillGroup, ByVal Agents As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        Try
            SyncLock SkillGroup_Table
                Dim AddNew As Boolean = False
                Dim SkillGroup_Row As DataRow
                ' An ID of 0, or an ID with no matching row, creates a new row; otherwise the
                ' first matching row is updated in place.
                If SkillGroup_Table.Select("ID = " & SkillGroup.ID).Length = 0 Or SkillGroup.ID = 0 Then
                    AddNew = True
                    SkillGroup_Row = SkillGroup_Table.NewRow
                Else
                    AddNew = False
                    SkillGroup_Row = SkillGroup_Table.Select("ID = " & SkillGroup.ID)(0)
                End If

                With SkillGroup
                    SkillGroup_Row.Item("Active") = .Active
                    SkillGroup_Row.Item("Description") = .Description
                    SkillGroup_Row.Item("Name") = .Name
                    SkillGroup_Row.Item("Calendar") = ProtoBufSerializer.Serialize(.Calendar)
                    ' With localOnly, the caller's ID is written as it is, including on a new row;
                    ' without it, a new row gets its ID from GetID below.
                    If localOnly Then SkillGroup_Row.Item("ID") = .ID
                End With
                If AddNew Then
                    If Not localOnly Then
                        ' GetID takes the same lock again on this thread, which SyncLock allows.
                        ' The new ID is stored back into SkillGroup so that the dictionary entry
                        ' and the replication message carry it; for example, with a highest ID of
                        ' 12 the group becomes 13.
                        SkillGroup.ID = GetID()
                        SkillGroup_Row.Item("ID") = SkillGroup.ID
                    End If
                    SkillGroup_Table.Rows.Add(SkillGroup_Row)
                End If
                ' Update sends the pending insert or update and AcceptChanges then marks the rows
                ' unchanged; if Update throws, the catch reports an SQL failure and the dictionary
                ' is left untouched.
                SkillGroup_DataAdapter.Update(SkillGroup_Table)
                SkillGroup_Table.AcceptChanges()

                ' A new row gets a new SkillGroup object; an existing ID updates its object in
                ' place; an existing row with no dictionary entry gets a fresh object built from
                ' the struct.
                If AddNew Then
                    Dim _SkillGroup As New SkillGroup(SkillGroup)
                    _SkillGroup.Update(SkillGroup)
                    SkillGroups.Add(_SkillGroup.ID, _SkillGroup)
                Else
                    If SkillGroups.ContainsKey(SkillGroup.ID) Then
                        Dim l_Skillgroup = SkillGroups(SkillGroup.ID)
                        l_Skillgroup.Update(SkillGroup)
                    Else
                        Dim _SkillGroup As New SkillGroup(SkillGroup)
                        SkillGroups.Add(_SkillGroup.ID, _SkillGroup)
                    End If
                End If
            End SyncLock
            ' Replication runs after the lock is released and only when localOnly is False, so a
            ' save made with localOnly set is not sent on to the peer.
            If Not MasterStandby_PeerServer Is Nothing Then
                If Not localOnly Then
                    Dim ReplicationMessage As New VellaTo.SkillMessaging.MSG_Save_SkillGroup
                    ReplicationMessage.SkillGroup = SkillGroup
                    ReplicationMessage.Agents = Agents
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ReplicationMessage)

                End If
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Saves the SkillGroups value of every agent from GetAgents in parallel; an error on one agent
    ''' is logged and does not stop the others.
    ''' </summary>
    Private Sub updateAgents(SkillGroup As Struct_SkillGroup, ByVal localOnly As Boolean)
        Try
            Dim Agents As IEnumerable(Of Agent) = GetAgents()

            Parallel.ForEach(Agents, Sub(Agent As GeneralDefinitions.Struct_Agent)
                                         Try
                                             SaveAgentSkillGroups(Agent)
                                         Catch ex As Exception
                                             ServerTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rewrites each agent's group list against the member set. For group 5, an agent holding "2,9"
    ''' that is in Agents gets "2,9,5", and an agent holding "2,5,9" that is not in Agents gets
    ''' "2,9", before ToCommaSeparatedString joins the list.
    ''' </summary>
    Private Sub updateAgents(SkillGroup As Struct_SkillGroup, Agents As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        Try
            Parallel.ForEach(GetAgents(),
                             Sub(Agent As GeneralDefinitions.Struct_Agent)
                                 Try
                                     Dim groupList As List(Of String)
                                     If Not String.IsNullOrEmpty(Agent.SkillGroups) Then
                                         groupList = Agent.SkillGroups.Split(",").ToList()
                                     Else
                                         groupList = New List(Of String)()
                                     End If
                                     ' With Agents set to Nothing, the group ID is removed from
                                     ' every agent's list.
                                     If Agents IsNot Nothing Then
                                         If Agents.ContainsKey(Agent.ID) Then
                                             If Not groupList.Contains(SkillGroup.ID.ToString) Then groupList.Add(SkillGroup.ID.ToString)
                                         Else
                                             If groupList.Contains(SkillGroup.ID.ToString) Then groupList.Remove(SkillGroup.ID.ToString)
                                         End If
                                     Else
                                         groupList.Remove(SkillGroup.ID.ToString)
                                     End If
                                     Agent.SkillGroups = groupList.ToCommaSeparatedString
                                     ' Every agent is saved, even when its list did not change.
                                     SaveAgentSkillGroups(Agent)
                                 Catch ex As Exception
                                     ServerTrace.Error(ex)
                                 End Try
                             End Sub)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Removes the group ID from every agent first, then deletes the row and the dictionary entry,
    ''' then replicates the deletion unless localOnly is set.
    ''' </summary>
    Public Sub Delete_SkillGroup(ByVal SkillGroup As GeneralDefinitions.Struct_SkillGroup, ByVal localOnly As Boolean)
        Try
            'Delete from Agents
            Parallel.ForEach(GetAgentDict.Values,
                             Sub(Agent As GeneralDefinitions.Struct_Agent)
                                 Try
                                     Dim NewSkillGroups As String = String.Empty
                                     Dim groupList As String() = Agent.SkillGroups.Split(","c)
                                     For Each group In groupList
                                         Dim d As Integer
                                         If Integer.TryParse(group, d) Then
                                             If Not d = SkillGroup.ID Then
                                                 ' Rebuilds the list from the numeric entries only;
                                                 ' for example, "4,abc,9,4" with group 9 deleted
                                                 ' gives "4,4," and then "4,4" once the trailing
                                                 ' comma is trimmed.
                                                 NewSkillGroups &= d & ","
                                             End If
                                         End If
                                     Next
                                     If NewSkillGroups.Length > 0 Then
                                         NewSkillGroups = Mid(NewSkillGroups, 1, NewSkillGroups.Length - 1)
                                     End If
                                     Agent.SkillGroups = NewSkillGroups
                                     ' Each agent save runs on its own task, so the row deletion
                                     ' below goes ahead without waiting for those saves.
                                     Task.Factory.StartNew(
                                         Sub()
                                             Try
                                                 SaveAgentSkillGroups(Agent)
                                             Catch ex As Exception
                                                 ServerTrace.Error(ex)
                                             End Try
                                         End Sub)
                                 Catch ex As Exception
                                     ServerTrace.Error(ex)
                                 End Try
                             End Sub)

            SyncLock SkillGroup_Table
                ' Every row with the matching ID is marked deleted, and Update then issues the
                ' DELETE statements.
                Dim SkillGroup_Rows As DataRow() = SkillGroup_Table.Select("ID = " & SkillGroup.ID)
                For Each SkillGroup_Row As DataRow In SkillGroup_Rows
                    SkillGroup_Row.Delete()
                Next
                SkillGroup_DataAdapter.Update(SkillGroup_Table)
                SkillGroup_Table.AcceptChanges()
                If SkillGroups.ContainsKey(SkillGroup.ID) Then SkillGroups.Remove(SkillGroup.ID)
            End SyncLock
            If Not MasterStandby_PeerServer Is Nothing Then
                If Not localOnly Then
                    Dim ReplicationMessage As New VellaTo.SkillMessaging.MSG_Delete_SkillGroup
                    ReplicationMessage.SkillGroup = SkillGroup
                    MasterStandby_PeerServer.Send_Admin_ReplicationMessage(ReplicationMessage)

                End If
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Overload that takes a skill: removes that skill's qualification entries from calendar
    ''' appointments and saves each group again, which also starts the agent re-save task.
    ''' </summary>
    Public Sub Delete_SkillGroup(ByVal Skill As VellaTo.GeneralDefinitions.Struct_Skill, ByVal localOnly As Boolean)
        Try
            For Each SkillGroup In SkillGroups.Values
                Dim SkillGroupDef As Struct_SkillGroup = SkillGroup
                ' RemoveFromCalendarEntry works through the calendars of every group in the
                ' dictionary on each call and returns True unless an exception occurs, so every
                ' group is saved here.
                If RemoveFromCalendarEntry(SkillGroupDef, Skill) Then
                    Save_SkillGroup(SkillGroup, localOnly)
                End If
            Next

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' After a qualification level is deleted, remaps every knowledge level in every calendar
    ''' entry, saves each group with its current members, and then broadcasts the full group list to
    ''' admin clients.
    ''' </summary>
    Public Sub CorrectSkillGroupsQualifications(ByVal DeletedLevel As Integer, ByVal localOnly As Boolean)
        'Update Skillgroup
        Try
            For Each SkillGroup As SkillGroup In SkillGroups.Values
                If Not SkillGroup.Calendar Is Nothing Then
                For Each Appointment In SkillGroup.Calendar.AllAppointments
                    ' Each appointment's DataTag must hold the qualification-entry dictionary; any
                    ' other value throws and ends the whole pass through the outer catch.
                    For Each item In CType(Appointment.CustomFields("DataTag"), Dictionary(Of Integer, Struct_SkillQualificationEntry)).Values
                        For Each entry As GeneralEnums.SkillQualificationType In System.Enum.GetValues(GetType(GeneralEnums.SkillQualificationType))
                            ' Undefined is skipped, so only real qualification types are passed
                            ' through mapSkillQualification with the deleted level.
                            If entry <> GeneralEnums.SkillQualificationType.Undefined Then
                                item.Qualification.KnowledgeLevel(entry) = SkillQualificationAdminTasks.mapSkillQualification(item.Qualification.KnowledgeLevel(entry), DeletedLevel)
                            End If
                        Next
                    Next
                Next
                End If
                ' The member set is rebuilt from isMemberOf, so that the Save_SkillGroup overload
                ' that takes agents keeps current members instead of removing the group from all
                ' agents.
                Dim Agents As New Dictionary(Of Long, Struct_Agent)
                For Each Agent In AgentAdminTasks.GetAgents
                    If Agent.isMemberOf(SkillGroup) Then
                        Agents.Add(Agent.ID, Agent)
                    End If
                Next
                Save_SkillGroup(SkillGroup, Agents, localOnly)
            Next


            ' The broadcast is built after every save has been started, but the agent updates from
            ' those saves may still be running on background tasks.
            Dim message As New MSG_All_SkillGroups() With {.SkillGroups = getSkillGroupDictionary()}
            SendMessagesToAll.Admin_SendAll(message)

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Removes the skill's entry from every appointment's DataTag dictionary in every group's
    ''' calendar; calendars or appointment collections that are Nothing are skipped, and the result
    ''' is True unless an exception occurs.
    ''' </summary>
    Private Function RemoveFromCalendarEntry(ByRef MySkillGroup As Struct_SkillGroup, ByVal Skill As Struct_Skill) As Boolean
        Try
            ServerTrace.Verbose("Check if open in Calendarmode")
            For Each SkillGroup In SkillGroups.Values
                Dim Calendar As RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry)) = SkillGroup.Calendar
                If Not SkillGroup.Calendar Is Nothing Then
                    If Not SkillGroup.Calendar.Appointments Is Nothing Then
                        For Each Appointment In SkillGroup.Calendar.AllAppointments
                            CType(Appointment.CustomFields("DataTag"), Dictionary(Of Integer, Struct_SkillQualificationEntry)).Remove(Skill.ID)
                        Next
                    End If
                End If

            Next
            Return True
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Adds an entry with only SkillID set for the skill to every appointment of every group.
    ''' Nothing is written to the database here, so the groups must be saved afterwards for the
    ''' change to persist.
    ''' </summary>
    Public Sub AddToCalendarEntry(ByRef MySkillGroup As Struct_SkillGroup, ByVal Skill As Struct_Skill)
        Try
            ServerTrace.Verbose("Check if open in Calendarmode")
            For Each SkillGroup In SkillGroups.Values
                Dim Calendar As RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry)) = SkillGroup.Calendar
                If Not SkillGroup.Calendar Is Nothing Then
                    If Not SkillGroup.Calendar.Appointments Is Nothing Then
                        For Each Appointment In SkillGroup.Calendar.AllAppointments
                            ' An entry that already holds the skill is left as it is.
                            Dim Entries = CType(Appointment.CustomFields("DataTag"), Dictionary(Of Integer, Struct_SkillQualificationEntry))
                            If Not Entries.ContainsKey(Skill.ID) Then Entries.Add(Skill.ID, New Struct_SkillQualificationEntry With {.SkillID = Skill.ID})
                        Next
                    End If
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The next ID is one more than MAX(ID) in the table, or 1 when the table is empty; for IDs 3
    ''' and 8 it returns 9. Gaps left by deletions are not reused, but deleting the highest row lets
    ''' its ID be handed out again. If an error occurs, 1 is returned.
    ''' </summary>
    Private Function GetID() As Integer
        Dim l_ID As Integer = 1
        Try
            SyncLock SkillGroup_Table
                Dim RowCount As Integer = SkillGroup_Table.Rows.Count
                If RowCount > 0 Then
                    l_ID = CInt(SkillGroup_Table.Compute("MAX(ID)", "")) + 1
                Else
                    l_ID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return l_ID
    End Function


End Module
