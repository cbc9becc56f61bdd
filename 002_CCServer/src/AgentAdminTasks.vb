' Keeps the server's agents in memory, keyed by agent ID, and mirrors them to the Agents table
' through one DataTable and an SqlDataAdapter guarded by AgentsLock. Load_Agents reads every row
' into an Agent and computes its effective skills, languages and profile. Those effective values
' merge the agent's assigned groups, permissively when UseBest is set and restrictively otherwise.
' Save and delete routines write the row, patch the stored agent and notify admin and wallboard
' clients, replicating to the peer server unless localOnly. Lookups find agents only after
' Load_Agents or AddOrUpdateAgent has put them into the store.
Imports System.Data.SqlClient
Imports wellevex.Collections.Concurrent
Imports wellevex.Messaging
Imports wellevex.Serializer
Imports wellevex.Tracing
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.HotKeys
Imports VellaTo.Permissions.Base
Imports VellaTo.ReportMessaging

Public Module AgentAdminTasks

#Region "Fields"

    ''' <summary>
    ''' Guards Agent_Table and its adapter, and wraps every read, modify and Update cycle below.
    ''' SyncLock is reentrant on the same thread. This matters because AddOrUpdateAgent holds the
    ''' lock while calling WriteAgentToDatabase, SaveAgentProfile and CalculateEffectiveProfile, and
    ''' those take it again. Being public, the lock can also be taken by code outside this module.
    ''' </summary>
    Public ReadOnly AgentsLock As New Object()
    ''' <summary>
    ''' Holds every configured agent, logged in or not, under its ID. Logged-in state is not kept in
    ''' a separate collection: it is read from each Agent's Login flag, so removing an entry here
    ''' removes the agent entirely.
    ''' </summary>
    Private _agents As ConcurrentDictionary(Of Long, Agent) = New ConcurrentDictionary(Of Long, Agent)("Agents", GlobalElements.AgentTrace)
    ''' <summary>
    ''' Logon handlers keyed by Guid, filled and emptied only through AddAgentLogonHandler and
    ''' RemoveAgentLogonHandler.
    ''' </summary>
    Private _agentLogonHandlers As ConcurrentDictionary(Of Guid, AgentLogonHandler) = New ConcurrentDictionary(Of Guid, AgentLogonHandler)("AgentLogonHandlers", GlobalElements.AgentTrace)
    Public PredictiveDialerStatistics As AgentPredictiveDialerStatistics = New AgentPredictiveDialerStatistics()
    ''' <summary>
    ''' Numbers of PBX users as captured by the last UpdateKnownNumberCache call.
    ''' IsPBXUserPhoneNumber answers from this cache instead of scanning _agents.
    ''' </summary>
    Private _pbxUserNumberCache As New PBXUserNumberCache()

    ''' <summary>
    ''' In-memory copy of the Agents table. Every lookup below selects rows with the filter "ID =
    ''' &lt;id&gt;". Every save changes rows in place, calls Update to push them to the database,
    ''' then calls AcceptChanges so the next Update sends only later edits.
    ''' </summary>
    Private Agent_Table As New DataTable
    ''' <summary>
    ''' The select lists every column, so Fill brings in all the columns that LoadAgent and the save
    ''' routines address by name.
    ''' </summary>
    Private Agent_DataAdapter As New SqlDataAdapter("Select * from Agents", GlobalElements.SQLConnectionString)
    ''' <summary>
    ''' Derives the INSERT, UPDATE and DELETE statements that Agent_DataAdapter.Update runs from the
    ''' adapter's select. Updates and deletes generated this way need a primary key among the
    ''' selected columns.
    ''' </summary>
    Private Agent_CommandBuilder As SqlCommandBuilder = New SqlCommandBuilder(Agent_DataAdapter)

#End Region

    ''' <summary>
    ''' Ends every logged-in agent session from the server side. Each agent is unregistered with
    ''' ActionActivator.ByServer and its TCP connection closed. A failure on one agent is logged and
    ''' the loop continues with the rest.
    ''' </summary>
    Public Sub UnregisterAllAgents(ByVal Reason As wellevex.UnregisterReason)
        Dim Count As Integer = 0
        Try
            GlobalElements.AgentTrace.Info("Unregister all LoggedinAgents, reason: ", Reason)
            For Each loggedInAgent In GetLoggedInAgents()
                Try
                    loggedInAgent.Unregister(Reason, ActionActivator.ByServer)
                    ' Agents without a TCP connection are still unregistered; there is simply
                    ' nothing to close.
                    If loggedInAgent.TCPConnection IsNot Nothing Then loggedInAgent.TCPConnection.Close()
                Catch ex As Exception
                    GlobalElements.AgentTrace.[Error](ex)
                End Try
            Next
            ' GetLoggedInAgents is a deferred query, so this second call re-reads Login after the
            ' unregister calls and counts only agents still flagged. ClearLoggedInAgents then
            ' drops those from the store. Example: of three logged-in agents, one still marked
            ' Login after its Unregister call gives Count 1, and that agent is removed.
            Count = GetLoggedInAgents().Count()
            If Count > 0 Then
                GlobalElements.ServerTrace.Info("Number of LoggedinAgents: ", Count, ", clear LoggedinAgents")
                ClearLoggedInAgents()
            End If
        Catch ex As Exception
            GlobalElements.AgentTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds any agent, logged in or not. For an unknown ID, TryGetValue leaves foundAgent at
    ''' Nothing, and that is returned.
    ''' </summary>
    Public Function GetAgent(ByVal agentID As Long) As Agent
        Try
            Dim foundAgent As Agent = Nothing
            _agents.TryGetValue(agentID, foundAgent)
            Return foundAgent
        Catch ex As Exception
            GlobalElements.AgentTrace.[Error](ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first stored agent that is on the same PBX as the conversation and owns Number.
    ''' Offline agents are included, and the store's enumeration order decides ties. FirstOrDefault
    ''' over key/value pairs yields a default pair when nothing matches, and that pair's Value is
    ''' Nothing. The no-match case therefore returns Nothing without an exception.
    ''' </summary>
    Public Function GetAgentForContactWithNumber(ByVal Contact As Struct_Conversation, ByVal Number As String) As Struct_Agent
        Try
            Return (From entry In _agents Where entry.Value.IsOnSamePBX(Contact) AndAlso entry.Value.HasPhoneNumber(Number)).FirstOrDefault.Value
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the stored Agent only when its Login flag is set. An agent that exists but is
    ''' offline is traced and yields Nothing, as does an unknown ID. Code throughout this module
    ''' treats a non-Nothing result as the test for "logged in".
    ''' </summary>
    Public Function GetLoggedinAgent(ByVal AgentID As Long) As Agent
        Try
            GlobalElements.AgentTrace.Info("Get loggend in agent with id ", AgentID)
            Dim LoggedinAgent As Agent = Nothing
            If _agents.TryGetValue(AgentID, LoggedinAgent) Then
                If LoggedinAgent.Login Then Return LoggedinAgent
                GlobalElements.AgentTrace.Info(LoggedinAgent, " is not logged in")
                Return Nothing
            End If
        Catch ex As Exception
            GlobalElements.AgentTrace.[Error](ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches logged-in agents only and returns the first that owns PhoneNumber, or Nothing.
    ''' </summary>
    Public Function GetLoggedinAgentWithPhoneNumber(ByVal PhoneNumber As String) As Agent
        Try
            Return (From loggedinAgent In GetLoggedInAgents() Where loggedinAgent.HasPhoneNumber(PhoneNumber)).FirstOrDefault
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Searches every stored agent, logged in or not, for one that owns PhoneNumber or whose Name
    ''' equals it exactly. The stored match itself is not returned. Agent.CreateDummyAgent builds a
    ''' DummyType.Transfer agent from it, and the caller gets that. With no match, Nothing is
    ''' returned.
    ''' </summary>
    Public Function TryGetSwyxUserWithPhoneNumber(ByVal PhoneNumber As String) As Agent
        Try
            Dim pbxUser As Struct_Agent = (From a As Agent In _agents.Values Where a.HasPhoneNumber(PhoneNumber) OrElse a.Name = PhoneNumber).FirstOrDefault()
            If pbxUser IsNot Nothing Then
                Return Agent.CreateDummyAgent(pbxUser, DummyType.Transfer)
            End If
        Catch ex As Exception
            GlobalElements.AgentTrace.[Error](ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' An unknown ID gives String.Empty rather than Nothing, so callers can concatenate the result
    ''' directly.
    ''' </summary>
    Public Function GetAgentName(ByVal AgentID As Long) As String
        Try
            Dim foundAgent = GetAgent(AgentID)
            If foundAgent IsNot Nothing Then Return foundAgent.Name
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' OfType skips Nothing entries. The list therefore holds each non-null stored agent, logged in
    ''' or not, typed as Struct_Agent.
    ''' </summary>
    Public Function GetAgentList() As List(Of Struct_Agent)
        Try
            Return _agents.Values.OfType(Of Struct_Agent).ToList
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return New List(Of Struct_Agent)
    End Function

    ''' <summary>
    ''' Hands out _agents.Values directly instead of building a list of its own.
    ''' </summary>
    Public Function GetAgents() As IEnumerable(Of Agent)
        Return _agents.Values
    End Function

    Public Function GetAgentIDs() As IEnumerable(Of Long)
        Return _agents.Keys
    End Function

    ''' <summary>
    ''' Builds an ID-keyed dictionary of every non-null stored agent, offline ones included.
    ''' AddOrUpdateAgent sends this to non-supervisor agents. Result.Add throws if two entries
    ''' report the same ID, and the catch then returns only what was collected up to that point.
    ''' </summary>
    Public Function GetAgentDict() As Dictionary(Of Long, Struct_Agent)
        Dim Result As New Dictionary(Of Long, Struct_Agent)
        Try
            For Each agentEntry As Struct_Agent In _agents.Values
                If agentEntry IsNot Nothing Then
                    ' GetLoggedInAgentIDs is evaluated afresh for each agent. For a logged-in
                    ' agent, RejectedConversations is read from the instance GetLoggedinAgent
                    ' returns before the entry is added.
                    If GetLoggedInAgentIDs().Contains(agentEntry.ID) Then
                        agentEntry.RejectedConversations = GetLoggedinAgent(agentEntry.ID).RejectedConversations
                    End If
                    Result.Add(agentEntry.ID, agentEntry)
                End If
            Next
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Lists logged-in agents only; offline agents are not part of the result.
    ''' </summary>
    Public Function GetAllAgentList(ByVal Supervisor As Struct_Agent) As List(Of Struct_Agent)
        Dim Result As List(Of Struct_Agent) = New List(Of Struct_Agent)
        Try
            For Each loggedinAgent As Agent In GetLoggedInAgents()
                Result.Add(loggedinAgent)
            Next
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Keys logged-in agents by ID. AddOrUpdateAgent sends this dictionary to agents whose
    ''' effective profile has IsSupervisor set. Other agents receive GetAgentDict, which also holds
    ''' offline agents.
    ''' </summary>
    Public Function GetAllAgentDict(ByVal Supervisor As Struct_Agent) As Dictionary(Of Long, Struct_Agent)
        Dim Result As Dictionary(Of Long, Struct_Agent) = New Dictionary(Of Long, Struct_Agent)
        Try
            For Each loggedinAgent As Agent In GetLoggedInAgents()
                Result.Add(loggedinAgent.ID, loggedinAgent)
            Next
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Same content as GetAllAgentList, filled in one AddRange call.
    ''' </summary>
    Public Function GetLoggedinAgentList() As List(Of Struct_Agent)
        Dim Result As List(Of Struct_Agent) = New List(Of Struct_Agent)
        Try
            Result.AddRange(GetLoggedInAgents)
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Defines "logged in" for this whole module as Login being set. The query is deferred, so each
    ''' enumeration reads the flags as they are at that moment.
    ''' </summary>
    Public Function GetLoggedInAgents() As IEnumerable(Of Agent)
        Return _agents.Values.Where(Function(a) a.Login)
    End Function

    Public Function GetLoggedInAgentIDs() As IEnumerable(Of Long)
        Return GetLoggedInAgents.Select(Function(a) a.ID)
    End Function

    ''' <summary>
    ''' Enumerates the store to count, so two calls can disagree while agents log in or out.
    ''' </summary>
    Public Function GetLoggedInAgentCount() As Integer
        Return GetLoggedInAgents.Count
    End Function

    ''' <summary>
    ''' Removes logged-in agents, and any Nothing values, from the store entirely rather than
    ''' clearing their flag. Afterwards only offline agents remain, until Load_Agents or
    ''' AddOrUpdateAgent brings the others back.
    ''' </summary>
    Public Sub ClearLoggedInAgents()
        For Each entry As KeyValuePair(Of Long, Agent) In _agents
            If entry.Value Is Nothing OrElse entry.Value.Login Then
                _agents.TryRemove(entry.Key, Nothing)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties the store; every lookup returns Nothing until agents are added again.
    ''' </summary>
    Public Sub ClearAgents()
        _agents.Clear()
    End Sub

    ''' <summary>
    ''' The TryAdd result is discarded, so the caller does not learn whether the agent was added.
    ''' </summary>
    Public Sub TryAddAgent(ByVal ID As Long, ByVal agent As Agent)
        _agents.TryAdd(ID, agent)
    End Sub

    ''' <summary>
    ''' Rebuilds the PBX user number cache from all stored agents. IsPBXUserPhoneNumber reads only
    ''' that cache, so numbers of agents added or edited later are recognised once this has run
    ''' again.
    ''' </summary>
    Public Sub UpdateKnownNumberCache()
        Try
            _pbxUserNumberCache.Update(_agents.Values)
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub

    Public Sub AddAgentLogonHandler(ByVal id As Guid, ByVal handler As AgentLogonHandler)
        Try
            _agentLogonHandlers.TryAdd(id, handler)
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub

    Public Sub RemoveAgentLogonHandler(ByVal id As Guid)
        Try
            Dim agentLogonHandler As AgentLogonHandler = Nothing
            _agentLogonHandlers.TryRemove(id, agentLogonHandler)
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A null or empty number returns False without touching the cache. Otherwise the answer comes
    ''' from the number cache and is traced either way.
    ''' </summary>
    Public Function IsPBXUserPhoneNumber(ByVal PhoneNumber As String) As Boolean
        Try
            If Not String.IsNullOrEmpty(PhoneNumber) Then
                Dim Result As Boolean = _pbxUserNumberCache.Contains(PhoneNumber)
                If Result Then
                    GlobalElements.AgentTrace.Info(PhoneNumber, " is a PBX user phone number")
                Else
                    GlobalElements.AgentTrace.Info(PhoneNumber, " is not a PBX user phone number")
                End If
                Return Result
            End If
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Counts logged-in agents able to serve a conversation of this skill, language and type. Skill
    ''' and language are resolved by name. A missing skill or language, an Undefined type, or nobody
    ''' logged in returns 0 at once. Each agent must pass HasSkillAndLanguageQualification against
    ''' the minimums from the escalation configuration. useEscalatableAgentsOnly adds the
    ''' ActivityType gate, and available adds the spare-capacity gate. Any exception yields 0.
    ''' </summary>
    Public Function GetNumberOfAgents(ByVal skillName As String, ByVal languageName As String, ByVal skillQualificationType As SkillQualificationType, ByVal available As Boolean, ByVal useEscalatableAgentsOnly As Boolean) As Integer
        Dim matchingAgentCount = 0
        Try
            Dim skill As Struct_Skill = SkillAdminTasks.GetSkill(skillName)
            Dim language As Struct_Language = LanguageAdminTasks.GetLanguage(languageName)
            ' The logged-in count traced here and again after the loop comes from separate
            ' enumerations, so it can differ between the two trace lines.
            GlobalElements.AgentTrace.Verbose("GetNumberOfAgents: Skill (", skill, ") Language (", language, ") OnlyAvailable (", available, ") SkillQualificationType (", skillQualificationType, ") with LoggedInAgents (", GetLoggedInAgents().Count, ")")
            If skill Is Nothing OrElse language Is Nothing OrElse skillQualificationType = SkillQualificationType.Undefined OrElse Not GetLoggedInAgents().Any Then Return 0
            'which escalation level shall we start from?
            Dim MinimumEscalationLevel As Integer = -1
            Dim MinimumSkillQualification As Integer = -1
            ' Both minimums start at -1. The values they hold after this call are the thresholds
            ' passed to HasSkillAndLanguageQualification for every agent.
            GeneralAdminTasks.GetMinQualificationsFromEscalationConfiguration(skill, skillQualificationType, MinimumEscalationLevel, MinimumSkillQualification)
            'For each loggedinagent in list check if qualified
            For Each loggedinagent As Agent In GetLoggedInAgents()
                ' Agents that are Nothing are skipped rather than counted.
                If loggedinagent IsNot Nothing Then
                    GlobalElements.AgentTrace.Info("Test Agent ", loggedinagent, " against Language ", language, " and Skill ", skill)
                    GlobalElements.AgentTrace.Info(loggedinagent.TraceIdle("Test Agent"))
                    If loggedinagent.HasSkillAndLanguageQualification(skill.ID, language.ID, MinimumSkillQualification, MinimumEscalationLevel, skillQualificationType) Then
                        ' With useEscalatableAgentsOnly, an agent needs an ActivityType that is
                        ' not SkipInEscalation, so one with no ActivityType is excluded. Example
                        ' with three qualified agents: A is normal with capacity, B is
                        ' SkipInEscalation with capacity, C is normal with Availability 0.
                        ' Escalatable and available counts 1, escalatable only counts 2, available
                        ' only counts 2, and neither gate counts 3.
                        If useEscalatableAgentsOnly Then
                            If loggedinagent.ActivityType IsNot Nothing AndAlso Not loggedinagent.ActivityType.SkipInEscalation Then
                                If available Then
                                    ' Only a positive Availability counts. A value of 0 or below
                                    ' on that channel excludes the agent.
                                    If loggedinagent.Availability(GetChannelType(skillQualificationType)) > 0 Then
                                        matchingAgentCount += 1
                                        GlobalElements.AgentTrace.Info("Test Agent ", loggedinagent, " added as Idle. Count is: ", matchingAgentCount)
                                    End If
                                Else
                                    matchingAgentCount += 1
                                    GlobalElements.AgentTrace.Info("Test Agent ", loggedinagent, " added. Count is: ", matchingAgentCount)
                                End If
                            End If
                        Else
                            ' The non-escalatable path applies the same availability test without
                            ' looking at ActivityType.
                            If available Then
                                If loggedinagent.Availability(GetChannelType(skillQualificationType)) > 0 Then
                                    matchingAgentCount += 1
                                    GlobalElements.AgentTrace.Info("Test Agent ", loggedinagent, " added as Idle. Count is: ", matchingAgentCount)
                                End If
                            Else
                                matchingAgentCount += 1
                                GlobalElements.AgentTrace.Info("Test Agent ", loggedinagent, " added. Count is: ", matchingAgentCount)
                            End If
                        End If
                    End If
                End If
            Next
            GlobalElements.AgentTrace.Verbose("GetNumberOfAgents: ", matchingAgentCount, " for Skill (", skill, ") Language (", language, ") OnlyAvailable (", available, ") SkillQualificationType (", skillQualificationType, ") with LoggedInAgents (", GetLoggedInAgents().Count, ")")
            Return matchingAgentCount
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' InboundCall, VirtualCall, PredictiveCall, PreviewCall and WebCallback all share the phone channel.
    ''' Undefined and any type not listed map to Undefined.
    ''' </summary>
    Public Function GetChannelType(ByVal skillQualificationType As SkillQualificationType) As ChannelType
        ' GetNumberOfAgents passes the result to Availability, which picks the channel whose spare
        ' capacity is tested.
        Select Case skillQualificationType
            Case SkillQualificationType.InboundCall, SkillQualificationType.VirtualCall, SkillQualificationType.PredictiveCall, SkillQualificationType.PreviewCall, SkillQualificationType.WebCallback
                Return ChannelType.PhoneCall
            Case SkillQualificationType.WebChat
                Return ChannelType.WebChat
            Case SkillQualificationType.EMail
                Return ChannelType.EMail
            Case SkillQualificationType.Fax
                Return ChannelType.Fax
            Case Else
                Return ChannelType.Undefined
        End Select
    End Function

    ''' <summary>
    ''' Merges the language qualifications of every active group in the agent's comma-separated
    ''' LanguageGroups into one entry per language ID. Languages missing from the language
    ''' dictionary are skipped. When no group contributes an entry, the agent's own Languages are
    ''' returned. For an offline agent, IDs of unknown groups are dropped from LanguageGroups, and a
    ''' changed list is saved through AddOrUpdateAgent.
    ''' </summary>
    Public Function CalculateEffectiveLanguages(ByVal agent As Struct_Agent) As Dictionary(Of Integer, Struct_LanguageQualificationEntry)
        Dim Result As New Dictionary(Of Integer, Struct_LanguageQualificationEntry)
        Try
            With agent
                Dim ProfileGroupList As String = String.Empty
                If Not .LanguageGroups = String.Empty Then
                    For Each profileGroup In .LanguageGroups.Split(","c)
                        ' Each element is converted to Integer implicitly. A non-numeric element
                        ' throws, the catch logs it, and the entries gathered so far are returned
                        ' without falling back to the agent's own Languages.
                        Dim ProfileGroupID As Integer = profileGroup
                        ' Only IDs of existing groups are collected into ProfileGroupList, active
                        ' or not. Inactive groups stay assigned, while unknown ones are removed
                        ' later. Example: "4,9,12" with group 9 unknown collects "4,12," here.
                        If LanguageGroupAdminTasks.LanguageGroups.ContainsKey(ProfileGroupID) Then
                            ProfileGroupList &= ProfileGroupID & ","
                            If LanguageGroupAdminTasks.LanguageGroups(ProfileGroupID).Active Then
                                If LanguageGroupAdminTasks.LanguageGroups(ProfileGroupID).Languages IsNot Nothing Then
                                    ' The group must be active and have a Languages dictionary.
                                    ' Otherwise it stays in the list but adds nothing.
                                    For Each SkillLanguage As Struct_LanguageQualificationEntry In LanguageGroupAdminTasks.LanguageGroups(ProfileGroupID).Languages.Values
                                        Dim Language As Struct_Language = Nothing
                                        Try
                                            ' A language ID missing from the dictionary makes the
                                            ' indexer throw. The empty catch leaves Language at
                                            ' Nothing, and the entry is skipped.
                                            Language = LanguageAdminTasks.getLanguageDict()(SkillLanguage.LanguageID)
                                        Catch ex As Exception
                                        End Try
                                        If Language IsNot Nothing Then
                                            ' A deleted language gets qualification -1 before
                                            ' merging, so it counts as unqualified.
                                            If Language.Deleted Then SkillLanguage.Qualification = -1
                                            Dim newSkillLanguageEntry As Struct_LanguageQualificationEntry
                                            ' The first group to mention a language seeds the
                                            ' result with a new entry holding its ID, language ID
                                            ' and qualification. That group entry and all later
                                            ' ones are then merged into it below.
                                            If Not Result.ContainsKey(SkillLanguage.LanguageID) Then
                                                newSkillLanguageEntry = New Struct_LanguageQualificationEntry With {.ID = SkillLanguage.ID, .LanguageID = SkillLanguage.LanguageID, .Qualification = SkillLanguage.Qualification}
                                                Result.Add(SkillLanguage.LanguageID, newSkillLanguageEntry)
                                            End If
                                            Dim currentSkillLanguageQualificationEntry As Struct_LanguageQualificationEntry = Result(SkillLanguage.LanguageID)
                                            With currentSkillLanguageQualificationEntry
                                                ' With UseBest, an unqualified group entry is
                                                ' ignored and KnowledgeLevel.GetBetter keeps the
                                                ' stronger level, so one qualified group is enough.
                                                ' Without UseBest, a single entry with no
                                                ' qualification at all turns the language to -1.
                                                ' Otherwise GetWorse keeps the weaker of the two
                                                ' levels.
                                                If ServerDataAdminTasks.MCCServerData.UseBest Then
                                                    If SkillLanguage.IsQualified Then currentSkillLanguageQualificationEntry.Qualification = KnowledgeLevel.GetBetter(currentSkillLanguageQualificationEntry.Qualification, SkillLanguage.Qualification)
                                                Else
                                                    If SkillLanguage.HasNoQualificationAtAll OrElse currentSkillLanguageQualificationEntry.HasNoQualificationAtAll Then
                                                        currentSkillLanguageQualificationEntry.Qualification = -1
                                                    Else
                                                        currentSkillLanguageQualificationEntry.Qualification = KnowledgeLevel.GetWorse(currentSkillLanguageQualificationEntry.Qualification, SkillLanguage.Qualification)
                                                    End If
                                                End If
                                            End With
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                    ' Mid with length minus one strips the trailing comma, so "4,12," becomes
                    ' "4,12". An agent whose groups are all unknown ends with an empty list.
                    If ProfileGroupList.Length > 0 Then ProfileGroupList = Mid(ProfileGroupList, 1, ProfileGroupList.Length - 1)
                    ' Only offline agents have their list rewritten here. When
                    ' SplittableStringsEqual finds the stored and cleaned lists different, the
                    ' cleaned list is assigned and saved through AddOrUpdateAgent with localOnly
                    ' True. An equal list is only reassigned in memory, without a save.
                    If Not agent.Login Then
                        If Not GeneralFunctions.SplittableStringsEqual(agent.LanguageGroups, ProfileGroupList, ","c) Then
                            agent.LanguageGroups = ProfileGroupList
                            AddOrUpdateAgent(agent, False, True)
                        Else
                            agent.LanguageGroups = ProfileGroupList
                        End If
                    End If
                End If
                ' Falls back to the agent's own Languages when no group supplied an entry, which
                ' includes an empty LanguageGroups.
                If Result.Count = 0 Then
                    Result = .Languages
                End If
            End With
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Stores a new effective language set. A logged-in agent receives it through its own
    ''' UpdateEffectiveLanguages; an offline one has the property set directly. Admin and wallboard
    ''' clients then get an MSG_Agent built from the agent passed in, and the set is written to the
    ''' trace file. An agent of Nothing is traced and ignored.
    ''' </summary>
    Public Sub UpdateEffectiveLanguages(ByVal agent As Struct_Agent, ByVal newEffectiveLanguages As Dictionary(Of Integer, Struct_LanguageQualificationEntry))
        Try
            If agent Is Nothing Then
                GlobalElements.AgentTrace.Info("Can't update EffectiveLanguages. Agent: -")
                Return
            End If
            Dim loggedinAgent As Agent = GetLoggedinAgent(agent.ID)
            If loggedinAgent Is Nothing Then
                agent.EffectiveLanguages = newEffectiveLanguages
            Else
                loggedinAgent.UpdateEffectiveLanguages(newEffectiveLanguages)
            End If
            Dim SendMessage = New MSG_Agent With {.Agent = agent}
            SendMessagesToAll.Admin_SendAll(SendMessage)
            SendMessagesToAll.Wallboard_SendAll(SendMessage)
            agent.WriteEffectiveLanguagesToTracefile()
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Merges the skill qualifications of the agent's active, open skill groups into one entry per
    ''' skill ID, with one knowledge level per qualification type. Without any contribution, the
    ''' agent's own Skills are used. For a logged-in agent, the result is then narrowed by
    ''' GetLicensedSkillSet. RemoveUnusedFeatures is called with that narrowed set before it is
    ''' returned.
    ''' </summary>
    Public Function CalculateEffectiveSkills(ByVal agent As Struct_Agent) As Dictionary(Of Integer, Struct_SkillQualificationEntry)
        Dim Result As New Dictionary(Of Integer, Struct_SkillQualificationEntry)
        Try
            With agent
                Dim ProfileGroupList As String = String.Empty
                If Not .SkillGroups = String.Empty Then
                    For Each profileGroup In .SkillGroups.Split(","c)
                        ' A non-numeric element throws into the catch. The licensing step after
                        ' the Try still runs, so a logged-in agent gets the partial result
                        ' licensed.
                        Dim ProfileGroupID As Integer = profileGroup
                        ' Unknown group IDs are left out of ProfileGroupList. Inactive or closed
                        ' groups are kept in it but contribute no skills.
                        If SkillGroupAdminTasks.SkillGroups.ContainsKey(ProfileGroupID) Then
                            ProfileGroupList &= ProfileGroupID & ","
                            If SkillGroupAdminTasks.SkillGroups(ProfileGroupID).Active Then
                                If SkillGroupAdminTasks.SkillGroups(ProfileGroupID).Open AndAlso SkillGroupAdminTasks.SkillGroups(ProfileGroupID).Skills IsNot Nothing Then
                                    For Each SkillLanguage As Struct_SkillQualificationEntry In SkillGroupAdminTasks.SkillGroups(ProfileGroupID).Skills.Values
                                        Dim Skill As Struct_Skill = Nothing
                                        Try
                                            ' A skill ID missing from the skill dictionary throws
                                            ' into the empty catch, so that entry is skipped.
                                            Skill = SkillAdminTasks.GetSkillDict()(SkillLanguage.SkillID)
                                        Catch ex As Exception
                                        End Try
                                        If Skill IsNot Nothing Then
                                            ' Clearing the qualification of a deleted skill makes
                                            ' every type read as unqualified in the merge below.
                                            If Skill.Deleted Then SkillLanguage.Qualification.Clear()
                                            ' we don't delete SkillGroupSkills in LoadSkillGroups anymore, to have them ready if the group is set inactive again
                                            ' so we added filtering here
                                            Dim newSkillQualificationEntry As Struct_SkillQualificationEntry
                                            If Not Result.ContainsKey(SkillLanguage.SkillID) Then
                                                newSkillQualificationEntry = New Struct_SkillQualificationEntry
                                                ' The entry stored in Result is the value
                                                ' SkillLanguage.DeepClone returns, replacing the New
                                                ' on the previous line. The merge below writes into
                                                ' that stored entry.
                                                newSkillQualificationEntry = SkillLanguage.DeepClone
                                                Result.Add(SkillLanguage.SkillID, newSkillQualificationEntry)
                                            End If
                                            Dim currentSkillQualificationEntry As Struct_SkillQualificationEntry = Result(SkillLanguage.SkillID)
                                            With currentSkillQualificationEntry
                                                ' Per type, Undefined excluded. Example: result
                                                ' level 3 and group level 1, both qualified, give
                                                ' Math.Min 1 under UseBest. If the result had no
                                                ' qualification for that type and the group has
                                                ' level 4, UseBest copies 4. Without UseBest, 3 and
                                                ' 1 give Math.Max 3, and a missing qualification on
                                                ' either side gives -1.
                                                If ServerDataAdminTasks.MCCServerData.UseBest Then
                                                    For Each qualificationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                                                        If qualificationType <> SkillQualificationType.Undefined Then
                                                            If currentSkillQualificationEntry.HasNoQualificationAtAll(qualificationType) AndAlso SkillLanguage.IsQualified(qualificationType) Then
                                                                currentSkillQualificationEntry.Qualification.KnowledgeLevel(qualificationType) = SkillLanguage.Qualification.KnowledgeLevel(qualificationType)
                                                            Else
                                                                If SkillLanguage.IsQualified(qualificationType) Then
                                                                    currentSkillQualificationEntry.Qualification.KnowledgeLevel(qualificationType) = Math.Min(currentSkillQualificationEntry.Qualification.KnowledgeLevel(qualificationType), SkillLanguage.Qualification.KnowledgeLevel(qualificationType))
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                Else
                                                    For Each qualificationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                                                        If qualificationType <> SkillQualificationType.Undefined Then
                                                            If SkillLanguage.HasNoQualificationAtAll(qualificationType) OrElse currentSkillQualificationEntry.HasNoQualificationAtAll(qualificationType) Then
                                                                currentSkillQualificationEntry.Qualification.KnowledgeLevel(qualificationType) = -1
                                                            Else
                                                                currentSkillQualificationEntry.Qualification.KnowledgeLevel(qualificationType) = Math.Max(currentSkillQualificationEntry.Qualification.KnowledgeLevel(qualificationType), SkillLanguage.Qualification.KnowledgeLevel(qualificationType))
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End With
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Next
                    If ProfileGroupList.Length > 0 Then ProfileGroupList = Mid(ProfileGroupList, 1, ProfileGroupList.Length - 1)
                    ' Unlike the language variant, an unchanged list is not reassigned. Only a
                    ' differing list for an offline agent is stored and saved.
                    If Not agent.Login AndAlso Not GeneralFunctions.SplittableStringsEqual(agent.SkillGroups, ProfileGroupList, ","c) Then
                        agent.SkillGroups = ProfileGroupList
                        AddOrUpdateAgent(agent, False, True)
                    End If
                End If
                If Result.Count = 0 Then
                    Result = .Skills
                End If
            End With
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try

        ' Runs after the Try, so licensing applies even when the merge stopped part-way. Offline
        ' agents get the unfiltered Result.
        Dim agentFromDict = GetLoggedinAgent(agent.ID)
        If agentFromDict IsNot Nothing Then
            Dim effectiveSkillSet = agentFromDict.GetLicensedSkillSet(Result)
            agentFromDict.RemoveUnusedFeatures(effectiveSkillSet)
            Return effectiveSkillSet
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Same flow as UpdateEffectiveLanguages, except that only the offline path writes the skills
    ''' to the trace file.
    ''' </summary>
    Public Sub UpdateEffectiveSkills(ByVal agent As Struct_Agent, ByVal newEffectiveSkills As Dictionary(Of Integer, Struct_SkillQualificationEntry))
        Try
            If agent Is Nothing Then
                GlobalElements.AgentTrace.Info("Can't update EffectiveSkills. Agent: -")
                Return
            End If
            Dim loggedinAgent As Agent = GetLoggedinAgent(agent.ID)
            If loggedinAgent Is Nothing Then
                agent.EffectiveSkills = newEffectiveSkills
                agent.WriteEffectiveSkillsToTracefile()
            Else
                loggedinAgent.UpdateEffectiveSkills(newEffectiveSkills)
            End If
            Dim SendMessage = New MSG_Agent With {.Agent = agent}
            SendMessagesToAll.Admin_SendAll(SendMessage)
            SendMessagesToAll.Wallboard_SendAll(SendMessage)
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Derives the profile an agent works with from the current profiles of its active user profile
    ''' groups. When no group contributes, it falls back to the agent's own Profile. Under UseBest,
    ''' flags are ORed and permissions take the best. Otherwise flags are ANDed and permissions take
    ''' the worst. A logged-in agent's result is then limited by GetLicensedProfile. A result with
    ''' IsSupervisor set leaves with IsEMailSupervised False.
    ''' </summary>
    Public Function CalculateEffectiveProfile(ByVal agent As Struct_Agent) As Struct_AgentProfile
        Dim Result As Struct_AgentProfile = Nothing
        Dim ProfileGroupList As String
        Try
            ProfileGroupList = String.Empty
            ' A Nothing or empty ProfileGroups skips the loop and goes straight to the fallback
            ' below.
            If agent.ProfileGroups IsNot Nothing AndAlso agent.ProfileGroups.Length > 0 Then
                For Each Group As String In agent.ProfileGroups.Split(","c)
                    ' A non-numeric element throws into the catch. The licensing and supervisor
                    ' steps after the Try still run on whatever Result holds at that point.
                    Dim ProfileGroupID As Integer = Group
                    If UserProfileGroupAdminTasks.UserProfileGroups.ContainsKey(ProfileGroupID) Then
                        ProfileGroupList &= ProfileGroupID & ","
                        If UserProfileGroupAdminTasks.UserProfileGroups(ProfileGroupID).Active Then
                            Dim UserProfileGroup = UserProfileGroupAdminTasks.UserProfileGroups(ProfileGroupID)
                            ' Only an active group with a CurrentProfile contributes. A known
                            ' group that fails either test still lands in ProfileGroupList.
                            If UserProfileGroup.Active AndAlso UserProfileGroup.CurrentProfile IsNot Nothing Then
                                ' Result starts as a ProtoBufSerializer.DeepClone of the first
                                ' contributing profile. That group is then merged with its own
                                ' clone, and ORing or ANDing a value with itself leaves it as it
                                ' was. Only later groups change anything.
                                If Result Is Nothing Then Result = ProtoBufSerializer.DeepClone(Of Struct_AgentProfile)(UserProfileGroup.CurrentProfile)
                                ' Example: groups 3 and 7 with PermitSearchModule True and False
                                ' give True under UseBest and False otherwise.
                                ' LanguageChangePermission goes through GetBestPermission or
                                ' GetWorstPermission of the pair in the same way.
                                If ServerDataAdminTasks.MCCServerData.UseBest Then
                                    Dim ProfileGroupProfile = UserProfileGroup.CurrentProfile
                                    For Each skill In SkillAdminTasks.Skills.Values
                                        Dim Visibility As Boolean
                                        ' Every known skill gets a visibility entry, added as
                                        ' False when missing. It is then ORed with the group's
                                        ' value, where a skill absent from the group counts as
                                        ' False. A skill visible in no group therefore stays
                                        ' hidden.
                                        If Not Result.SkillVisibility.ContainsKey(skill.ID) Then
                                            Result.SkillVisibility.Add(skill.ID, False)
                                        End If
                                        Visibility = ProfileGroupProfile.SkillVisibility.ContainsKey(skill.ID) AndAlso ProfileGroupProfile.SkillVisibility(skill.ID)
                                        Result.SkillVisibility(skill.ID) = Result.SkillVisibility(skill.ID) Or Visibility
                                    Next
                                    Result.PermitUnqualifiedTransferToAgent = Result.PermitUnqualifiedTransferToAgent Or ProfileGroupProfile.PermitUnqualifiedTransferToAgent
                                    Result.PermitUnqualifiedTransferToQueue = Result.PermitUnqualifiedTransferToQueue Or ProfileGroupProfile.PermitUnqualifiedTransferToQueue
                                    Result.PermitTableAddRemoveColumns = Result.PermitTableAddRemoveColumns Or ProfileGroupProfile.PermitTableAddRemoveColumns
                                    Result.PermitTableFilters = Result.PermitTableFilters Or ProfileGroupProfile.PermitTableFilters
                                    Result.PermitTableGrouping = Result.PermitTableGrouping Or ProfileGroupProfile.PermitTableGrouping
                                    Result.PermitTableMoveColumns = Result.PermitTableMoveColumns Or ProfileGroupProfile.PermitTableMoveColumns
                                    Result.PermitTableSorting = Result.PermitTableSorting Or ProfileGroupProfile.PermitTableSorting
                                    Result.PermitStatisticsChartConfiguration = Result.PermitStatisticsChartConfiguration Or ProfileGroupProfile.PermitStatisticsChartConfiguration
                                    Result.PermitSizeAndMoveLayoutElements = Result.PermitSizeAndMoveLayoutElements Or ProfileGroupProfile.PermitSizeAndMoveLayoutElements
                                    Result.ShowClassifierTopMost = Result.ShowClassifierTopMost Or ProfileGroupProfile.ShowClassifierTopMost
                                    Result.PermitChangeSignallingPOPUp = Result.PermitChangeSignallingPOPUp Or ProfileGroupProfile.PermitChangeSignallingPOPUp
                                    Result.ShowSignallingPOPUP = Result.ShowSignallingPOPUP Or ProfileGroupProfile.ShowSignallingPOPUP
                                    Result.MandatoryAudioSignalingConversations = Result.MandatoryAudioSignalingConversations Or ProfileGroupProfile.MandatoryAudioSignalingConversations
                                    Result.AllowChangeAudioSignalingConversations = Result.AllowChangeAudioSignalingConversations Or ProfileGroupProfile.AllowChangeAudioSignalingConversations
                                    Result.AllowChangeOutgoingNumberSuppressState = Result.AllowChangeOutgoingNumberSuppressState Or ProfileGroupProfile.AllowChangeOutgoingNumberSuppressState
                                    Result.MandatoryOutgoingNumberSuppressState = Result.MandatoryOutgoingNumberSuppressState Or ProfileGroupProfile.MandatoryOutgoingNumberSuppressState
                                    Result.PermitGraphicalInterface = Result.PermitGraphicalInterface Or ProfileGroupProfile.PermitGraphicalInterface
                                    Result.PermitSearchModule = Result.PermitSearchModule Or ProfileGroupProfile.PermitSearchModule
                                    Result.PermitAgentScripting = Result.PermitAgentScripting Or ProfileGroupProfile.PermitAgentScripting
                                    Result.PermitReportExecution = Result.PermitReportExecution Or ProfileGroupProfile.PermitReportExecution
                                    Result.PermitReportDesigner = Result.PermitReportDesigner Or ProfileGroupProfile.PermitReportDesigner
                                    Result.UseIntegratedSofphone = Result.UseIntegratedSofphone Or ProfileGroupProfile.UseIntegratedSofphone
                                    Result.PermitClassification = Result.PermitClassification Or ProfileGroupProfile.PermitClassification
                                    Result.PermitManualConversations = Result.PermitManualConversations Or ProfileGroupProfile.PermitManualConversations
                                    Result.IsSupervisor = Result.IsSupervisor Or ProfileGroupProfile.IsSupervisor
                                    Result.PermitResetLayout = Result.PermitResetLayout Or ProfileGroupProfile.PermitResetLayout
                                    Result.PermitLayoutModule = Result.PermitLayoutModule Or ProfileGroupProfile.PermitLayoutModule
                                    Result.PermitAttachedDataChange = Result.PermitAttachedDataChange Or ProfileGroupProfile.PermitAttachedDataChange
                                    Result.FindConversationsOfAllAgents = Result.FindConversationsOfAllAgents Or ProfileGroupProfile.FindConversationsOfAllAgents
                                    Result.IsEMailSupervised = Result.IsEMailSupervised Or ProfileGroupProfile.IsEMailSupervised
                                    Result.ChannelAvailability = Result.ChannelAvailability Or ProfileGroupProfile.ChannelAvailability
                                    Result.AllowCallRecording = Result.AllowCallRecording Or ProfileGroupProfile.AllowCallRecording
                                    Result.UsePBXRichPresenceOnActivity = Result.UsePBXRichPresenceOnActivity Or ProfileGroupProfile.UsePBXRichPresenceOnActivity
                                    Result.UsePBXRichPresenceOnWrapup = Result.UsePBXRichPresenceOnWrapup Or ProfileGroupProfile.UsePBXRichPresenceOnWrapup
                                    ' Per qualification type except Undefined: when both sides
                                    ' hold a permission, the best wins. When only the group holds
                                    ' one, it is copied. When the group lacks one, the result
                                    ' keeps what it had, possibly nothing. Private and qualified
                                    ' conversation visibility follow the same three cases, ORed.
                                    For Each skillQualifiationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                                        If skillQualifiationType <> SkillQualificationType.Undefined Then
                                            If Result.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) Then
                                                Result.SkillQualificationChangePermissions(skillQualifiationType) = GetBestPermission({Result.SkillQualificationChangePermissions(skillQualifiationType), ProfileGroupProfile.SkillQualificationChangePermissions(skillQualifiationType)})
                                            ElseIf Not Result.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) Then
                                                Result.SkillQualificationChangePermissions.Add(skillQualifiationType, ProfileGroupProfile.SkillQualificationChangePermissions(skillQualifiationType))
                                            Else
                                                'set default permission if needed
                                            End If
                                            If Result.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.PrivateConversationsVisibility(skillQualifiationType) = Result.PrivateConversationsVisibility(skillQualifiationType) Or ProfileGroupProfile.PrivateConversationsVisibility(skillQualifiationType)
                                            ElseIf Not Result.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.PrivateConversationsVisibility.Add(skillQualifiationType, ProfileGroupProfile.PrivateConversationsVisibility(skillQualifiationType))
                                            Else
                                                'set default permission if needed
                                            End If
                                            If Result.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.QualifiedConversationsVisibility(skillQualifiationType) = Result.QualifiedConversationsVisibility(skillQualifiationType) Or ProfileGroupProfile.QualifiedConversationsVisibility(skillQualifiationType)
                                            ElseIf Not Result.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.QualifiedConversationsVisibility.Add(skillQualifiationType, ProfileGroupProfile.QualifiedConversationsVisibility(skillQualifiationType))
                                            Else
                                                'set default permission if needed
                                            End If
                                        End If
                                    Next
                                    ' Statistics visibility iterates every SeriesType, none
                                    ' excluded, with the same both, group-only and neither cases.
                                    For Each skillLanguageType As SeriesType In [Enum].GetValues(GetType(SeriesType))
                                        If Result.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) AndAlso ProfileGroupProfile.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) Then
                                            Result.ConversationStatisticsVisibility(skillLanguageType) = Result.ConversationStatisticsVisibility(skillLanguageType) Or ProfileGroupProfile.ConversationStatisticsVisibility(skillLanguageType)
                                        ElseIf Not Result.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) AndAlso ProfileGroupProfile.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) Then
                                            Result.ConversationStatisticsVisibility.Add(skillLanguageType, ProfileGroupProfile.ConversationStatisticsVisibility(skillLanguageType))
                                        Else
                                            'set default permission if needed
                                        End If
                                    Next
                                    Result.AllowQuickAgentTransfer = Result.AllowQuickAgentTransfer Or ProfileGroupProfile.AllowQuickAgentTransfer
                                    Result.AllowQuickACDTransfer = Result.AllowQuickACDTransfer Or ProfileGroupProfile.AllowQuickACDTransfer
                                    ' GetBestPermission receives both permissions as an array and
                                    ' decides between them.
                                    Result.LanguageChangePermission = GetBestPermission({Result.LanguageChangePermission, ProfileGroupProfile.LanguageChangePermission})
                                    Result.AllowChangeForceFeed = Result.AllowChangeForceFeed Or ProfileGroupProfile.AllowChangeForceFeed
                                    Result.AllowQuickPick = Result.AllowQuickPick Or ProfileGroupProfile.AllowQuickPick
                                    Result.AllowWebBrowsing = Result.AllowWebBrowsing Or ProfileGroupProfile.AllowWebBrowsing
                                    Result.IgnoreActivityConstraints = Result.IgnoreActivityConstraints Or ProfileGroupProfile.IgnoreActivityConstraints
                                    Result.IgnoreWrapupConstraints = Result.IgnoreWrapupConstraints Or ProfileGroupProfile.IgnoreWrapupConstraints
                                    Result.ShowPresenceInformation = Result.ShowPresenceInformation Or ProfileGroupProfile.ShowPresenceInformation
                                    Result.AllowInternalChat = Result.AllowInternalChat Or ProfileGroupProfile.AllowInternalChat
                                    Result.ShowConversationAttachedData = Result.ShowConversationAttachedData Or ProfileGroupProfile.ShowConversationAttachedData
                                    Result.AgentTimeUsageStatisticsVisibility = Result.AgentTimeUsageStatisticsVisibility Or ProfileGroupProfile.AgentTimeUsageStatisticsVisibility
                                    'Tray and Color
                                    Result.AllowChangeTrayNotify = Result.AllowChangeTrayNotify Or ProfileGroupProfile.AllowChangeTrayNotify
                                    ' Once any group allows changing the tray setting, the agent's
                                    ' own TrayNotifyOn is taken. Otherwise the groups' values are
                                    ' ORed.
                                    If Result.AllowChangeTrayNotify Then
                                        Result.TrayNotifyOn = agent.Profile.TrayNotifyOn
                                    Else
                                        Result.TrayNotifyOn = Result.TrayNotifyOn Or ProfileGroupProfile.TrayNotifyOn
                                    End If
                                    Result.AllowChangeColorscheme = Result.AllowChangeColorscheme Or ProfileGroupProfile.AllowChangeColorscheme
                                    ' When the colour scheme may be changed, the agent's own Theme
                                    ' is used. Otherwise this group's Theme replaces the previous
                                    ' one, so the last contributing group wins.
                                    If Result.AllowChangeColorscheme Then
                                        Result.Theme = agent.Profile.Theme
                                    Else
                                        Result.Theme = ProfileGroupProfile.Theme
                                    End If
                                    'url filters
                                    Result.URLFilters = CreateURLFilter(ProfileGroupProfile.URLFilters, Result.URLFilters)
                                    'Force Feed
                                    Result.AllowChangeForceFeed = Result.AllowChangeForceFeed Or ProfileGroupProfile.AllowChangeForceFeed
                                    ' Force feed follows the tray pattern: the agent's own value
                                    ' when changing is allowed, otherwise the groups' values ORed.
                                    If Result.AllowChangeForceFeed Then
                                        Result.ForceFeed = agent.Profile.ForceFeed
                                    Else
                                        Result.ForceFeed = Result.ForceFeed Or ProfileGroupProfile.ForceFeed
                                    End If
                                    'Culture
                                    Result.AllowCultureChange = Result.AllowCultureChange Or ProfileGroupProfile.AllowCultureChange
                                    If Result.AllowCultureChange Then
                                        Result.Culture = agent.Profile.Culture
                                    Else
                                        ' Without the right to change culture, an empty result
                                        ' culture takes the agent's own. Any other value is
                                        ' replaced by this group's culture.
                                        If Result.Culture = "" Then
                                            Result.Culture = agent.Profile.Culture
                                        Else
                                            Result.Culture = ProfileGroupProfile.Culture
                                        End If
                                    End If
                                    'HotKey
                                    Result.AllowHotKeyChange = Result.AllowHotKeyChange Or ProfileGroupProfile.AllowHotKeyChange
                                    If Result.AllowHotKeyChange Then
                                        Result.HotKeys = agent.Profile.HotKeys
                                    Else
                                        ' Without the right to change hot keys, the agent's own
                                        ' HotKeys fill in only when the result has none. Otherwise
                                        ' the two HotKeys values are combined with that type's Or
                                        ' operator.
                                        If Result.HotKeys Is Nothing Then
                                            Result.HotKeys = agent.Profile.HotKeys
                                        Else
                                            Result.HotKeys = Result.HotKeys Or ProfileGroupProfile.HotKeys
                                        End If
                                    End If
                                    ' StartPage keeps the first non-empty value it gets: the
                                    ' result's own from the first group's clone, else this
                                    ' group's, else the agent's own, else empty.
                                    If Result.StartPage = String.Empty Then
                                        If ProfileGroupProfile.StartPage <> String.Empty Then
                                            Result.StartPage = ProfileGroupProfile.StartPage
                                        Else
                                            If agent.Profile.StartPage <> String.Empty Then
                                                Result.StartPage = agent.Profile.StartPage
                                            Else
                                                Result.StartPage = ""
                                            End If
                                        End If
                                    End If
                                    Result.UseAway = Result.UseAway Or ProfileGroupProfile.UseAway
                                    Result.UseDoNotDisturb = Result.UseDoNotDisturb Or ProfileGroupProfile.UseDoNotDisturb
                                    Result.UseForwardDefault = Result.UseForwardDefault Or ProfileGroupProfile.UseForwardDefault
                                    Result.UseForwardOnBusy = Result.UseForwardOnBusy Or ProfileGroupProfile.UseForwardOnBusy
                                    Result.UseForwardOnNoAnswer = Result.UseForwardOnNoAnswer Or ProfileGroupProfile.UseForwardOnNoAnswer

                                    'QualifiedMatrix
                                    Dim newQualifiedMatrix = New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)(If(Result.QualifiedContactMatrix, New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)))
                                    For Each newQualifiedContactMatrixEntry As KeyValuePair(Of Integer, Struct_QualifiedContactMatrixEntry) In ProfileGroupProfile.QualifiedContactMatrix
                                        If newQualifiedMatrix.ContainsKey(newQualifiedContactMatrixEntry.Key) Then
                                            newQualifiedMatrix(newQualifiedContactMatrixEntry.Key) = Result.QualifiedContactMatrix(newQualifiedContactMatrixEntry.Key) Or newQualifiedContactMatrixEntry.Value
                                        Else
                                            newQualifiedMatrix.Add(newQualifiedContactMatrixEntry.Key, newQualifiedContactMatrixEntry.Value)
                                        End If
                                    Next
                                    Result.QualifiedContactMatrix = newQualifiedMatrix
                                    Result.BreakOnSessionLock = Result.BreakOnSessionLock Or ProfileGroupProfile.BreakOnSessionLock
                                    Result.BreakOnScreenSave = Result.BreakOnScreenSave Or ProfileGroupProfile.BreakOnScreenSave
                                    Result.WarnOnRichPresenceState = Result.WarnOnRichPresenceState Or ProfileGroupProfile.WarnOnRichPresenceState
                                    Result.AllowChangeHighlightAndDialImmediately = Result.AllowChangeHighlightAndDialImmediately Or ProfileGroupProfile.AllowChangeHighlightAndDialImmediately
                                    Result.MandatoryHighlightAndDialImmediately = Result.MandatoryHighlightAndDialImmediately Or ProfileGroupProfile.MandatoryHighlightAndDialImmediately
                                Else
                                    ' Restrictive merge for UseBest off. It mirrors the branch
                                    ' above with And in place of Or and GetWorstPermission in
                                    ' place of GetBestPermission. One contributing group that
                                    ' denies a flag therefore denies it for the agent. Example: a
                                    ' skill hidden in any contributing group ends hidden.
                                    Dim ProfileGroupProfile = UserProfileGroup.CurrentProfile
                                    For Each skill In SkillAdminTasks.Skills.Values
                                        Dim Visibility As Boolean
                                        If Not Result.SkillVisibility.ContainsKey(skill.ID) Then
                                            Result.SkillVisibility.Add(skill.ID, False)
                                        End If
                                        Visibility = ProfileGroupProfile.SkillVisibility.ContainsKey(skill.ID) AndAlso ProfileGroupProfile.SkillVisibility(skill.ID)
                                        ' Under And, a skill missing from this group's visibility
                                        ' counts as False and hides the skill.
                                        Result.SkillVisibility(skill.ID) = Result.SkillVisibility(skill.ID) And Visibility
                                    Next
                                    Result.PermitUnqualifiedTransferToAgent = Result.PermitUnqualifiedTransferToAgent And ProfileGroupProfile.PermitUnqualifiedTransferToAgent
                                    Result.PermitUnqualifiedTransferToQueue = Result.PermitUnqualifiedTransferToQueue And ProfileGroupProfile.PermitUnqualifiedTransferToQueue
                                    Result.PermitSizeAndMoveLayoutElements = Result.PermitSizeAndMoveLayoutElements And ProfileGroupProfile.PermitSizeAndMoveLayoutElements
                                    Result.PermitTableAddRemoveColumns = Result.PermitTableAddRemoveColumns And ProfileGroupProfile.PermitTableAddRemoveColumns
                                    Result.PermitTableFilters = Result.PermitTableFilters And ProfileGroupProfile.PermitTableFilters
                                    Result.PermitTableGrouping = Result.PermitTableGrouping And ProfileGroupProfile.PermitTableGrouping
                                    Result.PermitTableMoveColumns = Result.PermitTableMoveColumns And ProfileGroupProfile.PermitTableMoveColumns
                                    Result.PermitTableSorting = Result.PermitTableSorting And ProfileGroupProfile.PermitTableSorting
                                    Result.PermitStatisticsChartConfiguration = Result.PermitStatisticsChartConfiguration And ProfileGroupProfile.PermitStatisticsChartConfiguration
                                    Result.ShowClassifierTopMost = Result.ShowClassifierTopMost And ProfileGroupProfile.ShowClassifierTopMost
                                    Result.PermitChangeSignallingPOPUp = Result.PermitChangeSignallingPOPUp And ProfileGroupProfile.PermitChangeSignallingPOPUp
                                    Result.ShowSignallingPOPUP = Result.ShowSignallingPOPUP And ProfileGroupProfile.ShowSignallingPOPUP
                                    Result.MandatoryAudioSignalingConversations = Result.MandatoryAudioSignalingConversations And ProfileGroupProfile.MandatoryAudioSignalingConversations
                                    Result.AllowChangeAudioSignalingConversations = Result.AllowChangeAudioSignalingConversations And ProfileGroupProfile.AllowChangeAudioSignalingConversations
                                    Result.AllowChangeOutgoingNumberSuppressState = Result.AllowChangeOutgoingNumberSuppressState And ProfileGroupProfile.AllowChangeOutgoingNumberSuppressState
                                    Result.MandatoryOutgoingNumberSuppressState = Result.MandatoryOutgoingNumberSuppressState And ProfileGroupProfile.MandatoryOutgoingNumberSuppressState
                                    Result.PermitGraphicalInterface = Result.PermitGraphicalInterface And ProfileGroupProfile.PermitGraphicalInterface
                                    Result.PermitSearchModule = Result.PermitSearchModule And ProfileGroupProfile.PermitSearchModule
                                    Result.PermitAgentScripting = Result.PermitAgentScripting And ProfileGroupProfile.PermitAgentScripting
                                    Result.PermitReportExecution = Result.PermitReportExecution And ProfileGroupProfile.PermitReportExecution
                                    Result.PermitReportDesigner = Result.PermitReportDesigner And ProfileGroupProfile.PermitReportDesigner
                                    Result.UseIntegratedSofphone = Result.UseIntegratedSofphone And ProfileGroupProfile.UseIntegratedSofphone
                                    Result.PermitClassification = Result.PermitClassification And ProfileGroupProfile.PermitClassification
                                    Result.PermitManualConversations = Result.PermitManualConversations And ProfileGroupProfile.PermitManualConversations
                                    Result.IsSupervisor = Result.IsSupervisor And ProfileGroupProfile.IsSupervisor
                                    Result.PermitResetLayout = Result.PermitResetLayout And ProfileGroupProfile.PermitResetLayout
                                    Result.PermitLayoutModule = Result.PermitLayoutModule And ProfileGroupProfile.PermitLayoutModule
                                    Result.PermitAttachedDataChange = Result.PermitAttachedDataChange And ProfileGroupProfile.PermitAttachedDataChange
                                    Result.FindConversationsOfAllAgents = Result.FindConversationsOfAllAgents And ProfileGroupProfile.FindConversationsOfAllAgents
                                    Result.IsEMailSupervised = Result.IsEMailSupervised And ProfileGroupProfile.IsEMailSupervised
                                    Result.ChannelAvailability = Result.ChannelAvailability And ProfileGroupProfile.ChannelAvailability
                                    Result.AllowCallRecording = Result.AllowCallRecording And ProfileGroupProfile.AllowCallRecording
                                    Result.UsePBXRichPresenceOnActivity = Result.UsePBXRichPresenceOnActivity And ProfileGroupProfile.UsePBXRichPresenceOnActivity
                                    Result.UsePBXRichPresenceOnWrapup = Result.UsePBXRichPresenceOnWrapup And ProfileGroupProfile.UsePBXRichPresenceOnWrapup
                                    For Each skillQualifiationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                                        If skillQualifiationType <> SkillQualificationType.Undefined Then
                                            If Result.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) Then
                                                ' The worst of the two change permissions wins, so
                                                ' the most limited group sets the level.
                                                Result.SkillQualificationChangePermissions(skillQualifiationType) = GetWorstPermission({Result.SkillQualificationChangePermissions(skillQualifiationType), ProfileGroupProfile.SkillQualificationChangePermissions(skillQualifiationType)})
                                            ElseIf Not Result.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) Then
                                                Result.SkillQualificationChangePermissions.Add(skillQualifiationType, ProfileGroupProfile.SkillQualificationChangePermissions(skillQualifiationType))
                                            Else
                                                'set default permission if needed
                                            End If
                                            If Result.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.PrivateConversationsVisibility(skillQualifiationType) = Result.PrivateConversationsVisibility(skillQualifiationType) And ProfileGroupProfile.PrivateConversationsVisibility(skillQualifiationType)
                                            ElseIf Not Result.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.PrivateConversationsVisibility.Add(skillQualifiationType, ProfileGroupProfile.PrivateConversationsVisibility(skillQualifiationType))
                                            Else
                                                'set default permission if needed
                                            End If
                                            If Result.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.QualifiedConversationsVisibility(skillQualifiationType) = Result.QualifiedConversationsVisibility(skillQualifiationType) And ProfileGroupProfile.QualifiedConversationsVisibility(skillQualifiationType)
                                            ElseIf Not Result.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) AndAlso ProfileGroupProfile.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                                Result.QualifiedConversationsVisibility.Add(skillQualifiationType, ProfileGroupProfile.QualifiedConversationsVisibility(skillQualifiationType))
                                            Else
                                                'set default permission if needed
                                            End If
                                        End If
                                    Next
                                    For Each skillLanguageType As SeriesType In [Enum].GetValues(GetType(SeriesType))
                                        If Result.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) AndAlso ProfileGroupProfile.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) Then
                                            Result.ConversationStatisticsVisibility(skillLanguageType) = Result.ConversationStatisticsVisibility(skillLanguageType) And ProfileGroupProfile.ConversationStatisticsVisibility(skillLanguageType)
                                        ElseIf Not Result.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) AndAlso ProfileGroupProfile.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) Then
                                            Result.ConversationStatisticsVisibility.Add(skillLanguageType, ProfileGroupProfile.ConversationStatisticsVisibility(skillLanguageType))
                                        Else
                                            'set default permission if needed
                                        End If
                                    Next
                                    Result.AllowQuickAgentTransfer = Result.AllowQuickAgentTransfer And ProfileGroupProfile.AllowQuickAgentTransfer
                                    Result.AllowQuickACDTransfer = Result.AllowQuickACDTransfer And ProfileGroupProfile.AllowQuickACDTransfer
                                    ' GetWorstPermission picks the more limited language change
                                    ' permission of the result and this group.
                                    Result.LanguageChangePermission = GetWorstPermission({Result.LanguageChangePermission, ProfileGroupProfile.LanguageChangePermission})
                                    Result.AllowChangeForceFeed = Result.AllowChangeForceFeed And ProfileGroupProfile.AllowChangeForceFeed
                                    Result.AllowQuickPick = Result.AllowQuickPick And ProfileGroupProfile.AllowQuickPick
                                    Result.AllowWebBrowsing = Result.AllowWebBrowsing And ProfileGroupProfile.AllowWebBrowsing
                                    Result.IgnoreActivityConstraints = Result.IgnoreActivityConstraints And ProfileGroupProfile.IgnoreActivityConstraints
                                    Result.IgnoreWrapupConstraints = Result.IgnoreWrapupConstraints And ProfileGroupProfile.IgnoreWrapupConstraints
                                    Result.ShowPresenceInformation = Result.ShowPresenceInformation And ProfileGroupProfile.ShowPresenceInformation
                                    Result.AllowInternalChat = Result.AllowInternalChat And ProfileGroupProfile.AllowInternalChat
                                    Result.AgentTimeUsageStatisticsVisibility = Result.AgentTimeUsageStatisticsVisibility And ProfileGroupProfile.AgentTimeUsageStatisticsVisibility
                                    Result.ShowConversationAttachedData = Result.ShowConversationAttachedData And ProfileGroupProfile.ShowConversationAttachedData
                                    'Tray and Color
                                    Result.AllowChangeTrayNotify = Result.AllowChangeTrayNotify And ProfileGroupProfile.AllowChangeTrayNotify
                                    ' When changing is still allowed after the And, the agent's
                                    ' own tray setting is used. Otherwise both sides must have it
                                    ' on.
                                    If Result.AllowChangeTrayNotify Then
                                        Result.TrayNotifyOn = agent.Profile.TrayNotifyOn
                                    Else
                                        Result.TrayNotifyOn = Result.TrayNotifyOn And ProfileGroupProfile.TrayNotifyOn
                                    End If
                                    Result.AllowChangeColorscheme = Result.AllowChangeColorscheme And ProfileGroupProfile.AllowChangeColorscheme
                                    If Result.AllowChangeColorscheme Then
                                        Result.Theme = agent.Profile.Theme
                                    Else
                                        Result.Theme = ProfileGroupProfile.Theme
                                    End If
                                    'url filters
                                    Result.URLFilters = CreateURLFilter(ProfileGroupProfile.URLFilters, Result.URLFilters)
                                    'Force Feed
                                    Result.AllowChangeForceFeed = Result.AllowChangeForceFeed And ProfileGroupProfile.AllowChangeForceFeed
                                    If Result.AllowChangeForceFeed Then
                                        Result.ForceFeed = agent.Profile.ForceFeed
                                    Else
                                        Result.ForceFeed = Result.ForceFeed And ProfileGroupProfile.ForceFeed
                                    End If
                                    'Culture
                                    Result.AllowCultureChange = Result.AllowCultureChange And ProfileGroupProfile.AllowCultureChange
                                    If Result.AllowCultureChange Then
                                        Result.Culture = agent.Profile.Culture
                                    Else
                                        If Result.Culture = "" Then
                                            Result.Culture = agent.Profile.Culture
                                        Else
                                            Result.Culture = ProfileGroupProfile.Culture
                                        End If
                                    End If
                                    'HotKey
                                    Result.AllowHotKeyChange = Result.AllowHotKeyChange And ProfileGroupProfile.AllowHotKeyChange
                                    If Result.AllowHotKeyChange Then
                                        Result.HotKeys = agent.Profile.HotKeys
                                    Else
                                        If Result.HotKeys Is Nothing Then
                                            Result.HotKeys = agent.Profile.HotKeys
                                        Else
                                            ' Hot keys are combined with the HotKeys type's And
                                            ' operator when the result already holds some.
                                            Result.HotKeys = Result.HotKeys And ProfileGroupProfile.HotKeys
                                        End If
                                    End If
                                    Result.AllowCultureChange = Result.AllowCultureChange And ProfileGroupProfile.AllowCultureChange
                                    If Result.AllowCultureChange Then
                                        Result.Culture = agent.Profile.Culture
                                    Else
                                        If Result.Culture = "" Then
                                            Result.Culture = agent.Profile.Culture
                                        Else
                                            Result.Culture = ProfileGroupProfile.Culture
                                        End If
                                    End If
                                    ' StartPage takes the first non-empty value, exactly as in the
                                    ' UseBest branch.
                                    If Result.StartPage = String.Empty Then
                                        If ProfileGroupProfile.StartPage <> String.Empty Then
                                            Result.StartPage = ProfileGroupProfile.StartPage
                                        Else
                                            If agent.Profile.StartPage <> String.Empty Then
                                                Result.StartPage = agent.Profile.StartPage
                                            Else
                                                Result.StartPage = ""
                                            End If
                                        End If
                                    End If
                                    Result.UseAway = Result.UseAway And ProfileGroupProfile.UseAway
                                    Result.UseDoNotDisturb = Result.UseDoNotDisturb And ProfileGroupProfile.UseDoNotDisturb
                                    Result.UseForwardDefault = Result.UseForwardDefault And ProfileGroupProfile.UseForwardDefault
                                    Result.UseForwardOnBusy = Result.UseForwardOnBusy And ProfileGroupProfile.UseForwardOnBusy
                                    Result.UseForwardOnNoAnswer = Result.UseForwardOnNoAnswer And ProfileGroupProfile.UseForwardOnNoAnswer

                                    'QualifiedMatrix
                                    Dim newQualifiedMatrix = New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)(If(Result.QualifiedContactMatrix, New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)))
                                    ' Matrix entries present on both sides are combined with the
                                    ' entry type's And operator; keys only the group has are
                                    ' added.
                                    For Each newQualifiedContactMatrixEntry As KeyValuePair(Of Integer, Struct_QualifiedContactMatrixEntry) In ProfileGroupProfile.QualifiedContactMatrix
                                        If newQualifiedMatrix.ContainsKey(newQualifiedContactMatrixEntry.Key) Then
                                            newQualifiedMatrix(newQualifiedContactMatrixEntry.Key) = Result.QualifiedContactMatrix(newQualifiedContactMatrixEntry.Key) And newQualifiedContactMatrixEntry.Value
                                        Else
                                            newQualifiedMatrix.Add(newQualifiedContactMatrixEntry.Key, newQualifiedContactMatrixEntry.Value)
                                        End If
                                    Next
                                    Result.QualifiedContactMatrix = newQualifiedMatrix
                                    Result.BreakOnSessionLock = Result.BreakOnSessionLock And ProfileGroupProfile.BreakOnSessionLock
                                    Result.BreakOnScreenSave = Result.BreakOnScreenSave And ProfileGroupProfile.BreakOnScreenSave
                                    Result.WarnOnRichPresenceState = Result.WarnOnRichPresenceState And ProfileGroupProfile.WarnOnRichPresenceState
                                    Result.AllowChangeHighlightAndDialImmediately = Result.AllowChangeHighlightAndDialImmediately And ProfileGroupProfile.AllowChangeHighlightAndDialImmediately
                                    Result.MandatoryHighlightAndDialImmediately = Result.MandatoryHighlightAndDialImmediately And ProfileGroupProfile.MandatoryHighlightAndDialImmediately
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' Fallback when no group contributed: a freshly initialised profile takes the agent's
            ' own settings field by field.
            If Result Is Nothing Then
                Result = New Struct_AgentProfile
                Result.Initialize()
                With Result
                    .SkillVisibility = agent.Profile.SkillVisibility
                    .PermitUnqualifiedTransferToAgent = agent.Profile.PermitUnqualifiedTransferToAgent
                    .PermitUnqualifiedTransferToQueue = agent.Profile.PermitUnqualifiedTransferToQueue
                    .AllowHotKeyChange = agent.Profile.AllowHotKeyChange
                    .HotKeys = agent.Profile.HotKeys
                    .MandatoryAudioSignalingConversations = agent.Profile.MandatoryAudioSignalingConversations
                    .AllowChangeAudioSignalingConversations = agent.Profile.AllowChangeAudioSignalingConversations
                    .AudioSignalingConversations = agent.Profile.AudioSignalingConversations
                    .AllowChangeOutgoingNumberSuppressState = agent.Profile.AllowChangeOutgoingNumberSuppressState
                    .MandatoryOutgoingNumberSuppressState = agent.Profile.MandatoryOutgoingNumberSuppressState
                    .PermitGraphicalInterface = agent.Profile.PermitGraphicalInterface
                    .PermitSearchModule = agent.Profile.PermitSearchModule
                    .PermitAgentScripting = agent.Profile.PermitAgentScripting
                    .PermitReportExecution = agent.Profile.PermitReportExecution
                    .PermitReportDesigner = agent.Profile.PermitReportDesigner
                    .PermitClassification = agent.Profile.PermitClassification
                    .PermitManualConversations = agent.Profile.PermitManualConversations
                    .UseIntegratedSofphone = agent.Profile.UseIntegratedSofphone
                    .PermitChangeSignallingPOPUp = agent.Profile.PermitChangeSignallingPOPUp
                    .ShowSignallingPOPUP = agent.Profile.ShowSignallingPOPUP
                    .ShowClassifierTopMost = agent.Profile.ShowClassifierTopMost
                    .PermitSizeAndMoveLayoutElements = agent.Profile.PermitSizeAndMoveLayoutElements
                    .PermitStatisticsChartConfiguration = agent.Profile.PermitStatisticsChartConfiguration
                    .PermitTableAddRemoveColumns = agent.Profile.PermitTableAddRemoveColumns
                    .PermitTableFilters = agent.Profile.PermitTableFilters
                    .PermitTableGrouping = agent.Profile.PermitTableGrouping
                    .PermitTableMoveColumns = agent.Profile.PermitTableMoveColumns
                    .PermitTableSorting = agent.Profile.PermitTableSorting
                    .IsSupervisor = agent.Profile.IsSupervisor
                    .PermitResetLayout = agent.Profile.PermitResetLayout
                    .PermitLayoutModule = agent.Profile.PermitLayoutModule
                    .PermitAttachedDataChange = agent.Profile.PermitAttachedDataChange
                    .FindConversationsOfAllAgents = agent.Profile.FindConversationsOfAllAgents
                    .IsEMailSupervised = agent.Profile.IsEMailSupervised
                    .AllowChangeHighlightAndDialImmediately = agent.Profile.AllowChangeHighlightAndDialImmediately
                    .MandatoryHighlightAndDialImmediately = agent.Profile.MandatoryHighlightAndDialImmediately
                    .ChannelAvailability = agent.Profile.ChannelAvailability
                    .WarnOnRichPresenceState = agent.Profile.WarnOnRichPresenceState
                    .BreakOnScreenSave = agent.Profile.BreakOnScreenSave
                    .BreakOnSessionLock = agent.Profile.BreakOnSessionLock
                    'without profile groups the agent's own settings are used
                    .AllowCallRecording = agent.Profile.AllowCallRecording
                    .StartPage = agent.Profile.StartPage
                    .ForceFeed = agent.Profile.ForceFeed
                    .AllowInternalChat = agent.Profile.AllowInternalChat
                    .LanguageChangePermission = agent.Profile.LanguageChangePermission
                    .AllowChangeForceFeed = agent.Profile.AllowChangeForceFeed
                    .AllowQuickPick = agent.Profile.AllowQuickPick
                    .AllowWebBrowsing = agent.Profile.AllowWebBrowsing
                    .IgnoreActivityConstraints = agent.Profile.IgnoreActivityConstraints
                    .IgnoreWrapupConstraints = agent.Profile.IgnoreWrapupConstraints
                    .ShowPresenceInformation = agent.Profile.ShowPresenceInformation
                    .AgentTimeUsageStatisticsVisibility = agent.Profile.AgentTimeUsageStatisticsVisibility
                    .AllowChangeTrayNotify = agent.Profile.AllowChangeTrayNotify
                    .TrayNotifyOn = agent.Profile.TrayNotifyOn
                    .ShowConversationAttachedData = agent.Profile.ShowConversationAttachedData
                    .AllowChangeColorscheme = agent.Profile.AllowChangeColorscheme
                    .Theme = agent.Profile.Theme
                    .URLFilters = agent.Profile.URLFilters
                    .Culture = agent.Profile.Culture
                    .AllowCultureChange = agent.Profile.AllowCultureChange
                    .AllowHotKeyChange = agent.Profile.AllowHotKeyChange
                    .AllowQuickAgentTransfer = agent.Profile.AllowQuickAgentTransfer
                    .AllowQuickACDTransfer = agent.Profile.AllowQuickACDTransfer
                    .UsePBXRichPresenceOnActivity = agent.Profile.UsePBXRichPresenceOnActivity
                    .UsePBXRichPresenceOnWrapup = agent.Profile.UsePBXRichPresenceOnWrapup
                    .UseAway = agent.Profile.UseAway
                    .UseDoNotDisturb = agent.Profile.UseDoNotDisturb
                    .UseForwardDefault = agent.Profile.UseForwardDefault
                    .UseForwardOnBusy = agent.Profile.UseForwardOnBusy
                    .UseForwardOnNoAnswer = agent.Profile.UseForwardOnNoAnswer
                    .QualifiedContactMatrix = agent.Profile.QualifiedContactMatrix
                    .ChannelAvailability = agent.Profile.ChannelAvailability
                    ' For each qualification type except Undefined, a missing entry in the agent's
                    ' own profile defaults to Permission.None for changing qualifications. Missing
                    ' private and qualified visibility entries default to True. Keys already in
                    ' the new profile are overwritten, and others are added.
                    For Each skillQualifiationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                        If skillQualifiationType <> SkillQualificationType.Undefined Then
                            Dim changePermission As Permission = Permission.None
                            If agent.Profile.SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) Then
                                changePermission = agent.Profile.SkillQualificationChangePermissions(skillQualifiationType)
                            End If
                            If .SkillQualificationChangePermissions.ContainsKey(skillQualifiationType) Then
                                .SkillQualificationChangePermissions(skillQualifiationType) = changePermission
                            Else
                                .SkillQualificationChangePermissions.Add(skillQualifiationType, changePermission)
                            End If
                            Dim Visiblity As Boolean = True
                            If agent.Profile.PrivateConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                Visiblity = agent.Profile.PrivateConversationsVisibility(skillQualifiationType)
                            End If
                            If .PrivateConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                .PrivateConversationsVisibility(skillQualifiationType) = Visiblity
                            Else
                                .PrivateConversationsVisibility.Add(skillQualifiationType, Visiblity)
                            End If
                            Dim Qualified As Boolean = True
                            If agent.Profile.QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                Qualified = agent.Profile.QualifiedConversationsVisibility(skillQualifiationType)
                            End If
                            If .QualifiedConversationsVisibility.ContainsKey(skillQualifiationType) Then
                                .QualifiedConversationsVisibility(skillQualifiationType) = Qualified
                            Else
                                .QualifiedConversationsVisibility.Add(skillQualifiationType, Qualified)
                            End If
                        End If
                    Next
                    ' Every SeriesType defaults to visible when the agent's own profile has no
                    ' entry for it.
                    For Each skillLanguageType As SeriesType In [Enum].GetValues(GetType(SeriesType))
                        Dim Visibility As Boolean = True
                        If agent.Profile.ConversationStatisticsVisibility.ContainsKey(skillLanguageType) Then
                            Visibility = agent.Profile.ConversationStatisticsVisibility(skillLanguageType)
                        End If
                        If .ConversationStatisticsVisibility.ContainsKey(skillLanguageType) Then
                            .ConversationStatisticsVisibility(skillLanguageType) = Visibility
                        Else
                            .ConversationStatisticsVisibility.Add(skillLanguageType, Visibility)
                        End If
                    Next
                End With
                ' The group list is trimmed and compared only here, on the fallback path, so
                ' unknown IDs are pruned only when no group contributed. For an offline agent, a
                ' changed list is saved through AddOrUpdateAgent, which runs this method again for
                ' the stored agent. When that agent now carries the shortened list, the equal
                ' branch is taken and no further save follows.
                If ProfileGroupList.Length > 0 Then ProfileGroupList = Mid(ProfileGroupList, 1, ProfileGroupList.Length - 1)
                If Not agent.Login Then
                    If Not GeneralFunctions.SplittableStringsEqual(agent.ProfileGroups, ProfileGroupList, ","c) Then
                        agent.ProfileGroups = ProfileGroupList
                        AddOrUpdateAgent(agent, False, True)
                    Else
                        ' With an unchanged list nothing is saved. Instead the computed profile is
                        ' set on the agent and sent to admin and wallboard clients directly.
                        agent.ProfileGroups = ProfileGroupList
                        agent.EffectiveAgentProfile = Result
                        SendMessagesToAll.Admin_SendAll(New MSG_Agent With {.Agent = agent})
                        SendMessagesToAll.Wallboard_SendAll(New MSG_Agent With {.Agent = agent})
                    End If
                End If
                ' Traces the agent's stored EffectiveAgentProfile. That holds the new Result only
                ' when the branch above assigned it.
                GlobalElements.AgentTrace.Verbose(vbCrLf, "EffectiveAgentProfile changed to :", "##########################", vbCrLf, agent.EffectiveAgentProfile.ToString, " for agent ", agent.Name)
            End If
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try

        ' As in the skill calculation, licensing runs after the Try and only for logged-in agents.
        Dim agentFromDict = GetLoggedinAgent(agent.ID)
        If agentFromDict IsNot Nothing Then
            Result = agentFromDict.GetLicensedProfile(Result)
        End If

        ' Applied last, after licensing, so no returned profile combines IsSupervisor with
        ' IsEMailSupervised. Example: groups ORed to IsSupervisor True and IsEMailSupervised True
        ' return IsEMailSupervised False.
        If Result.IsSupervisor AndAlso Result.IsEMailSupervised Then
            Result.IsEMailSupervised = False
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Same flow as UpdateEffectiveLanguages, but clients receive MSG_Agent_Config_Changed and
    ''' nothing is written to the trace file.
    ''' </summary>
    Public Sub UpdateEffectiveProfile(ByVal agent As Struct_Agent, ByVal newEffectiveProfile As Struct_AgentProfile)
        Try
            If agent Is Nothing Then
                GlobalElements.AgentTrace.Info("Can't update EffectiveProfile. Agent: -")
                Return
            End If
            GlobalElements.AgentTrace.Info("UpdateEffectiveProfile for ", agent)
            Dim loggedinAgent As Agent = GetLoggedinAgent(agent.ID)
            If loggedinAgent Is Nothing Then
                agent.EffectiveAgentProfile = newEffectiveProfile
            Else
                loggedinAgent.UpdateEffectiveAgentProfile(newEffectiveProfile)
            End If
            Dim SendMessage = New MSG_Agent_Config_Changed With {.Agent = agent}
            SendMessagesToAll.Admin_SendAll(SendMessage)
            SendMessagesToAll.Wallboard_SendAll(SendMessage)
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a new list that starts with Filters and appends each element of FiltersToAdd not yet
    ''' in the growing list. Duplicates inside FiltersToAdd are therefore dropped too. Example: [a]
    ''' plus [b,b,a] gives [a,b]. Filters of Nothing returns Nothing, and FiltersToAdd of Nothing
    ''' returns a plain copy of Filters.
    ''' </summary>
    Private Function CreateURLFilter(ByVal Filters As List(Of String), ByVal FiltersToAdd As List(Of String)) As List(Of String)
        Dim Result = If(Filters Is Nothing, Nothing, New List(Of String)(Filters))
        Try
            If Result IsNot Nothing AndAlso FiltersToAdd IsNot Nothing Then
                For Each Filter As String In FiltersToAdd
                    ' The single-filter overload tests against Result as it grows, which is why a
                    ' repeated filter is added only once.
                    Result.AddRange(CreateURLFilter(Result, Filter))
                Next
            End If
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Returns a one-element list holding FilterToAdd when Filters lacks it, otherwise an empty
    ''' list. List.Contains compares strings exactly, so filters differing only in case are both
    ''' kept.
    ''' </summary>
    Private Function CreateURLFilter(ByVal Filters As List(Of String), ByVal FilterToAdd As String) As List(Of String)
        Dim Result As New List(Of String)
        Try
            If ServerDataAdminTasks.MCCServerData.UseBest Then
                If Not Filters.Contains(FilterToAdd) Then Result.Add(FilterToAdd)
            Else
                If Not Filters.Contains(FilterToAdd) Then Result.Add(FilterToAdd)
            End If
        Catch ex As Exception
            GlobalElements.AgentTrace.Error(ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Reloads the agent table and rebuilds the store from it. Under the lock, the single
    ''' LanguageGroupID and SkillGroupID columns are moved into the comma-list columns, zeroed and
    ''' written back, so each row converts once. LoadAgentsToDict then creates the Agent objects,
    ''' and realtime statistics are re-initialised. Skill, language and group data must be loaded
    ''' beforehand. Effective values are computed from that data, and IDs it lacks are dropped from
    ''' offline agents' lists and saved.
    ''' </summary>
    Public Sub Load_Agents()
        Try
            SyncLock AgentsLock
            ' Clear removes the rows without marking them deleted, so the Update below deletes
            ' nothing. Fill reloads the rows as unchanged, so only the migrated rows are sent
            ' back.
            Agent_Table.Clear()
            Agent_DataAdapter.Fill(Agent_Table)
            For Each objAssignment As DataRow In Agent_Table.Rows
                Dim Select1 As String = String.Empty
                Dim Select2 As String = String.Empty
                If Not IsDBNull(objAssignment("LanguageGroupID")) AndAlso CInt(objAssignment("LanguageGroupID")) > 0 Then
                    ' Example: LanguageGroupID 7 turns LanguageGroups into "7", replacing whatever
                    ' list the row held, and LanguageGroupID becomes 0.
                    objAssignment("LanguageGroups") = CStr(objAssignment("LanguageGroupID"))
                    objAssignment("LanguageGroupID") = 0
                End If
                If Not IsDBNull(objAssignment("SkillGroupID")) AndAlso CInt(objAssignment("SkillGroupID")) > 0 Then
                    objAssignment("SkillGroups") = CStr(objAssignment("SkillGroupID"))
                    objAssignment("SkillGroupID") = 0
                End If
            Next
            ' Writes the migrated rows, and AcceptChanges makes the table clean before the agents
            ' are read from it.
            Agent_DataAdapter.Update(Agent_Table)
            Agent_Table.AcceptChanges()
            End SyncLock
            ' Runs after the lock is released; LoadAgentsToDict and LoadAgent take it again
            ' themselves.
            LoadAgentsToDict()
            GlobalElements.RealtimeAgentStatistics.Init(_agents.Values, SkillAdminTasks.Skills.Values, LanguageAdminTasks.Languages.Values, GlobalElements.StatisticsConfiguration)
            ' Compares the number of agents that loaded with the number of table rows; a gap means
            ' LoadAgent rejected some rows.
            GlobalElements.ServerTrace.Info(_agents.Count, " / ", Agent_Table.Rows.Count, " agent table elements read")
        Catch ex As Exception
            GlobalElements.ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the store before taking the lock, then creates one Agent per table row through
    ''' LoadAgent and puts it under its ID. A row LoadAgent cannot load is traced and skipped. An
    ''' exception, such as one from a DBNull ID, ends the loop, leaving only the agents read so far.
    ''' </summary>
    Private Sub LoadAgentsToDict()
        Try
            _agents.Clear()
            SyncLock AgentsLock
                For Each row As DataRow In Agent_Table.Rows
                    Dim agentID As Long = row("ID")
                    Dim loadedAgent = LoadAgent(agentID)
                    If loadedAgent IsNot Nothing Then
                        ' The update delegate returns the same agent, so an ID already present
                        ' ends up with the agent loaded last.
                        _agents.AddOrUpdate(loadedAgent.ID, loadedAgent, Function() loadedAgent)
                    Else
                        GlobalElements.AgentTrace.Info("LoadAgentToDict (", agentID, ") failed")
                    End If
                Next
            End SyncLock
        Catch ex As Exception
            GlobalElements.AgentTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds an Agent from the first table row with this ID, or returns Nothing when none exists.
    ''' Profile columns map onto profile fields with a default per column for DBNull. Then the
    ''' skills and languages are fetched and the effective values computed. From LoadAgentsToDict
    ''' the agent is not yet in the store, so GetLoggedinAgent finds nothing and no licensing is
    ''' applied. After an exception, the partly filled agent is still returned.
    ''' </summary>
    Private Function LoadAgent(ByVal agentID As Long) As Agent
        Dim Result As New Agent
        Try
            SyncLock AgentsLock
                ' The missing-row case leaves through Return Nothing inside the SyncLock, which
                ' releases the lock.
                If Agent_Table.Rows.Count > 0 AndAlso Not Agent_Table.Select("ID = " & agentID).Length = 0 Then
                    Dim row As DataRow = Agent_Table.Select("ID = " & agentID)(0)
                    ' A new Agent may already carry a Profile. Only when it has none is one
                    ' created and initialised, and the fields below overwrite it either way.
                    If Result.Profile Is Nothing Then
                        Result.Profile = New Struct_AgentProfile
                        Result.Profile.Initialize()
                    End If
                    With Result.Profile
                        ' Two default patterns recur below. IsDBNull OrElse CBool makes a NULL
                        ' column True, and Not IsDBNull AndAlso CBool makes it False. Here
                        ' PermitChangeSignallingPOPUp defaults to permitted and
                        ' ShowSignallingPOPUP to off.
                        .PermitChangeSignallingPOPUp = IsDBNull(row("PermitChangeSignallingPOPUp")) OrElse CBool(row("PermitChangeSignallingPOPUp"))
                        .ShowSignallingPOPUP = Not IsDBNull(row("ShowSignallingPOPUP")) AndAlso CBool(row("ShowSignallingPOPUP"))
                        .PermitUnqualifiedTransferToAgent = IsDBNull(row("PermitUnqualifiedTransferToAgent")) OrElse CBool(row("PermitUnqualifiedTransferToAgent"))
                        .PermitUnqualifiedTransferToQueue = IsDBNull(row("PermitUnqualifiedTransferToQueue")) OrElse CBool(row("PermitUnqualifiedTransferToQueue"))
                        .ShowClassifierTopMost = Not IsDBNull(row("ShowClassifierTopMost")) AndAlso CBool(row("ShowClassifierTopMost"))
                        .PermitSizeAndMoveLayoutElements = IsDBNull(row("PermitSizeAndMoveLayoutElements")) OrElse CBool(row("PermitSizeAndMoveLayoutElements"))
                        .PermitStatisticsChartConfiguration = IsDBNull(row("PermitStatisticsChartConfiguration")) OrElse CBool(row("PermitStatisticsChartConfiguration"))
                        .PermitTableAddRemoveColumns = IsDBNull(row("PermitTableAddRemoveColumns")) OrElse CBool(row("PermitTableAddRemoveColumns"))
                        .PermitTableFilters = IsDBNull(row("PermitTableFilters")) OrElse CBool(row("PermitTableFilters"))
                        .PermitTableGrouping = IsDBNull(row("PermitTableGrouping")) OrElse CBool(row("PermitTableGrouping"))
                        .PermitTableMoveColumns = IsDBNull(row("PermitTableMoveColumns")) OrElse CBool(row("PermitTableMoveColumns"))
                        .PermitTableSorting = IsDBNull(row("PermitTableSorting")) OrElse CBool(row("PermitTableSorting"))
                        .MandatoryAudioSignalingConversations = IsDBNull(row("MandatoryAudioSignalingConversations")) OrElse CBool(row("MandatoryAudioSignalingConversations"))
                        .AllowChangeAudioSignalingConversations = IsDBNull(row("AllowChangeAudioSignalingConversations")) OrElse CBool(row("AllowChangeAudioSignalingConversations"))
                        .AudioSignalingConversations = IsDBNull(row("AudioSignalingConversations")) OrElse CBool(row("AudioSignalingConversations"))
                        .AllowChangeOutgoingNumberSuppressState = IsDBNull(row("AllowChangeOutgoingNumberSuppressState")) OrElse CBool(row("AllowChangeOutgoingNumberSuppressState"))
                        .MandatoryOutgoingNumberSuppressState = IsDBNull(row("MandatoryOutgoingNumberSuppressState")) OrElse CBool(row("MandatoryOutgoingNumberSuppressState"))
                        .PermitGraphicalInterface = IsDBNull(row("PermitGraphicalInterface")) OrElse CBool(row("PermitGraphicalInterface"))
                        .PermitSearchModule = IsDBNull(row("PermitSearchModule")) OrElse CBool(row("PermitSearchModule"))
                        .PermitAgentScripting = IsDBNull(row("PermitAgentScripting")) OrElse CBool(row("PermitAgentScripting"))
                        .PermitReportExecution = IsDBNull(row("PermitReportExecution")) OrElse CBool(row("PermitReportExecution"))
                        .PermitReportDesigner = IsDBNull(row("PermitReportDesigner")) OrElse CBool(row("PermitReportDesigner"))
                        .UseIntegratedSofphone = IsDBNull(row("UseIntegratedSofphone")) OrElse CBool(row("UseIntegratedSofphone"))
                        .PermitClassification = IsDBNull(row("PermitClassification")) OrElse CBool(row("PermitClassification"))
                        .PermitManualConversations = IsDBNull(row("PermitManualConversations")) OrElse CBool(row("PermitManualConversations"))
                        If Not IsDBNull(row("SkillVisibility")) Then
                            ' Stored blobs are deserialized with the same types SaveAgentProfile
                            ' serializes them with. A changed dictionary type on either side
                            ' breaks reading existing rows.
                            .SkillVisibility = ProtoBufSerializer.Deserialize(Of Dictionary(Of Integer, Boolean))(CType(row("SkillVisibility"), Byte()))
                        Else
                            ' Without stored visibility, every currently known skill is made
                            ' visible, added to the dictionary the profile already holds.
                            For Each skill In SkillAdminTasks.Skills.Values
                                .SkillVisibility.Add(skill.ID, True)
                            Next
                        End If
                        If Not IsDBNull(row("SkillQualificationChangePermissions")) Then
                            .SkillQualificationChangePermissions = ProtoBufSerializer.Deserialize(Of Dictionary(Of SkillQualificationType, Permission))(CType(row("SkillQualificationChangePermissions"), Byte()))
                        Else
                            ' These defaults include Undefined as a key, whereas the merges in
                            ' CalculateEffectiveProfile skip it. Change permission defaults to
                            ' None and both visibilities to True.
                            .SkillQualificationChangePermissions = New Dictionary(Of SkillQualificationType, Permission)
                            For Each skillQualifiationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                                .SkillQualificationChangePermissions.Add(skillQualifiationType, Permission.None)
                            Next
                        End If
                        If Not IsDBNull(row("SkillQualificationPrivateVisibility")) Then
                            .PrivateConversationsVisibility = ProtoBufSerializer.Deserialize(Of Dictionary(Of SkillQualificationType, Boolean))(CType(row("SkillQualificationPrivateVisibility"), Byte()))
                        Else
                            .PrivateConversationsVisibility = New Dictionary(Of SkillQualificationType, Boolean)
                            For Each skillQualifiationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                                .PrivateConversationsVisibility.Add(skillQualifiationType, True)
                            Next
                        End If
                        If Not IsDBNull(row("SkillQualificationQualifiedVisibility")) Then
                            .QualifiedConversationsVisibility = ProtoBufSerializer.Deserialize(Of Dictionary(Of SkillQualificationType, Boolean))(CType(row("SkillQualificationQualifiedVisibility"), Byte()))
                        Else
                            .QualifiedConversationsVisibility = New Dictionary(Of SkillQualificationType, Boolean)
                            For Each skillQualifiationType As SkillQualificationType In [Enum].GetValues(GetType(SkillQualificationType))
                                .QualifiedConversationsVisibility.Add(skillQualifiationType, True)
                            Next
                        End If
                        If Not IsDBNull(row("StatisticsVisibility")) Then
                            .ConversationStatisticsVisibility = ProtoBufSerializer.Deserialize(Of Dictionary(Of SeriesType, Boolean))(CType(row("StatisticsVisibility"), Byte()))
                        Else
                            .ConversationStatisticsVisibility = New Dictionary(Of SeriesType, Boolean)
                            For Each skillLanguageType As SeriesType In [Enum].GetValues(GetType(SeriesType))
                                .ConversationStatisticsVisibility.Add(skillLanguageType, True)
                            Next
                        End If
                        .IsSupervisor = Not IsDBNull(row("IsSuperVisor")) AndAlso CBool(row("IsSuperVisor"))
                        If Not IsDBNull(row("ChannelAvailability")) Then
                            .ChannelAvailability = ProtoBufSerializer.Deserialize(Of ChannelAvailabilityConfiguration)(CType(row("ChannelAvailability"), Byte()))
                        Else
                            ' Defaults to one channel in total and one each for web chat, e-mail
                            ' and fax. The values are set on the ChannelAvailability object the
                            ' profile already holds.
                            With .ChannelAvailability
                                .MaxTotalChannels = 1
                                .MaxChannels(ChannelType.WebChat) = 1
                                .MaxChannels(ChannelType.EMail) = 1
                                .MaxChannels(ChannelType.Fax) = 1
                            End With
                        End If
                        .PermitResetLayout = Not IsDBNull(row("PermitResetLayout")) AndAlso CBool(row("PermitResetLayout"))
                        .PermitLayoutModule = Not IsDBNull(row("PermitLayoutModule")) AndAlso CBool(row("PermitLayoutModule"))
                        .PermitAttachedDataChange = IsDBNull(row("PermitAttachedDataChange")) OrElse CBool(row("PermitAttachedDataChange"))
                        .FindConversationsOfAllAgents = IsDBNull(row("FindConversationsOfAllAgents")) OrElse CBool(row("FindConversationsOfAllAgents"))
                        .AllowChangeHighlightAndDialImmediately = IsDBNull(row("AllowChangeHighlightAndDialImmediately")) OrElse CBool(row("AllowChangeHighlightAndDialImmediately"))
                        .MandatoryHighlightAndDialImmediately = IsDBNull(row("MandatoryHighlightAndDialImmediately")) OrElse CBool(row("MandatoryHighlightAndDialImmediately"))
                        .WarnOnRichPresenceState = Not IsDBNull(row("WarnOnRichPresenceState")) AndAlso CBool(row("WarnOnRichPresenceState"))
                        .IsEMailSupervised = Not IsDBNull(row("IsEMailSupervised")) AndAlso CBool(row("IsEMailSupervised"))
                        .WarnOnRichPresenceState = Not IsDBNull(row("WarnOnRichPresenceState")) AndAlso CBool(row("WarnOnRichPresenceState"))
                        .BreakOnScreenSave = IsDBNull(row("BreakOnScreenSave")) OrElse CBool(row("BreakOnScreenSave"))
                        .BreakOnSessionLock = IsDBNull(row("BreakOnSessionLock")) OrElse CBool(row("BreakOnSessionLock"))
                        ' AllowCallRecording reads the column AllowQualifiedCallRecording. Several
                        ' later fields also read columns with other names, such as AllowBrowsing,
                        ' AutoCallPick, OverruleAfterWork and SeeOtherAgents. SaveAgentProfile
                        ' writes back to the same columns.
                        .AllowCallRecording = IsDBNull(row("AllowQualifiedCallRecording")) OrElse CBool(row("AllowQualifiedCallRecording"))
                        If Not IsDBNull(row("QualifiedContactMatrix")) Then
                            .QualifiedContactMatrix = ProtoBufSerializer.Deserialize(Of Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry))(CType(row("QualifiedContactMatrix"), Byte()))
                        Else
                            .QualifiedContactMatrix = New Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry)
                        End If
                        ' A NULL StartPage becomes an empty string, which
                        ' CalculateEffectiveProfile treats as unset.
                        .StartPage = If(IsDBNull(row("StartPage")), "", CStr(row("StartPage")))
                        .UsePBXRichPresenceOnActivity = Not IsDBNull(row("UsePBXRichPresenceOnActivity")) AndAlso CBool(row("UsePBXRichPresenceOnActivity"))
                        .UsePBXRichPresenceOnWrapup = Not IsDBNull(row("UsePBXRichPresenceOnWrapup")) AndAlso CBool(row("UsePBXRichPresenceOnWrapup"))
                        .AllowQuickAgentTransfer = IsDBNull(row("AllowQuickAgentTransfer")) OrElse CBool(row("AllowQuickAgentTransfer"))
                        .AllowQuickACDTransfer = IsDBNull(row("AllowQuickACDTransfer")) OrElse CBool(row("AllowQuickACDTransfer"))
                        .AllowCultureChange = IsDBNull(row("AllowCultureChange")) OrElse CBool(row("AllowCultureChange"))
                        .AllowHotKeyChange = IsDBNull(row("AllowHotKeyChange")) OrElse CBool(row("AllowHotKeyChange"))
                        .AllowWebBrowsing = IsDBNull(row("AllowBrowsing")) OrElse CBool(row("AllowBrowsing"))
                        .AllowQuickPick = IsDBNull(row("AllowQuickPick")) OrElse CBool(row("AllowQuickPick"))
                        ' ForceFeed comes from AutoCallPick and defaults to off. The right to
                        ' change it comes from ChangeAutoCallPick and defaults to on.
                        .ForceFeed = Not IsDBNull(row("AutoCallPick")) AndAlso CBool(row("AutoCallPick"))
                        .AllowChangeForceFeed = IsDBNull(row("ChangeAutoCallPick")) OrElse CBool(row("ChangeAutoCallPick"))
                        ' Text defaults: culture "en" and theme "Whiteprint". The next lines
                        ' default the hot key modifier to Alt and the hot key table to empty.
                        .Culture = If(IsDBNull(row("Culture")), "en", CStr(row("Culture")))
                        .HotKeys.HotkeysActive = IsDBNull(row("HotKeysOn")) OrElse CBool(row("HotKeysOn"))
                        .HotKeys.ModifierKey = If(IsDBNull(row("HotKeysModifierKey")), MODKEY.MOD_ALT, CInt(row("HotKeysModifierKey")))
                        .HotKeys.ConfiguredHotKeys = If(IsDBNull(row("Hotkeys")), New Dictionary(Of AvailableHotKeys, Integer), ProtoBufSerializer.Deserialize(Of Dictionary(Of AvailableHotKeys, Integer))(CType(row("Hotkeys"), Byte())))
                        .ShowConversationAttachedData = IsDBNull(row("ShowCallerData")) OrElse CBool(row("ShowCallerData"))
                        .IgnoreWrapupConstraints = Not IsDBNull(row("OverruleAfterWork")) AndAlso CBool(row("OverruleAfterWork"))
                        .IgnoreActivityConstraints = Not IsDBNull(row("OverrulePause")) AndAlso CBool(row("OverrulePause"))
                        .AllowInternalChat = IsDBNull(row("AllowChat")) OrElse CBool(row("AllowChat"))
                        ' The stored integer is cast straight to Permission; NULL means
                        ' Permission.Full.
                        .LanguageChangePermission = If(IsDBNull(row("LanguageChangePermission")), Permission.Full, CType(row("LanguageChangePermission"), Permission))
                        .AgentTimeUsageStatisticsVisibility = IsDBNull(row("AgentTimeUsageStatisticsVisibility")) OrElse CBool(row("AgentTimeUsageStatisticsVisibility"))
                        .ShowPresenceInformation = IsDBNull(row("SeeOtherAgents")) OrElse CBool(row("SeeOtherAgents"))
                        .TrayNotifyOn = IsDBNull(row("TrayNotifyOn")) OrElse CBool(row("TrayNotifyOn"))
                        .AllowChangeTrayNotify = IsDBNull(row("AllowChangeTrayNotify")) OrElse CBool(row("AllowChangeTrayNotify"))
                        .TrayNotifyOn = IsDBNull(row("TrayNotifyOn")) OrElse CBool(row("TrayNotifyOn"))
                        .AllowChangeColorscheme = IsDBNull(row("AllowChangeColorscheme")) OrElse CBool(row("AllowChangeColorscheme"))
                        .Theme = If(IsDBNull(row("Theme")), "Whiteprint", CStr(row("Theme")))
                        ' URLFilters is stored as one string and turned into a list by
                        ' RegExParser.CreateRegularExpressionList. SaveAgentProfile calls the same
                        ' name on the list to build the column value.
                        .URLFilters = If(IsDBNull(row("URLFilters")), New List(Of String), RegExParser.CreateRegularExpressionList(CStr(row("URLFilters"))))
                        .UseAway = IsDBNull(row("UseAway")) OrElse CBool(row("UseAway"))
                        .UseDoNotDisturb = IsDBNull(row("UseDoNotDisturb")) OrElse CBool(row("UseDoNotDisturb"))
                        .UseForwardDefault = Not IsDBNull(row("UseForwardDefault")) AndAlso CBool(row("UseForwardDefault"))
                        .UseForwardOnBusy = Not IsDBNull(row("UseForwardOnBusy")) AndAlso CBool(row("UseForwardOnBusy"))
                        .UseForwardOnNoAnswer = Not IsDBNull(row("UseForwardOnNoAnswer")) AndAlso CBool(row("UseForwardOnNoAnswer"))
                    End With
                    With Result
                        ' Agent-level fields follow. The layout numbers and BlendingSchemeID
                        ' default to -1, ID to 0, and Active to True.
                        .SuppressOutgoingNumber = Not IsDBNull(row("SuppressOutgoingNumber")) AndAlso CBool(row("SuppressOutgoingNumber"))
                        .HighlightAndDialImmediately = IsDBNull(row("HighlightAndDialImmediately")) OrElse CBool(row("HighlightAndDialImmediately"))
                        .AnswerAgentRequests = Not IsDBNull(row("AnswerAgentRequests")) AndAlso CBool(row("AnswerAgentRequests"))
                        .PBX = If(IsDBNull(row("PBX")), "", CStr(row("PBX")))
                        .PBXStandby = If(IsDBNull(row("PBXStandby")), "", CStr(row("PBXStandby")))
                        .BringToFront = Not IsDBNull(row("BringToFront")) AndAlso CBool(row("BringToFront"))
                        ' The three group lists keep their comma-separated form and are parsed
                        ' only by the CalculateEffective methods.
                        .ProfileGroups = If(IsDBNull(row("ProfileGroups")), "", CStr(row("ProfileGroups")))
                        .SkillGroups = If(IsDBNull(row("SkillGroups")), "", CStr(row("SkillGroups")))
                        .LanguageGroups = If(IsDBNull(row("LanguageGroups")), "", CStr(row("LanguageGroups")))
                        .Active = IsDBNull(row("Active")) OrElse CBool(row("Active"))
                        .BlendingSchemeID = If(IsDBNull(row("BlendingSchemeID")), -1, CInt(row("BlendingSchemeID")))
                        .ID = If(IsDBNull(row("ID")), 0, CLng(row("ID")))
                        If Not IsDBNull(row("InternalNumbers")) Then
                            Dim Index As Integer = 0
                            ' Splits on commas, skips empty parts and grows the array one slot per
                            ' number with ReDim Preserve. Example: "201,,202" yields
                            ' {"201","202"}. An empty column allocates nothing and leaves
                            ' InternalNumbers as the new Agent had it.
                            For Each Number In Split(CStr(row("InternalNumbers")), ",")
                                Try
                                    If Not String.IsNullOrEmpty(Number) Then
                                        ReDim Preserve .InternalNumbers(Index)
                                        .InternalNumbers(Index) = Number
                                        Index += 1
                                    End If
                                Catch exx As Exception
                                    If TraceSwitches.AgentTraceSwitch.TraceError Then
                                        If TraceSwitches.AgentTraceSwitch.TraceError Then GlobalElements.AgentTrace.[Error](exx)
                                    End If
                                End Try
                            Next
                        End If
                        .LastHeight = If(IsDBNull(row("LastHeight")), -1, CInt(row("LastHeight")))
                        .LastLocationX = If(IsDBNull(row("LastLocationX")), -1, CInt(row("LastLocationX")))
                        .LastLocationY = If(IsDBNull(row("LastLocationY")), -1, CInt(row("LastLocationY")))
                        .LastSkin = If(IsDBNull(row("LastSkin")), "Whiteprint", CStr(row("LastSkin")))
                        If Not IsDBNull(row("LastState")) Then
                            Dim strValue As String = CStr(row("LastState"))
                            ' Matching is case-insensitive and by substring, with True tested
                            ' first. Text containing neither word, and DBNull, gives UseDefault.
                            If strValue.ToUpper.Contains("True".ToUpper) Then
                                .LastState = Microsoft.VisualBasic.TriState.[True]
                            ElseIf strValue.ToUpper.Contains("False".ToUpper) Then
                                .LastState = Microsoft.VisualBasic.TriState.[False]
                            Else
                                .LastState = Microsoft.VisualBasic.TriState.UseDefault
                            End If
                        Else
                            .LastState = Microsoft.VisualBasic.TriState.UseDefault
                        End If
                        .LastWidth = If(IsDBNull(row("LastWidth")), -1, CInt(row("LastWidth")))
                        .LastBrowserPage = If(IsDBNull(row("LastBrowserPage")), "", CStr(row("LastBrowserPage")))
                        .Name = If(IsDBNull(row("Name")), String.Empty, CStr(row("Name")))
                        If Not IsDBNull(row("PublicNumbers")) Then
                            Dim Index As Integer = 0
                            ' Public numbers are parsed exactly like internal numbers.
                            For Each Number In Split(CStr(row("PublicNumbers")), ",")
                                Try
                                    If Not String.IsNullOrEmpty(Number) Then
                                        ReDim Preserve .PublicNumbers(Index)
                                        .PublicNumbers(Index) = Number
                                        Index += 1
                                    End If
                                Catch exx As Exception
                                    If TraceSwitches.AgentTraceSwitch.TraceError Then
                                        If TraceSwitches.AgentTraceSwitch.TraceError Then GlobalElements.AgentTrace.[Error](exx)
                                    End If
                                End Try
                            Next
                        End If
                        ' Skills and Languages must be set before the calculations, which fall
                        ' back to them when no group contributes. The profile calculation reads
                        ' ProfileGroups and Profile set above.
                        .Skills = SkillAdminTasks.getSkillDictionary(.ID)
                        .Languages = LanguageAdminTasks.getLanguages(.ID)
                        .EffectiveSkills = AgentAdminTasks.CalculateEffectiveSkills(Result)
                        .EffectiveLanguages = AgentAdminTasks.CalculateEffectiveLanguages(Result)
                        .EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(Result)

                        ' Layout blobs stay Nothing when their column is NULL; the three menu
                        ' flags default to visible.
                        .ControlLayouts = New Struct_AgentControlLayouts With {
                        .ConversationGridLayout = If(IsDBNull(row("PhonecallsView")), Nothing, CType(row("PhonecallsView"), Byte())),
                        .AgentGridLayout = If(IsDBNull(row("AgentsView")), Nothing, CType(row("AgentsView"), Byte())),
                        .ConversationAttachedDataGridLayout = If(IsDBNull(row("CallerDataView")), Nothing, CType(row("CallerDataView"), Byte())),
                        .AlarmGridLayout = If(IsDBNull(row("AlarmsView")), Nothing, CType(row("AlarmsView"), Byte())),
                        .ChartLayout = If(IsDBNull(row("ChartLayout")), Nothing, CType(row("ChartLayout"), Byte())),
                        .ControlsLayout = If(IsDBNull(row("ControlsLayout")), Nothing, CType(row("ControlsLayout"), Byte())),
                        .ChartMenuVisible = IsDBNull(row("ChartMenuVisible")) OrElse CBool(row("ChartMenuVisible")),
                        .EMailMenuVisible = IsDBNull(row("EMailMenuVisible")) OrElse CBool(row("EMailMenuVisible")),
                        .WebChatMenuVisible = IsDBNull(row("WebChatMenuVisible")) OrElse CBool(row("WebChatMenuVisible")),
                        .LanguageSetControlLayout = If(IsDBNull(row("LanguageSetControlLayout")), Nothing, CType(row("LanguageSetControlLayout"), Byte())),
                        .SkillSetControlLayout = If(IsDBNull(row("SkillSetControlLayout")), Nothing, CType(row("SkillSetControlLayout"), Byte()))
                    }
                        ' A blob that fails to deserialize is not fatal. A warning asks for the
                        ' greeting files to be reloaded, and the agent loads without them.
                        If Not IsDBNull(row("InboundGreetingAudioFiles")) Then
                            Try
                                .GreetingAudioFiles = ProtoBufSerializer.Deserialize(Of List(Of AudioFile))(CType(row("InboundGreetingAudioFiles"), Byte()))
                            Catch ex As Exception
                                GlobalElements.ServerTrace.Warning("Please reload Greeting files For Agent ", Result)
                                .GreetingAudioFiles = Nothing
                            End Try
                        Else
                            .GreetingAudioFiles = Nothing
                        End If
                    End With
                Else
                    Return Nothing
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.[Error](ex)
        End Try
        Return Result
    End Function

    ''' <summary>
    ''' Reads the greeting files straight from the cached table row, without taking AgentsLock. An
    ''' unknown ID, a NULL column or a blob that fails to deserialize all return Nothing, the last
    ''' after logging the error.
    ''' </summary>
    Public Function GetAudioFiles(ByVal AgentID As Long) As List(Of AudioFile)
        If Agent_Table.Rows.Count > 0 Then
            If Not Agent_Table.Select("ID = " & AgentID).Length = 0 Then
                Dim row As DataRow = Agent_Table.Select("ID = " & AgentID)(0)
                If Not IsDBNull(row("InboundGreetingAudioFiles")) Then
                    Try
                        Return ProtoBufSerializer.Deserialize(Of List(Of AudioFile))(CType(row("InboundGreetingAudioFiles"), Byte()))
                    Catch ex As Exception
                        GlobalElements.ServerTrace.[Error](ex)
                    End Try
                Else
                    Return Nothing
                End If
            Else
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Replaces an agent's greeting audio files in memory and in its row, then informs the
    ''' logged-in agent and the admin clients. Incoming files without audio data inherit the bytes
    ''' of the stored file with the same skill and language ID, so a list can be resent without its
    ''' audio payloads. Nothing happens unless the agent has both a table row and a store entry.
    ''' Failures are reported as admin SQL failures.
    ''' </summary>
    Public Sub SaveAudioFiles(ByVal AgentID As Long, ByVal AudioFiles As List(Of AudioFile))
        Try
            SyncLock AgentsLock
                If Not Agent_Table.Select("ID = " & AgentID).Length = 0 Then
                    If _agents.ContainsKey(AgentID) Then
                        Dim audioFilesToSend As New List(Of AudioFile)
                        ' The logged-in agent's current files are copied into audioFilesToSend
                        ' before the list is replaced below. That earlier set is what
                        ' GetRequiredGreetingFiles receives afterwards.
                        If GetLoggedInAgentIDs().Contains(AgentID) Then
                            If GetLoggedinAgent(AgentID).GreetingAudioFiles IsNot Nothing Then
                                For Each AF As AudioFile In GetLoggedinAgent(AgentID).GreetingAudioFiles
                                    audioFilesToSend.Add(AF)
                                Next
                            End If
                        End If
                        For Each AF As AudioFile In AudioFiles
                            If AF.AudioData Is Nothing OrElse AF.AudioData.Length = 0 Then
                                ' Example: an incoming file for skill 2 and language 1 with empty
                                ' AudioData takes the bytes of the stored file for skill 2 and
                                ' language 1. With no such stored file it stays empty.
                                Dim savedAF = (From SA As AudioFile In GetAgent(AgentID).GreetingAudioFiles Where SA.Skill.ID = AF.Skill.ID AndAlso SA.Language.ID = AF.Language.ID).FirstOrDefault
                                If savedAF IsNot Nothing Then
                                    AF.AudioData = savedAF.AudioData
                                End If
                            End If
                        Next
                        ' The merged list replaces the stored one before serialization, so the row
                        ' receives the audio data filled in above.
                        GetAgent(AgentID).GreetingAudioFiles = AudioFiles
                        Dim row As DataRow = Agent_Table.Select("ID = " & AgentID)(0)
                        row("InboundGreetingAudioFiles") = ProtoBufSerializer.Serialize(Of List(Of AudioFile))(GetAgent(AgentID).GreetingAudioFiles)
                        Agent_DataAdapter.Update(Agent_Table)
                        Agent_Table.AcceptChanges()
                        ' Only a logged-in agent is sent its required greeting files.
                        If GetLoggedInAgentIDs().Contains(AgentID) Then
                            GetLoggedinAgent(AgentID).SendMessage(GetLoggedinAgent(AgentID).GetRequiredGreetingFiles(audioFilesToSend))
                        End If
                        ' Admin clients receive clones without audio data, together with the agent
                        ' ID.
                        Dim AFWithoutAudioData As New List(Of AudioFile)
                        For Each AF As AudioFile In AudioFiles
                            AFWithoutAudioData.Add(AF.CloneWithoutAudioData)
                        Next
                        SendMessagesToAll.Admin_SendAll(New MSG_Agent_GreetingFiles() With {.ID = AgentID, .InboundGreetingAudioFiles = AFWithoutAudioData})
                    End If
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the LanguageGroups column, then copies the list to the stored agent. Unless that
    ''' agent has manual effective languages, they are recalculated and distributed through
    ''' UpdateEffectiveLanguages. An ID without a table row changes nothing. A row without a store
    ''' entry is saved, and the missing entry is logged as an error.
    ''' </summary>
    Public Sub SaveAgentLanguageGroups(ByVal AgentWithUpdatedLanguageGroups As Struct_Agent)
        Try
            SyncLock AgentsLock
                If Not Agent_Table.Select("ID = " & AgentWithUpdatedLanguageGroups.ID).Length = 0 Then
                    Dim row As DataRow = Agent_Table.Select("ID = " & AgentWithUpdatedLanguageGroups.ID)(0)
                    With AgentWithUpdatedLanguageGroups
                        row("LanguageGroups") = .LanguageGroups
                    End With
                    Agent_DataAdapter.Update(Agent_Table)
                    Agent_Table.AcceptChanges()
                    Dim existingAgent As Struct_Agent = GetAgent(AgentWithUpdatedLanguageGroups.ID)
                    If existingAgent IsNot Nothing Then
                        existingAgent.LanguageGroups = AgentWithUpdatedLanguageGroups.LanguageGroups
                        If Not existingAgent.HasManualEffectiveLanguages Then AgentAdminTasks.UpdateEffectiveLanguages(existingAgent, CalculateEffectiveLanguages(existingAgent))
                        GlobalElements.AdminTrace.Verbose("Agent ", existingAgent, " (", existingAgent.ID, ") LanguageGroups: ", existingAgent.LanguageGroups)
                    Else
                        GlobalElements.AdminTrace.Error("Agent ", AgentWithUpdatedLanguageGroups, " (", AgentWithUpdatedLanguageGroups.ID, ") not found. Can't update LanguageGroups.")
                    End If
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as SaveAgentLanguageGroups for SkillGroups, guarded by
    ''' HasManualEffectiveSkills.
    ''' </summary>
    Public Sub SaveAgentSkillGroups(ByVal AgentWithUpdatedSkillGroups As Struct_Agent)
        Try
            SyncLock AgentsLock
                If Not Agent_Table.Select("ID = " & AgentWithUpdatedSkillGroups.ID).Length = 0 Then
                    Dim row As DataRow = Agent_Table.Select("ID = " & AgentWithUpdatedSkillGroups.ID)(0)
                    With AgentWithUpdatedSkillGroups
                        row("SkillGroups") = .SkillGroups
                    End With
                    Agent_DataAdapter.Update(Agent_Table)
                    Agent_Table.AcceptChanges()
                    Dim existingAgent As Struct_Agent = GetAgent(AgentWithUpdatedSkillGroups.ID)
                    If existingAgent IsNot Nothing Then
                        existingAgent.SkillGroups = AgentWithUpdatedSkillGroups.SkillGroups
                        If Not existingAgent.HasManualEffectiveSkills Then AgentAdminTasks.UpdateEffectiveSkills(existingAgent, CalculateEffectiveSkills(existingAgent))
                        GlobalElements.AdminTrace.Verbose("Agent ", existingAgent, " (", existingAgent.ID, ") SkillGroups: ", existingAgent.SkillGroups)
                    Else
                        GlobalElements.AdminTrace.Error("Agent ", AgentWithUpdatedSkillGroups, " (", AgentWithUpdatedSkillGroups.ID, ") not found. Can't update SkillGroups.")
                    End If
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the ProfileGroups column and recalculates the stored agent's effective profile. The
    ''' agent is sent to itself when logged in, and to admin and wallboard clients. There is no
    ''' manual-override check here, unlike the skill and language variants. The Return for a missing
    ''' store entry leaves the SyncLock and releases the lock.
    ''' </summary>
    Public Sub SaveAgentProfileGroups(ByVal AgentWithUpdatedProfileGroups As Struct_Agent)
        Try
            GlobalElements.ServerTrace.Info("SaveAgentProfileGroups ", AgentWithUpdatedProfileGroups)
            SyncLock AgentsLock
                If Not Agent_Table.Select("ID = " & AgentWithUpdatedProfileGroups.ID).Length = 0 Then
                    Dim row As DataRow = Agent_Table.Select("ID = " & AgentWithUpdatedProfileGroups.ID)(0)
                    With AgentWithUpdatedProfileGroups
                        row("ProfileGroups") = .ProfileGroups
                    End With
                    Agent_DataAdapter.Update(Agent_Table)
                    Agent_Table.AcceptChanges()
                    Dim existingAgent As Agent = GetAgent(AgentWithUpdatedProfileGroups.ID)
                    If existingAgent Is Nothing Then
                        GlobalElements.AdminTrace.Error("Agent ", AgentWithUpdatedProfileGroups, " (", AgentWithUpdatedProfileGroups.ID, ") not found. Can't update ProfileGroups.")
                        Return
                    End If
                    existingAgent.ProfileGroups = AgentWithUpdatedProfileGroups.ProfileGroups
                    ' The profile is recalculated from the stored agent once its ProfileGroups has
                    ' been replaced.
                    existingAgent.EffectiveAgentProfile = CalculateEffectiveProfile(existingAgent)
                    Dim SendMessage = New MSG_Agent With {.Agent = existingAgent}
                    If existingAgent.Login Then existingAgent.SendMessage(SendMessage)
                    SendMessagesToAll.Admin_SendAll(SendMessage)
                    SendMessagesToAll.Wallboard_SendAll(SendMessage)
                    GlobalElements.AdminTrace.Verbose("Agent ", existingAgent, " ProfileGroups: ", existingAgent.ProfileGroups)
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Makes the store match agentDict. Each entry is added or updated with localOnly True, so no
    ''' per-agent replication is sent. Each stored agent whose ID is absent is deleted, also
    ''' locally. Unless localOnly, the peer then receives the whole dictionary in one
    ''' MSG_Save_AgentDict. A Nothing agentDict changes no agent, yet the replication and statistics
    ''' steps still run.
    ''' </summary>
    Public Sub SaveAgents(ByVal agentDict As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        Try
            If agentDict IsNot Nothing Then
                For Each agentData As Struct_Agent In agentDict.Values
                    AddOrUpdateAgent(agentData, False, True)
                Next
                'Delete Agents not anymore in dict
                For Each existingAgent As Agent In _agents.Values
                    ' An agent is kept only when its ID is a key of agentDict.
                    If Not agentDict.ContainsKey(existingAgent.ID) Then
                        Delete_Agent(existingAgent, True)
                    End If
                Next
            End If
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                Dim Message As New MSG_Save_AgentDict()
                Message.Agents = agentDict
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(Message)
            End If
            ' Statistics are rebuilt once, after all additions and deletions.
            GlobalElements.RealtimeAgentStatistics.Init(_agents.Values, SkillAdminTasks.Skills.Values, LanguageAdminTasks.Languages.Values, GlobalElements.StatisticsConfiguration)
        Catch ex As Exception
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies an agent's configuration. An existing Agent is updated in place in layout,
    ''' configuration and base data. Otherwise a new Agent is created from agentData and added, and
    ''' realtime statistics are re-initialised. The row is then written and the effective profile
    ''' recalculated. A logged-in agent gets the agent list and a reports message. The change is
    ''' replicated unless localOnly and always sent to wallboards.
    ''' </summary>
    Public Sub AddOrUpdateAgent(ByVal agentData As Struct_Agent, ByVal forceSkillLanguageChange As Boolean, ByVal localOnly As Boolean)
        Try
            SyncLock AgentsLock
                Dim currentAgent As Agent = Nothing
                ' The whole update runs under AgentsLock; nested calls that take it again on this
                ' thread do not block.
                If _agents.TryGetValue(agentData.ID, currentAgent) Then
                    currentAgent.UpdateLayout(agentData)
                    currentAgent.UpdateConfiguration(agentData)
                    currentAgent.UpdateBaseData(agentData)
                Else
                    currentAgent = New Agent(agentData)
                    _agents.TryAdd(currentAgent.ID, currentAgent)
                    GlobalElements.RealtimeAgentStatistics.Init(_agents.Values, SkillAdminTasks.Skills.Values, LanguageAdminTasks.Languages.Values, GlobalElements.StatisticsConfiguration)
                End If
                ' The row is written before the profile calculation, which may call this method
                ' again for an offline agent whose pruned ProfileGroups list differs.
                WriteAgentToDatabase(currentAgent)
                currentAgent.EffectiveAgentProfile = AgentAdminTasks.CalculateEffectiveProfile(currentAgent)
                ' forceSkillLanguageChange puts the agent's own Skills and Languages straight into
                ' the effective sets, bypassing group merging. The other path only saves them as
                ' qualifications through SkillAdminTasks and LanguageAdminTasks, passing localOnly
                ' on.
                If forceSkillLanguageChange Then
                    AgentAdminTasks.UpdateEffectiveSkills(currentAgent, currentAgent.Skills)
                    AgentAdminTasks.UpdateEffectiveLanguages(currentAgent, currentAgent.Languages)
                Else
                    'skillQualification
                    SkillAdminTasks.SetSkillQualifications(currentAgent.ID, currentAgent.Skills, localOnly)
                    'LanguageQualification
                    LanguageAdminTasks.SetLanguageQualifications(currentAgent.ID, currentAgent.Languages, localOnly)
                End If
                If currentAgent.Login Then
                    Dim msgAgents As MSG_Agents
                    ' Supervisors get the logged-in agents only, through GetAllAgentDict. Everyone
                    ' else gets GetAgentDict, which includes offline agents.
                    If currentAgent.EffectiveAgentProfile.IsSupervisor Then
                        msgAgents = New MSG_Agents() With {.Agents = GetAllAgentDict(currentAgent)}
                    Else
                        msgAgents = New MSG_Agents() With {.Agents = GetAgentDict()}
                    End If
                    currentAgent.SendMessage(msgAgents)
                    ' The reports message is sent with Reports set to Nothing.
                    Dim msgReports = New MSG_CrystalReports With {.Reports = Nothing}
                    currentAgent.SendMessage(msgReports)
                End If
                If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                    GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New MSG_Save_Agent() With {.Agent = currentAgent})
                End If
                ' Wallboards get the saved agent whether or not replication ran.
                Dim msg = New MSG_Save_Agent() With {.Agent = currentAgent}
                SendMessagesToAll.Wallboard_SendAll(msg)
            End SyncLock
        Catch ex As Exception
            ' After a failure the admin clients are told, and conversation distribution is run.
            ' That distribution call happens only on this failure path.
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.AdminTrace.Error(ex)
            InboundConversationDistribution.DistributeConversations()
        End Try
    End Sub

    ''' <summary>
    ''' Copies an Agent's base fields into its table row, creating the row when the ID is new, and
    ''' pushes the change with Update. RowExists holds True exactly when no row with this ID was
    ''' found. Called under AgentsLock from AddOrUpdateAgent.
    ''' </summary>
    Private Sub WriteAgentToDatabase(ByVal agent As Agent)
        Dim RowExists As Boolean = Agent_Table.Select("ID = " & agent.ID).Length = 0
        Dim row As DataRow
        If RowExists Then
            row = Agent_Table.NewRow()
        Else
            row = Agent_Table.Select("ID = " & agent.ID)(0)
        End If
        ' For an existing row, this writes and saves the profile columns now. For a new row, the
        ' select inside SaveAgentProfile cannot find it yet, so nothing is written. That is why
        ' the call is repeated after Rows.Add.
        SaveAgentProfile(agent.ID, agent.Profile)
        With agent
            row("HighlightAndDialImmediately") = .HighlightAndDialImmediately
            row("AnswerAgentRequests") = .AnswerAgentRequests
            row("PBX") = .PBX
            row("PBXStandby") = .PBXStandby
            row("BringToFront") = .BringToFront
            row("ProfileGroups") = .ProfileGroups
            row("LanguageGroups") = .LanguageGroups
            row("SkillGroups") = .SkillGroups
            row("Active") = .Active
            row("BlendingSchemeID") = .BlendingSchemeID
            row("Extension") = .Extension
            row("ID") = .ID
            row("LastHeight") = .LastHeight
            row("LastLocationX") = .LastLocationX
            row("LastLocationY") = .LastLocationY
            row("LastSkin") = .LastSkin
            row("LastState") = .LastState
            row("LastWidth") = .LastWidth
            row("SuppressOutgoingNumber") = .SuppressOutgoingNumber
            ' Numbers are joined with commas, the format LoadAgent splits, and Nothing becomes an
            ' empty string.
            row("InternalNumbers") = AgentAdminTasks.GetCommaSeperatedString(.InternalNumbers)
            row("LastHeight") = .LastHeight
            row("LastLocationX") = .LastLocationX
            row("LastLocationY") = .LastLocationY
            row("LastSkin") = .LastSkin
            row("LastState") = .LastState
            row("LastWidth") = .LastWidth
            row("Name") = .Name
            row("PublicNumbers") = AgentAdminTasks.GetCommaSeperatedString(.PublicNumbers)
        End With
        ' A new row joins the table only once its base columns are set. SaveAgentProfile then
        ' fills the profile columns, and its own Update inserts the row. For an existing row, the
        ' Update below sends the base columns changed after the first SaveAgentProfile call.
        If RowExists Then Agent_Table.Rows.Add(row)
        If RowExists Then SaveAgentProfile(agent.ID, agent.Profile)
        Agent_DataAdapter.Update(Agent_Table)
        Agent_Table.AcceptChanges()
    End Sub

    ''' <summary>
    ''' Nothing becomes String.Empty; otherwise the values are joined with commas, empty entries
    ''' included.
    ''' </summary>
    Private Function GetCommaSeperatedString(stringEnumerable As IEnumerable(Of String)) As String
        If stringEnumerable Is Nothing Then Return String.Empty
        Return String.Join(",", stringEnumerable)
    End Function

    ''' <summary>
    ''' Writes every field of a profile into the agent's row. Flags and strings go in directly;
    ''' dictionaries, channel availability and the hot key table go in as serialized blobs; URL
    ''' filters become one string. It saves whatever profile it is given, and AddOrUpdateAgent
    ''' passes the agent's own Profile, not the effective one. An ID without a row writes nothing,
    ''' and failures are reported as admin SQL failures.
    ''' </summary>
    Public Sub SaveAgentProfile(ByVal AgentID As Long, ByVal AgentProfile As Struct_AgentProfile)
        Try
            SyncLock AgentsLock
                Dim row = Agent_Table.Select("ID = " & AgentID).FirstOrDefault
                If row IsNot Nothing Then
                    With AgentProfile
                        row("PermitChangeSignallingPOPUp") = .PermitChangeSignallingPOPUp
                        row("ShowSignallingPOPUP") = .ShowSignallingPOPUP
                        row("PermitUnqualifiedTransferToAgent") = .PermitUnqualifiedTransferToAgent
                        row("PermitUnqualifiedTransferToQueue") = .PermitUnqualifiedTransferToQueue
                        row("IsSupervisor") = .IsSupervisor
                        row("MandatoryAudioSignalingConversations") = .MandatoryAudioSignalingConversations
                        row("AllowChangeAudioSignalingConversations") = .AllowChangeAudioSignalingConversations
                        row("AudioSignalingConversations") = .AudioSignalingConversations
                        row("MandatoryOutgoingNumberSuppressState") = .MandatoryOutgoingNumberSuppressState
                        row("AllowChangeOutgoingNumberSuppressState") = .AllowChangeOutgoingNumberSuppressState
                        row("PermitGraphicalInterface") = .PermitGraphicalInterface
                        row("PermitSearchModule") = .PermitSearchModule
                        row("PermitAgentScripting") = .PermitAgentScripting
                        row("PermitReportExecution") = .PermitReportExecution
                        row("PermitReportDesigner") = .PermitReportDesigner
                        row("UseIntegratedSofphone") = .UseIntegratedSofphone
                        row("PermitClassification") = .PermitClassification
                        row("PermitManualConversations") = .PermitManualConversations
                        ' Each serialized type must match the type LoadAgent deserializes that
                        ' column with.
                        row("SkillVisibility") = ProtoBufSerializer.Serialize(Of Dictionary(Of Integer, Boolean))(.SkillVisibility)
                        row("SkillQualificationChangePermissions") = ProtoBufSerializer.Serialize(Of Dictionary(Of SkillQualificationType, Permission))(.SkillQualificationChangePermissions)
                        row("SkillQualificationPrivateVisibility") = ProtoBufSerializer.Serialize(Of Dictionary(Of SkillQualificationType, Boolean))(.PrivateConversationsVisibility)
                        row("SkillQualificationQualifiedVisibility") = ProtoBufSerializer.Serialize(Of Dictionary(Of SkillQualificationType, Boolean))(.QualifiedConversationsVisibility)
                        row("StatisticsVisibility") = ProtoBufSerializer.Serialize(Of Dictionary(Of SeriesType, Boolean))(.ConversationStatisticsVisibility)
                        row("AllowChangeHighlightAndDialImmediately") = .AllowChangeHighlightAndDialImmediately
                        row("MandatoryHighlightAndDialImmediately") = .MandatoryHighlightAndDialImmediately
                        row("ChannelAvailability") = ProtoBufSerializer.Serialize(Of ChannelAvailabilityConfiguration)(.ChannelAvailability)
                        row("IsSupervisor") = .IsSupervisor
                        row("PermitResetLayout") = .PermitResetLayout
                        row("PermitLayoutModule") = .PermitLayoutModule
                        row("PermitAttachedDataChange") = .PermitAttachedDataChange
                        row("FindConversationsOfAllAgents") = .FindConversationsOfAllAgents
                        row("IsEMailSupervised") = .IsEMailSupervised
                        row("ChannelAvailability") = ProtoBufSerializer.Serialize(Of ChannelAvailabilityConfiguration)(.ChannelAvailability)
                        row("WarnOnRichPresenceState") = .WarnOnRichPresenceState
                        row("BreakOnScreenSave") = .BreakOnScreenSave
                        row("BreakOnSessionLock") = .BreakOnSessionLock
                        row("AllowQualifiedCallRecording") = .AllowCallRecording
                        row("UsePBXRichPresenceOnActivity") = .UsePBXRichPresenceOnActivity
                        row("UsePBXRichPresenceOnWrapup") = .UsePBXRichPresenceOnWrapup
                        row("AllowQuickAgentTransfer") = .AllowQuickAgentTransfer
                        row("AllowQuickACDTransfer") = .AllowQuickACDTransfer
                        row("StartPage") = .StartPage
                        row("AllowCultureChange") = .AllowCultureChange
                        row("AllowHotKeyChange") = .AllowHotKeyChange
                        row("AllowChat") = .AllowInternalChat
                        row("AllowBrowsing") = .AllowWebBrowsing
                        row("LanguageChangePermission") = .LanguageChangePermission
                        row("AllowQuickPick") = .AllowQuickPick
                        row("AutoCallPick") = .ForceFeed
                        row("ChangeAutoCallPick") = .AllowChangeForceFeed
                        row("Culture") = .Culture
                        row("HotKeysOn") = .HotKeys.HotkeysActive
                        row("HotKeysModifierKey") = .HotKeys.ModifierKey
                        row("Hotkeys") = ProtoBufSerializer.Serialize(Of Dictionary(Of AvailableHotKeys, Integer))(.HotKeys.ConfiguredHotKeys)
                        row("OverruleAfterwork") = .IgnoreWrapupConstraints
                        row("OverrulePause") = .IgnoreActivityConstraints
                        row("ShowCallerData") = .ShowConversationAttachedData
                        row("AgentTimeUsageStatisticsVisibility") = .AgentTimeUsageStatisticsVisibility
                        row("SeeOtherAgents") = .ShowPresenceInformation
                        row("TrayNotifyOn") = .TrayNotifyOn
                        row("AllowChangeTrayNotify") = .AllowChangeTrayNotify
                        row("AllowChangeColorscheme") = .AllowChangeColorscheme
                        row("Theme") = .Theme
                        row("URLFilters") = RegExParser.CreateRegularExpressionList(.URLFilters)
                        row("UseAway") = .UseAway
                        row("UseDoNotDisturb") = .UseDoNotDisturb
                        row("UseForwardDefault") = .UseForwardDefault
                        row("UseForwardOnBusy") = .UseForwardOnBusy
                        row("UseForwardOnNoAnswer") = .UseForwardOnNoAnswer
                        row("ShowClassifierTopMost") = .ShowClassifierTopMost
                        row("PermitSizeAndMoveLayoutElements") = .PermitSizeAndMoveLayoutElements
                        row("PermitStatisticsChartConfiguration") = .PermitStatisticsChartConfiguration
                        row("PermitTableAddRemoveColumns") = .PermitTableAddRemoveColumns
                        row("PermitTableFilters") = .PermitTableFilters
                        row("PermitTableGrouping") = .PermitTableGrouping
                        row("PermitTableMoveColumns") = .PermitTableMoveColumns
                        row("PermitTableSorting") = .PermitTableSorting
                        row("QualifiedContactMatrix") = ProtoBufSerializer.Serialize(Of Dictionary(Of Integer, Struct_QualifiedContactMatrixEntry))(.QualifiedContactMatrix)
                    End With
                    ' Saved inside the same lock as the writes, so no other save interleaves
                    ' between the column changes and Update.
                    Agent_DataAdapter.Update(Agent_Table)
                    Agent_Table.AcceptChanges()
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the settings an agent may change itself, together with window position, size and
    ''' state. Those settings are culture, hot keys, tray, audio signaling, force feed, theme,
    ''' pop-up and URL filters. It then recalculates the effective profile and copies the values
    ''' onto the stored agent. The change is replicated unless localOnly and announced to wallboard
    ''' and admin clients with MSG_Agent_Config_Changed.
    ''' </summary>
    Public Sub SaveAgentState(ByVal Agent As Struct_Agent, ByVal localOnly As Boolean)
        Try
            If Agent IsNot Nothing Then GlobalElements.AgentTrace.Verbose("Save agent state with lastx ", Agent.LastLocationX, ", lasty ", Agent.LastLocationY)
            SyncLock AgentsLock
                ' The same fields are written to each row that matches the ID.
                For Each row As DataRow In Agent_Table.Select("ID = " & Agent.ID)
                    With Agent
                        With .Profile
                            row("Culture") = .Culture
                            row("HotKeysOn") = .HotKeys.HotkeysActive
                            row("HotKeysModifierKey") = .HotKeys.ModifierKey
                            row("Hotkeys") = ProtoBufSerializer.Serialize(Of Dictionary(Of AvailableHotKeys, Integer))(.HotKeys.ConfiguredHotKeys)
                            row("TrayNotifyOn") = .TrayNotifyOn
                            row("AudioSignalingConversations") = .AudioSignalingConversations
                            row("AutoCallPick") = .ForceFeed
                            row("Theme") = .Theme
                            row("ShowSignallingPOPUP") = .ShowSignallingPOPUP
                            row("URLFilters") = RegExParser.CreateRegularExpressionList(.URLFilters)
                        End With
                        row("HighlightAndDialImmediately") = .HighlightAndDialImmediately
                        row("LastHeight") = .LastHeight
                        row("LastLocationX") = .LastLocationX
                        row("LastLocationY") = .LastLocationY
                        row("LastSkin") = .LastSkin
                        row("LastState") = .LastState
                        row("LastWidth") = .LastWidth
                        row("LastBrowserPage") = .LastBrowserPage
                        row("BringToFront") = .BringToFront
                        row("AnswerAgentRequests") = .AnswerAgentRequests
                        row("SuppressOutgoingNumber") = .SuppressOutgoingNumber
                    End With
                Next
                Agent_DataAdapter.Update(Agent_Table)
                Agent_Table.AcceptChanges()
                ' The effective profile is computed from the Agent passed in, after its row is
                ' saved, and handed to the stored agent below.
                Agent.EffectiveAgentProfile = CalculateEffectiveProfile(Agent)
                Dim agentFromDict As Struct_Agent
                If GetLoggedInAgentIDs().Contains(Agent.ID) Then
                    agentFromDict = GetLoggedinAgent(Agent.ID)
                Else
                    agentFromDict = GetAgent(Agent.ID)
                End If
                ' The stored agent receives the incoming Profile and window fields. An ID missing
                ' from the store is only traced, while the database save above has already
                ' happened.
                If agentFromDict IsNot Nothing Then
                    agentFromDict.Profile = Agent.Profile
                    agentFromDict.HighlightAndDialImmediately = Agent.HighlightAndDialImmediately
                    agentFromDict.LastHeight = Agent.LastHeight
                    agentFromDict.LastLocationX = Agent.LastLocationX
                    agentFromDict.LastLocationY = Agent.LastLocationY
                    agentFromDict.LastSkin = Agent.LastSkin
                    agentFromDict.LastState = Agent.LastState
                    agentFromDict.LastWidth = Agent.LastWidth
                    agentFromDict.LastBrowserPage = Agent.LastBrowserPage
                    agentFromDict.BringToFront = Agent.BringToFront
                    agentFromDict.EffectiveAgentProfile = Agent.EffectiveAgentProfile
                    agentFromDict.AnswerAgentRequests = Agent.AnswerAgentRequests
                    agentFromDict.SuppressOutgoingNumber = Agent.SuppressOutgoingNumber
                Else
                    GlobalElements.AgentTrace.Info("SaveAgentState (", Agent.ID, ") failed")
                End If
                If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                    GlobalElements.MasterStandby_PeerServer.Send_Agent_ReplicationMessage(Agent, New MSG_Agent_Config_Changed() With {.Agent = Agent})
                End If
                SendMessagesToAll.Wallboard_SendAll(New MSG_Agent_Config_Changed() With {.Agent = Agent})
                SendMessagesToAll.Admin_SendAll(New MSG_Agent_Config_Changed() With {.Agent = Agent})
            End SyncLock
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the client's grid, chart and control layouts in the agent's row and on the stored
    ''' agent. When ControlLayouts is Nothing, the null-conditional reads give Nothing for every
    ''' column. Unless localOnly, the peer receives the layouts outside the lock. No admin or
    ''' wallboard message is sent.
    ''' </summary>
    Public Sub SaveAgentControlLayouts(ByVal Agent As Struct_Agent, ByVal ControlLayouts As Struct_AgentControlLayouts, ByVal localOnly As Boolean)
        Try
            GlobalElements.AdminTrace.Info("Save layout for ", Agent, " having Layouts:", Agent.ControlLayouts.ToString)
            SyncLock AgentsLock
                If Agent_Table.Select("ID = " & Agent.ID).Length > 0 Then
                    Dim row As DataRow = Agent_Table.Select("ID = " & Agent.ID)(0)
                    If row IsNot Nothing Then
                        row("PhonecallsView") = ControlLayouts?.ConversationGridLayout
                        row("AgentsView") = ControlLayouts?.AgentGridLayout
                        row("CallerDataView") = ControlLayouts?.ConversationAttachedDataGridLayout
                        row("AlarmsView") = ControlLayouts?.AlarmGridLayout
                        row("ChartLayout") = ControlLayouts?.ChartLayout
                        row("ControlsLayout") = ControlLayouts?.ControlsLayout
                        row("ChartMenuVisible") = ControlLayouts?.ChartMenuVisible
                        row("EMailMenuVisible") = ControlLayouts?.EMailMenuVisible
                        row("WebChatMenuVisible") = ControlLayouts?.WebChatMenuVisible
                        row("LanguageSetControlLayout") = ControlLayouts?.LanguageSetControlLayout
                        row("SkillSetControlLayout") = ControlLayouts?.SkillSetControlLayout
                        Agent_DataAdapter.Update(Agent_Table)
                        Agent_Table.AcceptChanges()
                        ' Only an agent present in the store gets the new layouts in memory; the
                        ' row is saved either way.
                        If _agents.ContainsKey(Agent.ID) Then
                            Dim existingAgent As Struct_Agent = GetAgent(Agent.ID)
                            If existingAgent IsNot Nothing Then existingAgent.ControlLayouts = ControlLayouts
                        End If
                    End If
                End If
            End SyncLock
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                GlobalElements.MasterStandby_PeerServer.Send_Agent_ReplicationMessage(Agent, New MSG_Save_Agent_ControlLayouts() With {.AgentID = Agent.ID, .ControlLayouts = ControlLayouts})
            End If
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the agent from the store first, then its row and its skill and language assignments.
    ''' RemoveAgentFromDatabase handles its own database failures, so the store removal stands and
    ''' the peer and wallboard messages still go out.
    ''' </summary>
    Public Sub Delete_Agent(ByVal agent As Struct_Agent, ByVal localOnly As Boolean)
        Try
            _agents.TryRemove(agent.ID, Nothing)
            RemoveAgentFromDatabase(agent)
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New MSG_Delete_Agent() With {.Agent = agent})
            End If
            SendMessagesToAll.Wallboard_SendAll(New MSG_Delete_Agent() With {.Agent = agent})
        Catch ex As Exception
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks each matching row Deleted so that Update issues the deletes. The agent's skill and
    ''' language qualifications are then removed outside the lock.
    ''' </summary>
    Private Sub RemoveAgentFromDatabase(ByVal agent As Struct_Agent)
        Try
            SyncLock AgentsLock
                Dim identifier = "ID = " & agent.ID
                Dim rows = Agent_Table.Select(identifier)
                For Each row In rows
                    row.Delete()
                Next
                Agent_DataAdapter.Update(Agent_Table)
                Agent_Table.AcceptChanges()
            End SyncLock
            SkillAdminTasks.Delete_AgentSkill(agent.ID)
            LanguageAdminTasks.Delete_AgentLanguage(agent.ID)
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes each listed agent and passes localOnly through. Unlike SaveAgents, the peer
    ''' therefore receives one MSG_Delete_Agent per agent.
    ''' </summary>
    Public Sub DeleteAgents(ByVal AgentDict As Dictionary(Of Long, Struct_Agent), ByVal localOnly As Boolean)
        Try
            If AgentDict IsNot Nothing Then
                For Each agentData As Struct_Agent In AgentDict.Values
                    AgentAdminTasks.Delete_Agent(agentData, localOnly)
                Next
            End If
        Catch ex As Exception
            GlobalElements.AdminTrace.Error(ex)
        End Try
    End Sub
End Module
