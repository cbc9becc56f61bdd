' Keeps the skill list and each agent's skill qualifications in memory, mirrored from the Skills
' and AgentSkills database tables through DataTables whose adapters write changes back after each
' edit. Load_Skills and Load_AgentSkills must run first: the save, delete and private-skill
' routines search these tables and compute new IDs from them, and AddOrUpdatePrivateSkill decides
' from the loaded rows whether to create the private skill. Saving or deleting a skill updates its
' row, the Skills dictionary and dependent ACD, campaign and agent data, then broadcasts the skill
' list. Calls with localOnly False are replicated to the standby peer, while localOnly True keeps
' the ID the entry carries instead of computing one. Each table is guarded by a SyncLock on the
' table itself.
Imports VellaTo
Imports System.Data.SqlClient
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SkillMessaging
Imports wellevex.Messaging


Public Module SkillAdminTasks
    ''' <summary>
    ''' Stays at the Integer default of 0 until AddOrUpdatePrivateSkill finds a private skill or
    ''' Save_Skill assigns an ID to a new private one.
    ''' </summary>
    Friend _privateSkillID As Integer

    Public ReadOnly Property PrivateSkillID As Integer
        Get
            Return _privateSkillID
        End Get
    End Property


    Dim Skill_Table As New DataTable
    ''' <summary>
    ''' The command builder derives the INSERT, UPDATE and DELETE commands from this select, so
    ''' every Update call on the adapter pushes the DataTable's pending row changes to the Skills
    ''' table.
    ''' </summary>
    Dim Skill_DataAdapter As New SqlDataAdapter("Select * from Skills", SQLConnectionString)
    Dim Skill_CommandBuilder As New SqlCommandBuilder(Skill_DataAdapter)

    Public Sub Load_Skills()
        Try
            Skill_Table.Clear()
            Skill_DataAdapter.Fill(Skill_Table)
            Skills.Clear()

            For Each row As DataRow In Skill_Table.Rows
                Dim singleSkill = New Struct_Skill()
                With singleSkill
                    ' In a single-line If, both statements after Else belong to it: a NULL Deleted
                    ' becomes False in the skill and in the row, which marks the row modified so
                    ' the Update below writes the default back.
                    If Not IsDBNull(row("Deleted")) Then .Deleted = CBool(row("Deleted")) Else .Deleted = False : row("Deleted") = False
                    If Not IsDBNull(row("Description")) Then .Description = CStr(row("Description"))
                    If Not IsDBNull(row("ID")) Then .ID = CInt(row("ID"))
                    If Not IsDBNull(row("IsDummy")) Then .IsPrivate = CBool(row("IsDummy")) Else .IsPrivate = False : row("IsDummy") = False
                    If Not IsDBNull(row("Name")) Then .Name = CStr(row("Name"))
                End With
                ' TryAdd keeps the first row read for a given ID and silently drops later
                ' duplicates.
                Skills.TryAdd(singleSkill.ID, singleSkill)
            Next
            ' Persists the False defaults filled in for NULL Deleted and IsDummy columns, then
            ' AcceptChanges marks every row unchanged so later updates only send new edits.
            Skill_DataAdapter.Update(Skill_Table)
            Skill_Table.AcceptChanges()

            RealtimeConversationStatistics.Init(Skills.Values, LanguageAdminTasks.Languages.Values, StatisticsConfiguration)

            ServerTrace.Info(Skill_Table.Rows.Count, " Skill Table elements read")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub AddOrUpdatePrivateSkill()
        Try
            ' Relies on Skill_Table already being filled by Load_Skills; an empty table is treated
            ' as having no private skill, so one would be created.
            If (Skill_Table.Select("IsDummy=1").Length()) = 0 Then
                ' ID is left at 0, which Save_Skill treats as a new entry; with localOnly False it
                ' gets MAX(ID)+1, sets _privateSkillID and is replicated to the peer.
                Call Save_Skill(New Struct_Skill() With
                                   {.Name = "PRIVATE", .Description = "PRIVATE", .Deleted = False, .IsPrivate = True}, False)
                For Each skill As Struct_Skill In GetSkillDict().Values
                    If skill.IsPrivate Then
                        _privateSkillID = skill.ID

                        ' Runs the tracking-table update in the background so this call does not
                        ' wait for it; a failure is only logged. One task starts for each private
                        ' skill found.
                        Task.Factory.StartNew(
                            Sub()
                                Try
                                    Call UpdatePrivateEntries(PrivateSkillID)
                                Catch ex As Exception
                                    ServerTrace.Error(ex)
                                End Try
                            End Sub)
                    End If
                Next
            Else
                ' If several skills are flagged private, the last one enumerated from the
                ' dictionary wins.
                For Each skill As Struct_Skill In GetSkillDict().Values
                    If skill.IsPrivate Then
                        _privateSkillID = skill.ID
                    End If
                Next
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub UpdatePrivateEntries(ID As Integer)
        Try
            ' Gives rows with no skill (0 or NULL) the private skill's ID, but only when their
            ' Action is one of the other actions found in the table; rows whose Action is WRAPUP,
            ' LOGON, PAUSE or NULL stay unchanged.
            Dim cmd As String = "UPDATE AgentTrackingDetails set SkillID = " & ID & " where (SkillID = 0 or SkillID is NULL) and ACTION in (select distinct(Action) from AgentTrackingDetails where ACTION not in ('WRAPUP','LOGON','PAUSE'))"
            Dim sql = New SQLBuilder
            sql.AddSQLStatement(cmd)
            sql.Run()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keyed by skill ID; soft-deleted skills stay in it with Deleted set, and the GetSkill lookups
    ''' filter them out.
    ''' </summary>
    Public ReadOnly Skills As New ConcurrentDictionary(Of Integer, Struct_Skill)

    ''' <summary>
    ''' With localOnly False a new skill gets its ID here and the save is replicated; with localOnly
    ''' True the ID in the entry is written to the row as given. The skill list is broadcast and
    ''' statistics rebuilt even when the save fails.
    ''' </summary>
    Public Sub Save_Skill(ByVal Skill As Struct_Skill, ByVal localOnly As Boolean)
        Try
            ' Captured before any change so the comparison after the lock can tell whether an
            ' existing skill was altered.
            Dim oldSkill As Struct_Skill = Nothing
            If Skills.ContainsKey(Skill.ID) Then
                oldSkill = Skills(Skill.ID)
            End If
            SyncLock Skill_Table
                Dim NewEntry As Boolean = False
                Dim row As DataRow
                ' An ID of 0 always creates a new row, even if a row with ID 0 exists.
                If (Skill_Table.Select("ID = " & Skill.ID)).Length = 0 Or Skill.ID = 0 Then
                    row = Skill_Table.NewRow()
                    NewEntry = True
                Else
                    row = Skill_Table.Select("ID = " & Skill.ID)(0)
                    NewEntry = False
                End If
                With Skill
                    row("Description") = .Description
                    row("Name") = .Name
                    row("IsDummy") = .IsPrivate
                    row("Deleted") = .Deleted
                    If localOnly Then row("ID") = .ID
                End With
                If NewEntry Then
                    Skill_Table.Rows.Add(row)
                    If Not localOnly Then
                        ' The row is already added with a NULL ID, which MAX ignores; with IDs 1,
                        ' 2 and 5 the new skill gets 6. GetSkillID takes the same lock again,
                        ' which SyncLock allows on the owning thread.
                        Skill.ID = GetSkillID()
                        If Skill.IsPrivate Then _privateSkillID = Skill.ID
                        row("ID") = Skill.ID
                    End If
                End If
                Skill_DataAdapter.Update(Skill_Table)
                Skill_Table.AcceptChanges()

                ' Stored under the final ID, so a new skill appears in the dictionary only after
                ' its ID is known.
                If Skills.ContainsKey(Skill.ID) Then
                    Skills(Skill.ID) = Skill
                Else
                    Skills.TryAdd(Skill.ID, Skill)
                End If

                Update_ACD(Skill.ID, Skill.Name, Skill.Description)
                Update_Campaign(Skill.ID, Skill.Name, Skill.Description)

                ' Reloads every agent's skill dictionary while Skill_Table is still locked; it
                ' takes the AgentSkill_Table lock inside, so these two locks must always be taken
                ' in this order to avoid a deadlock.
                Call updateAgentEffectiveSkills()
            End SyncLock

            ' Saves received from the peer come in with localOnly True and are not sent back,
            ' which keeps replication from looping.
            If (MasterStandby_PeerServer IsNot Nothing) AndAlso (Not localOnly) Then
                Dim msg = New MSG_Save_Skill
                msg.Skill = Skill
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If

            ' Only an existing skill that changed, by the type's own <> operator, has its language
            ' targets swapped and resent to all agents.
            If (oldSkill IsNot Nothing AndAlso oldSkill <> Skill) Then
                SkillLanguageTargets.Replace(oldSkill, Skill)
                Dim msg = New SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargets()
                msg.SkillLanguageTargets = SkillLanguageTargets
                Agent_SendAll(msg)
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        Finally
            ' Errors while broadcasting or rebuilding statistics are swallowed so they cannot mask
            ' the original outcome.
            Try
                SendAll(New MSG_Skills With {.Skills = GetSkillDict()})
                RealtimeConversationStatistics.Init(Skills.Values, LanguageAdminTasks.Languages.Values, StatisticsConfiguration)
            Catch ex2 As Exception

            End Try
        End Try
    End Sub

    ''' <summary>
    ''' RealDelete removes the rows from the database; otherwise they are only flagged Deleted, so
    ''' their IDs stay counted by GetSkillID. In both cases the in-memory entry is kept and flagged
    ''' Deleted.
    ''' </summary>
    Public Sub Delete_Skill(ByVal Skill As Struct_Skill, ByVal localOnly As Boolean, Optional RealDelete As Boolean = False)
        Try
            SyncLock Skill_Table
                If RealDelete Then
                    Dim entries As DataRow() = Skill_Table.Select("ID = " & Skill.ID)
                    For Each row In entries
                        row.Delete()
                    Next
                    Skill_DataAdapter.Update(Skill_Table)
                    Skill_Table.AcceptChanges()
                Else
                    Dim entries As DataRow() = Skill_Table.Select("ID = " & Skill.ID)
                    For Each row In entries
                        row("Deleted") = True
                    Next
                    Skill_DataAdapter.Update(Skill_Table)
                    Skill_Table.AcceptChanges()
                End If
            End SyncLock

            If Skills.ContainsKey(Skill.ID) Then
                Skills(Skill.ID).Deleted = True
                SkillLanguageTargets.Delete(Skill)
            End If

            'Delete from ACD
            Delete_ACD(Skill)
            Delete_Campaign(Skill)
            ' This removes the skill's rows from the agent-skill table, but the agents' loaded
            ' dictionaries still hold it until the loop below clears them.
            Delete_AgentSkill(Skill)
            Delete_AdminACD(Skill)
            Delete_SkillGroup(Skill, localOnly)
            Delete_SkillPhone(Skill)
            Delete_SkillVIP(Skill)
            ' An exception during the pass over the agents restarts it; retries is raised before
            ' each pass, so at most four passes run, and after the fourth failure the loop ends
            ' without reporting.
            Dim retries As Integer = 0
            Dim success As Boolean = True
            Do
                Try
                    retries += 1
                    success = True
                    For Each agt In GetAgents()
                        If agt.Skills.ContainsKey(Skill.ID) Then
                            agt.Skills.Remove(Skill.ID)
                        End If
                        UpdateEffectiveSkills(agt, CalculateEffectiveSkills(agt))
                    Next
                Catch ex As Exception
                    success = False
                End Try
            Loop Until (success Or retries > 3)

            If (MasterStandby_PeerServer IsNot Nothing) AndAlso (Not localOnly) Then
                Dim msg As New MSG_Delete_Skill
                msg.Skill = Skill
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(msg)
            End If

            SendAll(New MSG_Skills With {.Skills = GetSkillDict()})
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        Finally
            RealtimeConversationStatistics.Init(Skills.Values, LanguageAdminTasks.Languages.Values, StatisticsConfiguration)
        End Try
    End Sub

    ''' <summary>
    ''' Returns MAX(ID)+1, or 1 for an empty table. If every row has a NULL ID, the conversion
    ''' throws, the error is logged and 1 is returned. IDs of soft-deleted rows still count, but
    ''' removing the highest row for real lets its ID be handed out again.
    ''' </summary>
    Private Function GetSkillID() As Integer
        Dim kk As Integer = 1
        Try
            SyncLock Skill_Table
                If Skill_Table.Rows.Count > 0 Then
                    kk = CInt(Skill_Table.Compute("MAX(ID)", ""))
                    kk = kk + 1
                Else
                    kk = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        GetSkillID = kk
    End Function

    ''' <summary>
    ''' Builds a plain copy for sending to clients; deleted skills are included because they are
    ''' still in Skills.
    ''' </summary>
    Public Function GetSkillDict() As Dictionary(Of Integer, Struct_Skill)
        Dim SkillDict = New Dictionary(Of Integer, Struct_Skill)
        Try
            For Each skill As Struct_Skill In Skills.Values()
                If Not SkillDict.ContainsKey(skill.ID) Then
                    SkillDict.Add(skill.ID, skill)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return SkillDict
    End Function

    ''' <summary>
    ''' A snapshot list of all skills, including those flagged Deleted.
    ''' </summary>
    Public Function Get_Skill_List() As List(Of Struct_Skill)
        Dim SkillList = New List(Of Struct_Skill)
        Try
            For Each skill As Struct_Skill In Skills.Values()
                If Not SkillList.Contains(skill) Then
                    SkillList.Add(skill)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return SkillList
    End Function

    ''' <summary>
    ''' Matching ignores case and surrounding spaces and skips unnamed and deleted skills; the first
    ''' match in dictionary order is returned. A Nothing skillName throws inside the lambda, which
    ''' is logged, and Nothing is returned.
    ''' </summary>
    Public Function GetSkill(ByVal skillName As String) As Struct_Skill
        Try
            Return Skills.Values.Where(Function(skillEntry) skillEntry IsNot Nothing AndAlso
                                               Not String.IsNullOrEmpty(skillEntry.Name) AndAlso
                                               skillEntry.Name.ToUpper.Trim = skillName.ToUpper.Trim AndAlso
                                               Not skillEntry.Deleted).FirstOrDefault
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' A deleted skill yields Nothing, just as an unknown ID does.
    ''' </summary>
    Public Function GetSkill(ByVal skillID As Integer) As Struct_Skill
        Try
            Return Skills.Values.Where(Function(skillEntry) skillEntry IsNot Nothing AndAlso
                                               skillEntry.ID = skillID AndAlso
                                               Not skillEntry.Deleted).FirstOrDefault
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function GetPrivateSkill() As Struct_Skill
        ' Returns Nothing while the private ID is still 0 and no skill has that ID, or when the
        ' private skill is flagged Deleted.
        Return GetSkill(PrivateSkillID)
    End Function

    Public Function GetPrivateSkillID() As Integer
        Return PrivateSkillID
    End Function



    '----------------------------------AGENT SKILLS-----------------------------------

    Dim AgentSkill_Table As New DataTable
    ''' <summary>
    ''' Agent qualifications are kept only in this table; per-agent dictionaries are built from it
    ''' on demand by getSkillDictionary.
    ''' </summary>
    Dim AgentSkill_DataAdapter As New SqlDataAdapter("Select * from AgentSkills", SQLConnectionString)
    Dim AgentSkill_CommandBuilder As New SqlCommandBuilder(AgentSkill_DataAdapter)

    Public Sub Load_AgentSkills()
        Try
            AgentSkill_Table.Clear()
            AgentSkill_DataAdapter.Fill(AgentSkill_Table)
            ServerTrace.Info(AgentSkill_Table.Rows.Count, " Agent Skill Table elements read")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each AgentSkills row for the agent becomes one entry keyed by SkillID; a NULL level column
    ''' maps to SkillQualification.Unknown. A row that fails to convert is logged and skipped, and
    ''' for duplicate SkillIDs the first row wins.
    ''' </summary>
    Public Function getSkillDictionary(ByVal agentID As Long) As Dictionary(Of Integer, Struct_SkillQualificationEntry)
        Dim agentSkillDict As New Dictionary(Of Integer, Struct_SkillQualificationEntry)
        Try
            SyncLock AgentSkill_Table
                For Each skRow As DataRow In AgentSkill_Table.Select("AgentID = " & agentID)
                    Try
                        Dim newSkill = New Struct_SkillQualificationEntry()
                        With newSkill
                            .ID = CInt(skRow("ID"))
                            .SkillID = CInt(skRow("SkillID"))
                            .Qualification.KnowledgeLevel(SkillQualificationType.InboundCall) = If(IsDBNull(skRow("SkillLevel")), SkillQualification.Unknown, CInt(skRow("SkillLevel")))
                            .Qualification.KnowledgeLevel(SkillQualificationType.VirtualCall) = If(IsDBNull(skRow("SkillLevelVirtualQueuedCalls")), SkillQualification.Unknown, CInt(skRow("SkillLevelVirtualQueuedCalls")))
                            .Qualification.KnowledgeLevel(SkillQualificationType.PreviewCall) = If(IsDBNull(skRow("SkillLevelPreviewCall")), SkillQualification.Unknown, CInt(skRow("SkillLevelPreviewCall")))
                            .Qualification.KnowledgeLevel(SkillQualificationType.WebCallback) = If(IsDBNull(skRow("SkillLevelWebCallback")), SkillQualification.Unknown, CInt(skRow("SkillLevelWebCallback")))
                            .Qualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) = If(IsDBNull(skRow("SkillLevelOutbound")), SkillQualification.Unknown, CInt(skRow("SkillLevelOutbound")))
                            .Qualification.KnowledgeLevel(SkillQualificationType.EMail) = If(IsDBNull(skRow("SkillLevelEMail")), SkillQualification.Unknown, CInt(skRow("SkillLevelEMail")))
                            .Qualification.KnowledgeLevel(SkillQualificationType.Fax) = If(IsDBNull(skRow("SkillLevelFax")), SkillQualification.Unknown, CInt(skRow("SkillLevelFax")))
                            .Qualification.KnowledgeLevel(SkillQualificationType.WebChat) = If(IsDBNull(skRow("SkillLevelChat")), SkillQualification.Unknown, CInt(skRow("SkillLevelChat")))
                        End With
                        If Not agentSkillDict.ContainsKey(newSkill.SkillID) Then
                            agentSkillDict.Add(newSkill.SkillID, newSkill)
                        End If

                    Catch ex As Exception
                        ServerTrace.Error(ex)
                    End Try
                Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return agentSkillDict
    End Function

    ''' <summary>
    ''' An existing row for the agent and skill is updated in place and keeps its ID unless
    ''' localOnly overwrites it with the entry's ID.
    ''' </summary>
    Public Sub Set_SkillQualification(ByVal AgentID As System.Int64, ByVal Skill As Struct_SkillQualificationEntry, ByVal localOnly As Boolean)
        Try
            SyncLock AgentSkill_Table
                Dim NewEntry As Boolean = False
                Dim row As DataRow
                'Find the relevant entry #
                'Here we'll be assuming that there's just 1 agentID per TBL in DB
                If (AgentSkill_Table.Select("agentID = " & AgentID & " and SkillID = " & Skill.SkillID)).Length = 0 Then
                    NewEntry = True
                    row = AgentSkill_Table.NewRow()
                Else
                    NewEntry = False
                    row = AgentSkill_Table.Select("agentID = " & AgentID & " and SkillID = " & Skill.SkillID)(0)
                End If
                With Skill
                    row("AgentID") = AgentID
                    row("SkillID") = .SkillID
                    row("SkillLevelEMail") = .Qualification.KnowledgeLevel(SkillQualificationType.EMail)
                    row("SkillLevelFax") = .Qualification.KnowledgeLevel(SkillQualificationType.Fax)
                    row("SkillLevel") = .Qualification.KnowledgeLevel(SkillQualificationType.InboundCall)
                    row("SkillLevelOutbound") = .Qualification.KnowledgeLevel(SkillQualificationType.PredictiveCall)
                    row("SkillLevelPreviewCall") = .Qualification.KnowledgeLevel(SkillQualificationType.PreviewCall)
                    row("SkillLevelVirtualQueuedCalls") = .Qualification.KnowledgeLevel(SkillQualificationType.VirtualCall)
                    row("SkillLevelWebCallback") = .Qualification.KnowledgeLevel(SkillQualificationType.WebCallback)
                    row("SkillLevelChat") = .Qualification.KnowledgeLevel(SkillQualificationType.WebChat)
                    If (localOnly) Then row("ID") = .ID
                End With
                If NewEntry Then
                    ' The new ID is written back, so the agent replicated to the peer carries it.
                    ' An entry that comes without an ID (0), even with localOnly, gets one too.
                    If Not localOnly OrElse Skill.ID = 0 Then
                        ' GetID runs before the row is added, so it computes MAX(ID)+1 over the
                        ' rows already in the table.
                        Skill.ID = GetID()
                        row("ID") = Skill.ID
                    End If
                    AgentSkill_Table.Rows.Add(row)
                End If
                AgentSkill_DataAdapter.Update(AgentSkill_Table)
                AgentSkill_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' All eight level columns pass through mapSkillQualification. NULL levels stay NULL.
    ''' </summary>
    Public Sub CorrectSkillQualification(levelToRemove As Integer, ByVal localOnly As Boolean)
        Try
            Dim skillsNeeded As New Collection
            SyncLock AgentSkill_Table
                For Each Row As DataRow In AgentSkill_Table.Rows
                    If Not IsDBNull(Row("SkillLevelChat")) Then
                        Row("SkillLevelChat") = mapSkillQualification(CInt(Row("SkillLevelChat")), levelToRemove)
                    End If
                    If Not IsDBNull(Row("SkillLevelEMail")) Then
                        Row("SkillLevelEMail") = mapSkillQualification(CInt(Row("SkillLevelEMail")), levelToRemove)
                    End If
                    If Not IsDBNull(Row("SkillLevelFax")) Then
                        Row("SkillLevelFax") = mapSkillQualification(CInt(Row("SkillLevelFax")), levelToRemove)
                    End If
                    If Not IsDBNull(Row("SkillLevel")) Then
                        Row("SkillLevel") = mapSkillQualification(CInt(Row("SkillLevel")), levelToRemove)
                    End If
                    If Not IsDBNull(Row("SkillLevelOutbound")) Then
                        Row("SkillLevelOutbound") = mapSkillQualification(CInt(Row("SkillLevelOutbound")), levelToRemove)
                    End If
                    If Not IsDBNull(Row("SkillLevelPreviewCall")) Then
                        Row("SkillLevelPreviewCall") = mapSkillQualification(CInt(Row("SkillLevelPreviewCall")), levelToRemove)
                    End If
                    If Not IsDBNull(Row("SkillLevelVirtualQueuedCalls")) Then
                        Row("SkillLevelVirtualQueuedCalls") = mapSkillQualification(CInt(Row("SkillLevelVirtualQueuedCalls")), levelToRemove)
                    End If
                    If Not IsDBNull(Row("SkillLevelWebCallback")) Then
                        Row("SkillLevelWebCallback") = mapSkillQualification(CInt(Row("SkillLevelWebCallback")), levelToRemove)
                    End If
                Next
                AgentSkill_DataAdapter.Update(AgentSkill_Table)
                AgentSkill_Table.AcceptChanges()
            End SyncLock

            CorrectSkillGroupsQualifications(levelToRemove, localOnly)
            updateAgentEffectiveSkills()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces each agent's Skills with a fresh dictionary from AgentSkill_Table before
    ''' recomputing effective skills, so callers must write the table first.
    ''' </summary>
    Private Sub updateAgentEffectiveSkills()
        Try
            For Each agent In GetAgents()
                agent.Skills = getSkillDictionary(agent.ID)
                UpdateEffectiveSkills(agent, CalculateEffectiveSkills(agent))
            Next
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub Remove_SkillQualification(ByVal AgentID As System.Int64, ByVal SkillID As Integer)
        Try
            SyncLock AgentSkill_Table
                ' Removes every row matching the agent and skill, duplicates included, and writes
                ' the deletion at once.
                For Each row As DataRow In AgentSkill_Table.Select("AgentID = " & AgentID & " and SkillID = " & SkillID)
                    row.Delete()
                Next

                AgentSkill_DataAdapter.Update(AgentSkill_Table)
                AgentSkill_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each given skill is deleted and inserted again, so its row gets a new ID (with localOnly, the ID the entry carries). Rows for skills
    ''' missing from the dictionary are then removed. If Skills is Nothing, all of the agent's rows
    ''' go.
    ''' </summary>
    Public Sub SetSkillQualifications(ByVal AgentID As System.Int64, ByVal Skills As Dictionary(Of Integer, Struct_SkillQualificationEntry), ByVal localOnly As Boolean)
        Try
            If Skills IsNot Nothing Then
                For Each skill As Struct_SkillQualificationEntry In Skills.Values
                    Call Remove_SkillQualification(AgentID, skill.SkillID)
                    Call Set_SkillQualification(AgentID, skill, localOnly)
                Next
            End If
            SyncLock AgentSkill_Table
                ' Select returns an array, so rows deleted by Remove_SkillQualification inside the
                ' loop do not disturb the enumeration; that method re-enters the lock held here.
                For Each rowEntry As DataRow In AgentSkill_Table.Select("AgentID = " & AgentID)
                    Dim rmvSkQI = True
                    If Skills IsNot Nothing Then
                        For Each skill As Struct_SkillQualificationEntry In Skills.Values
                            If skill.SkillID = CInt(rowEntry("SkillID")) Then
                                rmvSkQI = False
                                Exit For
                            End If
                        Next
                    End If
                    If rmvSkQI Then
                        Call Remove_SkillQualification(AgentID, CInt(rowEntry("SkillID")))
                    End If
                Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same MAX(ID)+1 scheme as GetSkillID, over the AgentSkills table; returns 1 when the table is
    ''' empty or the maximum cannot be read.
    ''' </summary>
    Private Function GetID() As Integer
        Dim kk As Integer = 1
        Try
            SyncLock AgentSkill_Table
                If AgentSkill_Table.Rows.Count > 0 Then
                    kk = CInt(AgentSkill_Table.Compute("MAX(ID)", ""))
                    kk = kk + 1
                Else
                    kk = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return kk
    End Function

    ''' <summary>
    ''' Removes the skill's rows for every agent; the agents' loaded dictionaries are left as they
    ''' are.
    ''' </summary>
    Public Sub Delete_AgentSkill(ByVal Skill As Struct_Skill)
        Try
            SyncLock AgentSkill_Table
                For Each row As DataRow In AgentSkill_Table.Select("SkillID = " & Skill.ID)
                    row.Delete()
                Next
                AgentSkill_DataAdapter.Update(AgentSkill_Table)
                AgentSkill_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes all of one agent's skill rows, whatever the skill.
    ''' </summary>
    Public Sub Delete_AgentSkill(ByVal AgentID As Long)
        Try
            SyncLock AgentSkill_Table
                For Each row As DataRow In AgentSkill_Table.Select("AgentID = " & AgentID)
                    row.Delete()
                Next
                AgentSkill_DataAdapter.Update(AgentSkill_Table)
                AgentSkill_Table.AcceptChanges()
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

End Module
