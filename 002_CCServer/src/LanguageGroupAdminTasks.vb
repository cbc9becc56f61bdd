' Keeps the LanguageGroup database table, an in-memory DataTable copy of it and the public
' LanguageGroups dictionary in step, and carries group changes on to agents and to a peer server.
' Load_LanguageGroups fills the table and builds one LanguageGroup object per row. Saves and
' deletes change the DataTable, write it back through the SqlDataAdapter and then mirror the
' change in the dictionary, all under a lock on LanguageGroup_Table. Each agent keeps its groups
' as a comma-separated ID string, which is rewritten after a save or delete, mostly on background
' tasks, so the public call returns before the agents are saved. When localOnly is False and a
' peer server is set, the change is also sent as a replication message.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports System.Data.SqlClient
Imports VellaTo.LanguageMessaging
Imports VellaTo.PerformanceIndicatorDefinitions
Imports Microsoft.SqlServer.Server
Imports RentaRen
Imports DevExpress.XtraScheduler
Imports wellevex.Messaging
Imports System.Linq
Imports System.CodeDom
Imports System.Runtime.InteropServices

Public Module LanguageGroupAdminTasks
    'lockobject
    Private LanguageGroup_Table As New DataTable
    Private LanguageGroup_DataAdapter As New SqlDataAdapter("Select * from LanguageGroup", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives the INSERT, UPDATE and DELETE commands from the adapter's
    ''' select, so LanguageGroup_DataAdapter.Update can write the added, changed and deleted rows
    ''' back to the database.
    ''' </summary>
    Private LanguageGroup_CommandBuilder As New SqlCommandBuilder(LanguageGroup_DataAdapter)
    'Every Change to Dictionary has to be reflected in the Table! 
    Public LanguageGroups As New Dictionary(Of Integer, LanguageGroup)
    Public Sub Load_LanguageGroups()
        Try
            ' Clearing first keeps a reload from adding duplicate rows to the table.
            LanguageGroup_Table.Clear()
            LanguageGroup_DataAdapter.Fill(LanguageGroup_Table)
            ServerTrace.Info(LanguageGroup_Table.Rows.Count, " LanguageGroup elements loaded")

            Dim MyLanguageGroup As Struct_LanguageGroup
            For Each MyRow As DataRow In LanguageGroup_Table.Rows
                MyLanguageGroup = New Struct_LanguageGroup
                With MyLanguageGroup
                    .Description = CStr(MyRow("Description"))
                    .ID = CInt(MyRow("ID"))
                    .Name = CStr(MyRow("Name"))
                    If Not IsDBNull(MyRow("Calendar")) Then
                        Try
                            ' Calendar is stored as a protobuf byte array; if deserializing fails,
                            ' the error is logged and the struct keeps its default Calendar
                            ' instead of aborting the load.
                            .Calendar = wellevex.Serializer.ProtoBufSerializer.Deserialize(Of RentaRen(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry)))(CType(MyRow("Calendar"), Byte()))
                        Catch ex As Exception
                            ServerTrace.Error(ex)
                        End Try
                    End If
                    .Active = CBool(MyRow("Active"))
                End With
                ' IDs already in the dictionary keep their existing object, so a reload only adds
                ' groups that were not loaded before and does not refresh existing ones.
                If Not LanguageGroups.ContainsKey(MyLanguageGroup.ID) Then
                    Dim newLanguageGroup = New LanguageGroup(MyLanguageGroup)
                    newLanguageGroup.Update(MyLanguageGroup)
                    ' Every reminder in a freshly loaded calendar is dismissed before the group is
                    ' registered.
                    For Each MyAppointment In newLanguageGroup.Calendar.AllAppointments
                        For Each MyReminder In MyAppointment.Reminders
                            MyReminder.Dismiss()
                        Next
                    Next
                    LanguageGroups.Add(newLanguageGroup.ID, newLanguageGroup)
                End If
            Next
            ServerTrace.Info(LanguageGroups.Count, " languageGroups used")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a snapshot of the dictionary as Struct_LanguageGroup values keyed by ID, under the
    ''' table lock; on an exception it returns whatever was collected up to that point.
    ''' </summary>
    Public Function getLanguageGroupDictionary() As Dictionary(Of Integer, Struct_LanguageGroup)
        Dim myLanguageGroups As New Dictionary(Of Integer, Struct_LanguageGroup)
        Try
            SyncLock LanguageGroup_Table
            For Each MyLanguageGroup In LanguageGroups.Values
                Dim toAdd As New Struct_LanguageGroup
                With toAdd
                    .Active = MyLanguageGroup.Active
                    .Description = MyLanguageGroup.Description
                    .ID = MyLanguageGroup.ID
                    .Name = MyLanguageGroup.Name
                    .Calendar = MyLanguageGroup.Calendar
                End With
                myLanguageGroups.Add(toAdd.ID, toAdd)
            Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return myLanguageGroups
    End Function

    ''' <summary>
    ''' Scans every agent's comma-separated group list and returns the agents whose list contains
    ''' GroupID, for example an agent with "1,3" for GroupID 3; a Nothing or empty list splits to
    ''' one empty item that fails TryParse and matches nothing.
    ''' </summary>
    Public Function Get_All_LanguageGroup_Agents(ByVal GroupID As Integer) As Dictionary(Of Long, Struct_Agent)
        Dim result As New Dictionary(Of Long, Struct_Agent)
        For Each Agent As Struct_Agent In GetAgentDict.Values
            Dim qualificationArray As String() = If(Agent.LanguageGroups, String.Empty).Split(","c)
            For Each QualificationItem As String In qualificationArray
                ' convert the qualification item to a qualification id
                Dim qualificationItemID As Integer
                If Integer.TryParse(QualificationItem, qualificationItemID) Then
                    If qualificationItemID = GroupID Then
                        result.Add(Agent.ID, Agent)
                    End If
                End If
            Next
        Next
        Return result
    End Function

    ''' <summary>
    ''' Saves the group synchronously, then re-saves every agent's group list on a background task
    ''' without checking membership.
    ''' </summary>
    Public Sub Save_LanguageGroup(ByVal LanguageGroup As Struct_LanguageGroup, ByVal localOnly As Boolean)
        _Save_LanguageGroup(LanguageGroup, Nothing, localOnly)
        Task.Factory.StartNew(Sub()
                                  Try
                                      UpdateAgents(LanguageGroup, localOnly)
                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Saves the group synchronously, then on a background task adds the group to each agent in
    ''' Agents and removes it from all other agents; an Agents of Nothing removes it from every
    ''' agent.
    ''' </summary>
    Public Sub Save_LanguageGroup(ByVal LanguageGroup As Struct_LanguageGroup, ByVal Agents As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        _Save_LanguageGroup(LanguageGroup, Agents, localOnly)
        Task.Factory.StartNew(Sub()
                                  Try
                                      UpdateAgents(LanguageGroup, Agents, localOnly)
                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Inserts or updates the row, writes the table to the database, updates the dictionary and
    ''' then replicates the change; any failure is reported with SendAdminSQLFailure as well as
    ''' traced.
    ''' </summary>
    Private Sub _Save_LanguageGroup(ByVal LanguageGroup As Struct_LanguageGroup, ByVal Agents As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        Try
            SyncLock LanguageGroup_Table
                Dim doInsert = False
                Dim MyRow As DataRow
                ' A new row is created when no row has this ID or when the ID is 0, so 0 marks a
                ' group that has not been stored yet.
                If (LanguageGroup_Table.Select("ID = " & CStr(LanguageGroup.ID))).Length = 0 Or LanguageGroup.ID = 0 Then
                    doInsert = True
                    MyRow = LanguageGroup_Table.NewRow
                Else
                    doInsert = False
                    MyRow = LanguageGroup_Table.Select("ID = " & CStr(LanguageGroup.ID))(0)
                End If
                With LanguageGroup
                    MyRow("Active") = .Active
                    MyRow("Description") = .Description
                    MyRow("Name") = .Name
                    MyRow("Calendar") = wellevex.Serializer.ProtoBufSerializer.Serialize(LanguageGroup.Calendar)
                    ' With localOnly the caller's ID is kept as it is, so a group received from
                    ' the peer keeps the same ID on both servers.
                    If localOnly = True Then MyRow("ID") = .ID
                End With
                If doInsert Then
                    If Not localOnly Then
                        ' Only a non-local insert draws a new ID from GetID, and that ID is then
                        ' used for the dictionary key and the replication message below.
                        LanguageGroup.ID = GetID()
                        MyRow("ID") = LanguageGroup.ID
                    End If
                    LanguageGroup_Table.Rows.Add(MyRow)
                End If
                LanguageGroup_DataAdapter.Update(LanguageGroup_Table)
                ' AcceptChanges after Update marks the rows unchanged, so the next Update does not
                ' write them again.
                LanguageGroup_Table.AcceptChanges()
                If doInsert Then
                    Dim newLanguageGroup = New LanguageGroup(LanguageGroup)
                    newLanguageGroup.Update(LanguageGroup)
                    LanguageGroups.Add(newLanguageGroup.ID, newLanguageGroup)
                Else
                    If LanguageGroups.ContainsKey(LanguageGroup.ID) Then
                        Dim MyGroup = LanguageGroups.Item(LanguageGroup.ID)
                        MyGroup.Update(LanguageGroup)
                    Else
                        Dim newLanguageGroup = New LanguageGroup(LanguageGroup)
                        LanguageGroups.Add(newLanguageGroup.ID, newLanguageGroup)
                    End If
                End If
            End SyncLock

            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim SaveMessage As New MSG_Save_LanguageGroup
                SaveMessage.LanguageGroup = LanguageGroup
                SaveMessage.Agents = Agents
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(SaveMessage)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both parameters are unused here: each agent from GetAgents is passed to
    ''' SaveAgentLanguageGroups as it is, in parallel, with failures logged per agent.
    ''' </summary>
    Private Sub UpdateAgents(ByVal LanguageGroup As Struct_LanguageGroup, ByVal localOnly As Boolean)
        Parallel.ForEach(GetAgents(),
                         Sub(Agent As Struct_Agent)
                             Try
                                 SaveAgentLanguageGroups(Agent)
                             Catch ex As Exception
                                 ServerTrace.Error(ex)
                             End Try
                         End Sub)
    End Sub

    Private Sub UpdateAgents(ByVal LanguageGroup As Struct_LanguageGroup, ByVal Agents As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        ' update all agents belonging to the languageGroup
        Try
            Parallel.ForEach(GetAgents(),
                     Sub(Agent As Struct_Agent)
                         Try
                             ' convert agent.LanguageGroups to string list
                             Dim LanguageGroups As List(Of String)
                             If Not String.IsNullOrEmpty(Agent.LanguageGroups) Then
                                 ' Split returns the group IDs as strings, so membership is tested
                                 ' by comparing against LanguageGroup.ID.ToString.
                                 LanguageGroups = Agent.LanguageGroups.Split(",").ToList()
                             Else
                                 LanguageGroups = New List(Of String)
                             End If
                             If Not Agents Is Nothing Then
                                 If Agents.ContainsKey(Agent.ID) Then
                                     If Not LanguageGroups.Contains(LanguageGroup.ID.ToString) Then
                                         LanguageGroups.Add(LanguageGroup.ID.ToString)
                                     End If
                                 Else
                                     If LanguageGroups.Contains(LanguageGroup.ID.ToString) Then
                                         LanguageGroups.Remove(LanguageGroup.ID.ToString)
                                     End If
                                 End If
                             Else
                                 ' List.Remove drops only the first matching entry and does
                                 ' nothing when the ID is absent; for example, an agent with "1,4"
                                 ' leaves this step with {"1"} when group 4 is removed.
                                 LanguageGroups.Remove(LanguageGroup.ID.ToString)
                             End If

                             Agent.LanguageGroups = LanguageGroups.ToCommaSeparatedString()
                             SaveAgentLanguageGroups(Agent)
                         Catch ex As Exception
                             ServerTrace.Error(ex)
                         End Try
                     End Sub)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the group ID from every agent's list, deletes the table row and the dictionary
    ''' entry, and then replicates the delete unless localOnly.
    ''' </summary>
    Public Sub Delete_LanguageGroup(ByVal LanguageGroup As Struct_LanguageGroup, ByVal localOnly As Boolean)
        Try
            Parallel.ForEach(GetAgentDict.Values,
                Sub(MyAgent As Struct_Agent)
                    Try
                        Dim NewLanguageGroups = String.Empty
                        ' An agent whose list is Nothing throws here; that agent is logged and
                        ' skipped while the other agents continue.
                        Dim LanguageGroupArray As String() = MyAgent.LanguageGroups.Split(CType(",", Char))
                        For Each LanguageGroupItem As String In LanguageGroupArray
                            ' convert the LanguageGroupItem to a LanguageGroupitemID
                            Dim LanguageGroupItemID As Integer
                            If Integer.TryParse(LanguageGroupItem, LanguageGroupItemID) Then
                                If LanguageGroupItemID <> LanguageGroup.ID Then
                                    ' Rebuilds the list without the deleted ID and drops items
                                    ' that are not integers; deleting 5 from "2,5,9" builds "2,9,"
                                    ' and the trailing comma is cut on the next step, giving
                                    ' "2,9".
                                    NewLanguageGroups = NewLanguageGroups & CStr(LanguageGroupItemID) & ","c
                                End If
                            End If
                        Next
                        If NewLanguageGroups.Length > 0 Then NewLanguageGroups = Mid(NewLanguageGroups, 1, NewLanguageGroups.Length - 1)
                        MyAgent.LanguageGroups = NewLanguageGroups
                        ' Each agent save runs on its own task, so the table row below can be
                        ' deleted before the agents are saved.
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      SaveAgentLanguageGroups(MyAgent)
                                                  Catch ex As Exception
                                                      ServerTrace.Error(ex)
                                                  End Try
                                              End Sub)
                    Catch ex As Exception
                        ServerTrace.Error(ex)
                    End Try
                End Sub)
            ' Table rows are deleted and the dictionary entry is removed, both under the lock.
            SyncLock LanguageGroup_Table
                For Each MyRow As DataRow In LanguageGroup_Table.Select("ID = " & CStr(LanguageGroup.ID))
                    MyRow.Delete()
                Next
                LanguageGroup_DataAdapter.Update(LanguageGroup_Table)
                LanguageGroup_Table.AcceptChanges()
                If LanguageGroups.ContainsKey(LanguageGroup.ID) Then LanguageGroups.Remove(LanguageGroup.ID)
            End SyncLock

            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim DeleteMessage = New MSG_Delete_LanguageGroup()
                DeleteMessage.LanguageGroup = LanguageGroup
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(DeleteMessage)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each group, RemoveFromCalendarEntry removes the language's ID from the DataTag
    ''' dictionaries of all groups' appointments; each group is then saved, which re-saves agents
    ''' and may replicate, and the resulting snapshot is sent to all admins.
    ''' </summary>
    Public Sub Delete_LanguageGroup(ByVal Language As Struct_Language, ByVal localOnly As Boolean)
        Try
            For Each Group In LanguageGroups.Values
                Dim retStruct = CType(Group, Struct_LanguageGroup)
                If RemoveFromCalendarEntry(retStruct, Language) = True Then
                    Save_LanguageGroup(Group, localOnly)
                End If
            Next
            Admin_SendAll(New MSG_LanguageGroups() With {.LanguageGroups = getLanguageGroupDictionary()})
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remaps every qualification entry in every group's calendar with mapLanguageQualification for
    ''' the deleted level, then saves each group with its current members so agent lists and the
    ''' peer server follow.
    ''' </summary>
    Public Sub CorrectLanguageGroupsQualifications(ByVal DeletedLevel As Integer, ByVal localOnly As Boolean)
        Try
            For Each Group In LanguageGroups.Values
                ' correct languageGroup calendar
                For Each calendarItem In Group.Calendar.AllAppointments
                    If calendarItem.CustomFields("DataTag") IsNot Nothing Then
                        For Each languageQualification In CType(calendarItem.CustomFields("DataTag"), Dictionary(Of Integer, Struct_LanguageQualificationEntry)).Values
                            languageQualification.Qualification = mapLanguageQualification(languageQualification.Qualification, DeletedLevel)
                        Next
                    End If
                Next
                ' update all agents belonging to the languageGroup
                Dim memberAgents As New Dictionary(Of Long, Struct_Agent)
                For Each MyAgent As Struct_Agent In GetAgents()
                    ' The group's current members are collected so the Save_LanguageGroup overload
                    ' keeps them and removes the group from everyone else.
                    If MyAgent.isMemberOf(Group) Then
                        memberAgents.Add(MyAgent.ID, MyAgent)
                    End If
                Next
                Save_LanguageGroup(Group, memberAgents, localOnly)

            Next
            Admin_SendAll(New MSG_LanguageGroups() With {.LanguageGroups = getLanguageGroupDictionary()})
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Despite its parameters, it walks every group in LanguageGroups and removes Language.ID from
    ''' each appointment's DataTag dictionary. It returns True unless an exception was logged, in
    ''' which case it returns False.
    ''' </summary>
    Private Function RemoveFromCalendarEntry(ByRef MyLanguageGroup As Struct_LanguageGroup, ByVal Language As Struct_Language) As Boolean
        Try
            'Get All Calendar Entries 
            ServerTrace.Verbose("Check if open in Calendarmode")
            For Each IModule As LanguageGroup In LanguageGroups.Values
                Dim ModuleCalendar As RentaRen(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry)) = IModule.Calendar
                Dim toupdateResourceIDs As New List(Of Integer)
                For Each appointment As Appointment In IModule.Calendar.AllAppointments
                    If appointment.CustomFields("DataTag") IsNot Nothing Then CType(appointment.CustomFields("DataTag"), Dictionary(Of Integer, Struct_LanguageQualificationEntry)).Remove(Language.ID)
                Next
            Next
            Return True
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Adds an entry carrying only LanguageID to every DataTag dictionary in every group's
    ''' calendar; if any dictionary already has that ID, Add throws, and the catch ends the loop for
    ''' all remaining appointments.
    ''' </summary>
    Public Sub AddToCalendarEntry(ByRef MyLanguageGroup As Struct_LanguageGroup, ByVal Language As Struct_Language)
        Try
            'Get All Calendar Entries 
            ServerTrace.Verbose("Check if open in Calendarmode")

            For Each IModule As LanguageGroup In LanguageGroups.Values
                Dim ModuleCalendar As RentaRen(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry)) = IModule.Calendar
                Dim toupdateResourceIDs As New List(Of Integer)
                For Each appointment As Appointment In IModule.Calendar.AllAppointments
                    If appointment.CustomFields("DataTag") IsNot Nothing Then
                    CType(appointment.CustomFields("DataTag"), Dictionary(Of Integer, Struct_LanguageQualificationEntry)).Add(Language.ID, New Struct_LanguageQualificationEntry() With {
                                                                                                                                                                         .LanguageID = Language.ID
                                                                                                                                                                         })
                    End If
                Next
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the highest ID in the table plus one, for example IDs 3 and 7 give 8; an empty table
    ''' gives 1, and on an exception the value stays 1.
    ''' </summary>
    Private Function GetID() As Integer
        Dim NewNr As Integer = 1
        Try
            SyncLock LanguageGroup_Table
                If LanguageGroup_Table.Rows.Count > 0 Then
                    NewNr = CInt(LanguageGroup_Table.Compute("MAX(ID)", "")) + 1
                Else
                    NewNr = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return NewNr
    End Function

End Module
