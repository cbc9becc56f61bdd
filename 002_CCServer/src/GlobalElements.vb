' Holds the server's shared state and helper routines: the trace objects, settings backed by the
' registry, SQL connection details, the self-rescheduling timers, and handlers that pass
' conversation control messages on to agents and the distribution code. Settings sit in private
' fields that start with built-in defaults. ReadRegistryValues refreshes them on each
' RegistryTimer tick, and callers read them through read-only properties; the connection-string
' properties also load lazily while their field is empty. The timers run with AutoReset off and
' restart themselves in Finally blocks, so each run finishes before the next interval starts.
' Snapshot builders gather lists from the admin-task classes into messages for admin clients, and
' SendOrStoreAdminMessage queues admin messages in AdminLogonMessages while no admin is logged in.
Imports System.Threading
Imports System.Data.SqlClient
Imports wellevex.ServerTime
Imports wellevex.LicensingFramework
Imports wellevex.Messaging
Imports wellevex.Versioning
Imports wellevex.Localization
Imports wellevex.Tracing
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralMessaging
Imports VellaTo.GeneralEnums
Imports VellaTo.ConversationMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.AdministratorMessaging
Imports VellaTo.DispatcherMessaging
Imports VellaTo.SwyxWareRelated
Imports VellaTo.AlarmSystem
Imports VellaTo.Tracing
Imports OSVersionLib

Public Module GlobalElements
    ''' <summary>
    ''' Copied once from SQLCommandTimeout when the module initialises, as a plain Integer, so later
    ''' re-reads of the command timeout from the registry do not change this field.
    ''' </summary>
    Public DefaultSQLTimeout As Integer = SQLCommandTimeout
    Public DefaultSQLReruns As Integer = 10
    Public StatisticsConfiguration As New Struct_StatisticsConfiguration
    Public AdminErrorManager As New AdminErrorManager
    Public OSVersionLib As New OSVersionInfo
    Public RealtimeConversationStatistics As New ServerRealtimeConversationStatistics
    Public RealtimeAgentStatistics As New ServerRealtimeAgentStatistics

    ' <summary>
    ' Awaiters for the agent waiting list
    ' </summary>
    Public QueueAwaiters As New System.Collections.Concurrent.ConcurrentDictionary(Of Awaiter, Date)
    ''' <summary>
    ''' Holds messages that SendOrStoreAdminMessage could not broadcast because no administrator was
    ''' logged in. Writers lock on the list object itself, so any reader that drains it must take
    ''' the same lock.
    ''' </summary>
    Public AdminLogonMessages As New System.Collections.Generic.List(Of MessageBase)
    Public Precalc As CrystalPrecalculator
    Public HiddenForm As HiddenForm
    Public ActionWriter As New AgentActionsWriter


    ''' <summary>
    ''' Extension method that turns the report dictionary into the transfer structures, converting
    ''' each value through ToBaseReport and ignoring the keys. Any exception during the loop is
    ''' traced and the function returns Nothing rather than a partial list, so
    ''' Get_Server_SystemConfigAndStatus can end up with Reports set to Nothing.
    ''' </summary>
    <Runtime.CompilerServices.Extension> Public Function ToReportList(Reports As Dictionary(Of Integer, Report)) As IEnumerable(Of Struct_Report)
        Try
            Dim reportList As New List(Of Struct_Report)
            For Each reportItem In Reports.Values
                reportList.Add(ToBaseReport(reportItem))
            Next
            Return reportList
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the transfer structure by copying ten members of the report one by one. A member that
    ''' is added to Report but not listed here will not reach clients.
    ''' </summary>
    Public Function ToBaseReport(report As Report) As Struct_Report
        Dim baseReport As New Struct_Report
        With baseReport
            .AutoRunCalendar = report.AutoRunCalendar
            .AutoRunState = report.AutoRunState
            .Description = report.Description
            .DesignID = report.DesignID
            .ID = report.ID
            .Name = report.Name
            .OwnerID = report.OwnerID
            .ReportType = report.ReportType
            .Parameters = report.Parameters
            .UserName = report.UserName
        End With
        Return baseReport
    End Function


    ''' <summary>
    ''' Builds the lighter server snapshot. The flag chooses between the logged-in agents and all
    ''' agents. Campaigns are fetched with False, the same argument the full status snapshot uses.
    ''' Database name and server are copied out of MCCServerData and also sent as the whole
    ''' ServerConfiguration. If any single getter throws, the exception is traced and the caller
    ''' gets Nothing instead of a partly filled message.
    ''' </summary>
    Public Function Get_Server_Data(ByVal loggedinAgentsOnly As Boolean) As MSG_Server_Data
        Try
            Return New MSG_Server_Data() With {
                .Agents = If(loggedinAgentsOnly, AgentAdminTasks.GetLoggedinAgentList(), AgentAdminTasks.GetAgentList()),
                .Conversations = ConversationAdminTasks.GetConversationList(),
                .Skills = SkillAdminTasks.Get_Skill_List(),
                .SkillQualifications = SkillQualificationAdminTasks.Get_SkillQualification_List(),
                .Languages = LanguageAdminTasks.Get_Language_List(),
                .LanguageQualifications = LanguageQualificationAdminTasks.Get_LanguageQualifications_List(),
                .ACDs = ACDAdminTasks.Get_ACD_List(),
                .Campaigns = CampaignAdminTasks.Get_Campaign_List(False),
                .ActiveAlarms = AlarmAdminTasks.GetActiveAlarmsList(),
                .DatabaseName = ServerDataAdminTasks.MCCServerData.DatabaseName,
                .DatabaseServer = ServerDataAdminTasks.MCCServerData.DatabaseServer,
                .ServerConfiguration = ServerDataAdminTasks.MCCServerData
            }
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the full configuration and status snapshot. It covers everything in Get_Server_Data
    ''' and adds groups, profiles, holidays, activities, VIP and conversation classes, reports,
    ''' wallboards, boilerplates, dictionaries and routing groups. The message is filled step by
    ''' step inside With, so an exception in a later getter discards the whole message and Nothing
    ''' is returned. Agents here are always the full list, never only the logged-in ones.
    ''' </summary>
    Public Function Get_Server_SystemConfigAndStatus() As MSG_Server_SystemConfigAndState
        Try
            Dim Message As New MSG_Server_SystemConfigAndState()
            With Message
                .Agents = AgentAdminTasks.GetAgentList()
                .AgentProfileGroup = UserProfileGroupAdminTasks.UserProfileGroups.Values
                .Conversations = ConversationAdminTasks.GetConversationList()
                .Skills = SkillAdminTasks.Get_Skill_List()
                .SkillQualifications = SkillQualificationAdminTasks.Get_SkillQualification_List()
                .SkillGroups = SkillGroupAdminTasks.SkillGroups.Values
                .Languages = LanguageAdminTasks.Get_Language_List()
                .LanguageQualifications = LanguageQualificationAdminTasks.Get_LanguageQualifications_List()
                .LanguageGroups = LanguageGroupAdminTasks.LanguageGroups.Values
                .ACDs = ACDAdminTasks.Get_ACD_List()
                .Campaigns = CampaignAdminTasks.Get_Campaign_List(False)
                .ActiveAlarms = AlarmAdminTasks.GetActiveAlarmsList()
                .Administrators = AdministrationAdminTasks.GetAdminDict().Values
                .AdministratorProfiles = AdminACDProfileAdminTasks.Get_All_AdministratorProfiles().Values
                .AdministratorSkillProfileRelations = AdminACDAdminTasks.Get_AllAdminProfileRelations().Values
                .Holidays = HolidaysAdminTasks.Holidays.Values
                .Activities = ActivityAdminTasks.Get_All_Activities().Values
                .VIPClasses = VIPClassAdminTasks.VIPClasses.Values
                .VIPClassFilters = VIPClassFilterAdminTasks.Get_VIPClassFilters().Values
                .ConversationClasses = PhoneClassAdminTasks.PhoneClasses.Values
                .ConversationClassFilters = ConversationClassAdminTasks.Get_ConversationClasses().Values
                .CrystalReports = CrystalReportAdminTasks.Get_CrystalReports().Values
                .ReportDesigns = ReportDesignAdminTasks.Get_ReportDesigns()
                ' Reports go through ToReportList so that clients receive the transfer structures
                ' rather than the server-side Report objects.
                .Reports = ToReportList(ReportAdminTasks.AllReports)
                .WallboardConfigurations = WallboardConfigurationsAdminTasks.Get_WallboardConfigurationsList()
                .WallboardDisplayConfigurations = WallboardDisplaysAdminTasks.Get_WallboardDisplayConfigurationList()
                .Boilerplates = BoilerPlateAdminTasks.BoilerPlates.Values
                ' Dictionaries are fetched without their contents, which keeps this snapshot
                ' smaller.
                .SpellCheckerDictionaries = SpellCheckerDictionariesAdminTasks.Get_SpellCheckerDictionaries_WithoutContents()
                .DatabaseName = ServerDataAdminTasks.MCCServerData.DatabaseName
                .DatabaseServer = ServerDataAdminTasks.MCCServerData.DatabaseServer
                .ServerConfiguration = ServerDataAdminTasks.MCCServerData
                .RoutingGroups = RoutingGroupAdminTasks.Get_RoutingGroup_List()
            End With
            Return Message
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the header text that the log writer puts at the top of its files. Each entry is a
    ''' padded label, a tab and a value, and entries are separated by new lines. Licensing values
    ''' are read at the moment of the call, so warranty and support state reflect when the header
    ''' was built, not when a log line is written later.
    ''' </summary>
    Public Sub SendLogFileHead()
        Try
            Dim Licensing = MCCLicensingModule.Licensing
            Dim logfileHead As String
            logfileHead = "Identifier:" & vbTab & Licensing.SystemIdentifier.ToString & Environment.NewLine &
                "Version   :" & vbTab & Licensing.CurrentVersion.ToString & " (" & Localizer.Localize(Licensing.ReleaseDate) & ")" & Environment.NewLine &
                "Type      :" & vbTab & ServerDataAdminTasks.MCCServerData.ServerType.ToString & Environment.NewLine &
                "OS        :" & vbTab & OSVersionLib.OSVersionName & " (" & OSVersionLib.Architecture.ToString & ")" & Environment.NewLine &
                "Hardware  :" & vbTab & Licensing.LicensingState.HardwareState.ToString & Environment.NewLine &
                "SUS       :" & vbTab & Licensing.LicensingState.SUSState.ToString & Environment.NewLine &
                "Activation:" & vbTab & Licensing.LicensingState.VersionActivationState.ToString & " / " & Licensing.LicensingState.SystemActivatedForVersion.ToString & Environment.NewLine &
                "Warranty  :" & vbTab & Licensing.LicensingState.IsInWarranty(Now).ToString & " (" & Licensing.LicensingState.WarrantyPeriodStart.ToString & ")" & Environment.NewLine &
                "Licensed  :" & vbTab & CStr(Licensing.IsFullyLicensed())
            ' Key-usage systems list their license quantities and support state. Other modes show
            ' the expiry date and always report support as True.
            If Licensing.LicensingState.Mode = Mode.KeyUsage Then
                ' All license quantities go into one comma-separated line. For example, quantities
                ' 10, 5 and 2 give "10,5,2" after the tab.
                logfileHead = logfileHead & Environment.NewLine & "Licenses  :" & vbTab & String.Join(",", Licensing.KeyAggregator.GetLicenseQuantities())
                logfileHead = logfileHead & Environment.NewLine & "Support   :" & vbTab & CStr(Licensing.KeyAggregator.HasSus(Now))
            Else
                logfileHead = logfileHead & Environment.NewLine & "Expires at:" & vbTab & CStr(Licensing.LicensingState.ExpiresAtDate)
                logfileHead = logfileHead & Environment.NewLine & "Support   :" & vbTab & CStr(True)
            End If
            ' The marker prefix is stored together with the text, and the assembled string
            ' replaces any earlier header on the shared LogWriter.
            LogWriter.LogFileHead = "###FILEHEAD####" & logfileHead
            Licensing = Nothing
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the awaiter through ConcurrentDictionary.TryRemove, which does nothing when the key
    ''' is absent. The removed date value is thrown away.
    ''' </summary>
    Public Sub DeletAwaiter(ByVal Issuer As Awaiter)
        Try
            GlobalElements.QueueAwaiters.TryRemove(Issuer, Nothing)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Scans the awaiter keys in order and returns the first one whose From equals the agent's ID,
    ''' or Nothing when there is none. If several awaiters carry the same From, which one is
    ''' returned depends on the dictionary's enumeration order.
    ''' </summary>
    Public Function GetQueueAwaiter(ByVal CallingAgent As Struct_Agent) As Awaiter
        Try
            For Each Awaiter As Awaiter In GlobalElements.QueueAwaiters.Keys
                If Awaiter.From = CallingAgent.ID Then
                    Return Awaiter
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Private _ServerStopped As Boolean = False
    ''' <summary>
    ''' Shared stop flag. The Finally blocks of the email and indicator timers read it to decide
    ''' whether to schedule another run.
    ''' </summary>
    Public Property ServerStopped() As Boolean
        Get
            Return _ServerStopped
        End Get
        Set(ByVal value As Boolean)
            ' Only a real change is stored and traced, so setting the same value again leaves no
            ' trace line.
            If (_ServerStopped <> value) Then
                _ServerStopped = value
                ServerTrace.Error("########### STOPPED FLAG SET: ", value)
            End If
        End Set
    End Property

    Public Const CalenderTimerInterval As Integer = 60000
    ''' <summary>
    ''' Used as the first interval of EmailRetrieverTimer, 30000 ms or 30 s. After the first tick,
    ''' the interval comes from EmailRetreiveTimeSpan instead.
    ''' </summary>
    Public Const CHECKTIMERINTERVALL As Integer = 30000
    Public AcceptTCPRequests As Boolean = True
    ''' <summary>
    ''' Read once from the executing assembly when the module initialises.
    ''' </summary>
    Public ServerVersion As VersionNumber = AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly())
    Public TimeDiff As TimeSpan = TimeSpan.Zero
    Public DummyPhoneClass As ContactClass
    ''' <summary>
    ''' ReadMaxMessagesInBufferFromRegistry uses its own default of 300 rather than this constant
    ''' when it sets the TCP send-buffer limit.
    ''' </summary>
    Public Const MaxMessagesInBuffer As Integer = 3000
    Public Const MaxLines As Integer = 1024

#Region "Master/Standby Servers"
    ''' <summary>
    ''' Declared WithEvents so that the OnConnected and OnConnectionLost handlers at the end of the
    ''' module attach whenever a client is assigned. UpdateServerType also tests it for Nothing to
    ''' decide whether a replication partner still has to be created.
    ''' </summary>
    Public WithEvents MasterStandby_PeerServer As ReplicationClient
    Public MCCMasterServer As String = String.Empty
    Public MCCStandbyServer As String = String.Empty
#End Region

#Region "Conversation message handling"
    ''' <summary>
    ''' Passes the recording request on only when the agent is currently logged in. Otherwise the
    ''' message is dropped without a trace entry, and the conversation GUID is passed through
    ''' unchanged.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Conversation_StartRecording)
        Try
            Dim loggedinAgent As Agent = AgentAdminTasks.GetLoggedinAgent(Message.AgentID)
            If Not loggedinAgent Is Nothing Then
                loggedinAgent.SendMessage(New MSG_Agent_StartCallRecording() With {.GUID = Message.GUID})
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the start handler: only a logged-in agent receives the stop request, keyed
    ''' by the conversation GUID.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Conversation_StopRecording)
        Try
            Dim loggedinAgent As Agent = AgentAdminTasks.GetLoggedinAgent(Message.AgentID)
            If Not loggedinAgent Is Nothing Then
                loggedinAgent.SendMessage(New MSG_Agent_StopCallRecording() With {.GUID = Message.GUID})
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The target queue is passed as the skill ID and the language as 0, so RequeueContact changes
    ''' only the skill and keeps the conversation's current language.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Conversation_DispatchToQueue)
        Try
            RequeueContact(Message.GUID, Message.TargetQueue, 0)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The skill is passed as 0, so RequeueContact keeps the current ACD and changes only the
    ''' language, provided the target language exists and is not deleted.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Conversation_DispatchToLanguage)
        Try
            RequeueContact(Message.GUID, 0, Message.TargetLanguage)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dispatching runs as a task on the thread pool so that the message handler returns at once.
    ''' The inner Try is needed because the outer one only covers scheduling the task, not the work
    ''' done inside it. Manager dispatch mode is always used here.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Conversation_DispatchToArbitraryTarget)
        Try
            Task.Factory.StartNew(Sub()
                                      Try
                                          ConversationDispatching.DispatchToArbitraryTarget(Message.GUID, Message.Target, PickMode.ManagerDispatch)
                                      Catch ex As Exception
                                          AdminTrace.Error(ex)
                                      End Try
                                  End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the inbound contact to the requested queue position. All range handling is left to
    ''' PositionInboundContact.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Conversation_MoveToPosition)
        Try
            InboundConversationDistribution.PositionInboundContact(Message.GUID, Message.Position)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the arbitrary-target handler, this one runs synchronously and the caller chooses the
    ''' pick mode.
    ''' </summary>
    Public Sub HandleMessage(ByVal Message As MSG_Conversation_DispatchToAgent, ByVal DispatchMode As PickMode)
        Try
            ConversationDispatching.DispatchToAgent(Message.GUID, Message.AgentID, DispatchMode)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "SQL Database Optimizer"
    ''' <summary>
    ''' Set while a maintenance run is in progress; read and written under OptimizerLock.
    ''' </summary>
    Private OptimizerRunning As Boolean = False
    Private OptimizerLock As New Object()

    ''' <summary>
    ''' Runs the database Maintenance procedure on the main connection string and allows only one
    ''' run at a time. The flag is tested and set inside the lock, so a second caller that arrives
    ''' during a run only logs and returns. Run time is measured with a stopwatch and traced at the
    ''' end.
    ''' </summary>
    Public Sub OptimizeDatabase()
        Try
            SyncLock OptimizerLock
                If (OptimizerRunning = False) Then
                    OptimizerRunning = True
                Else
                    ServerTrace.Info("Database Maintenance in progress, can run only once")
                    ' Leaving the Sub from inside SyncLock still releases the lock, so callers
                    ' that are turned away do not block later ones.
                    Exit Sub
                End If
            End SyncLock
            Try
                Dim Watch As New System.Diagnostics.Stopwatch
                Watch.Reset()
                Watch.Start()
                ServerTrace.Info("[", Localizer.Localize(Now), "] Start Maintenance")
                Using MySqlConnection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)
                    MySqlConnection.Open()
                    If (MySqlConnection.State = ConnectionState.Open) Then
                        Dim Command As New SqlClient.SqlCommand
                        Command.Connection = MySqlConnection
                        ' SqlCommand.CommandTimeout counts seconds, so the registry default of
                        ' 10000 lets the procedure run up to about 2 h 47 min before the client
                        ' gives up.
                        Command.CommandTimeout = GlobalElements.SQLCommandTimeout
                        Command.CommandText = "EXEC Maintenance"
                        ServerTrace.Info("Run: ", Environment.NewLine, Command.CommandText)
                        Command.ExecuteNonQuery()
                        Command.Dispose()
                    End If
                    MySqlConnection.Close()
                    MySqlConnection.Dispose()
                    ServerTrace.Info("[", Localizer.Localize(Now), "] Finished Maintenance")
                    ServerTrace.Info("Maintenance needs ", Watch.Elapsed)
                End Using
            Catch ex As Exception
                ServerTrace.Error(ex)
            Finally
                ' The flag is cleared whether the run succeeded or threw, so a failed run does not
                ' block later calls.
                OptimizerRunning = False
            End Try
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

    Public MaxLicensedBroadcastLines As Integer

    ''' <summary>
    ''' Collects agents that can take an outbound call for the given skill and language. A candidate
    ''' counts if its phone-call availability is above zero and it meets both qualification levels
    ''' for the outbound-call qualification type. The result is keyed by agent ID, so an agent that
    ''' appears twice is added once. A Nothing list yields an empty dictionary. If the qualification
    ''' check throws for one candidate, that candidate is skipped and the loop goes on.
    ''' </summary>
    Function PredictiveDialerIdleAgentList(ByVal skillID As Integer, ByVal languageID As Integer, ByVal agents As KeyedList(Of Agent), ByVal skillQualification As Integer, ByVal languageQualification As Integer) As Generic.Dictionary(Of Long, Agent)
        Dim AvailableAgents As New Generic.Dictionary(Of Long, Agent)
        If Not (agents Is Nothing) Then
            For Each candidate As Agent In agents.Values
                If candidate.Availability(ChannelType.PhoneCall) > 0 Then
                    Try
                        If candidate.HasSkillAndLanguageQualification(skillID, languageID, skillQualification, languageQualification, Struct_Conversation.GetSkillQualificationType(ConversationType.OutboundCall)) Then
                            If Not AvailableAgents.ContainsKey(candidate.ID) Then
                                AvailableAgents.Add(candidate.ID, candidate)
                                ServerTrace.Verbose("IdleAgentList: ", candidate, " added to list with entry count: ", AvailableAgents.Count)
                            Else
                                ServerTrace.Verbose("IdleAgentList: ", candidate, " still in list")
                            End If
                        End If
                    Catch ex As Exception
                        ServerTrace.Error(ex)
                    End Try
                End If
            Next
        End If
        Return AvailableAgents
    End Function


    ''' <summary>
    ''' Broadcasts to all admins when at least one is logged in and returns True. Otherwise it
    ''' appends the message to AdminLogonMessages under its lock and returns False. An exception is
    ''' traced and also gives False, so False does not show whether the message was stored.
    ''' </summary>
    Public Function SendOrStoreAdminMessage(message As MessageBase) As Boolean
        Try
            If AdministrationAdminTasks.LoggedinAdmins.Count > 0 Then
                SendMessagesToAll.Admin_SendAll(message)
                Return True
            Else
                SyncLock AdminLogonMessages
                    AdminLogonMessages.Add(message)
                End SyncLock
                Return False
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Moves an inbound conversation back into waiting and re-routes it to a new skill, a new
    ''' language or both; 0 means leave that part unchanged. The order matters: the agent link is
    ''' removed, the conversation is set back to Waiting, the targets are changed, the agent list is
    ''' rebuilt, the escalation timer is restarted, the contact is repositioned and distribution
    ''' runs again.
    ''' </summary>
    Public Function RequeueContact(ByVal GUID As String, ByVal SkillID As Integer, Optional ByVal LanguageID As Integer = 0) As Boolean
        Try
            Dim AktInboundConversation As InboundConversation = Nothing
            Dim StartTime As Date = Now
            Dim AktState As ConversationState
            Dim DefaultSkill As Struct_ACD = Nothing
            Dim NeueACD As ACD
            ' The target ACD is looked up before the search. An unknown skill ID leaves it
            ' Nothing, so no skill is added later, although the old ACD may still be cleared.
            If ACDAdminTasks.AllACDs.ContainsKey(SkillID) Then
                NeueACD = ACDAdminTasks.AllACDs(SkillID)
            Else
                NeueACD = Nothing
            End If
            ' Linear search by ID against the GUID. The state is captured before any change,
            ' because it decides at the end whether the old Broadcasting or Routing state comes
            ' back.
            For Each InboundConversation As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                If InboundConversation.ID = GUID Then
                    AktInboundConversation = InboundConversation
                    AktState = AktInboundConversation.State
                    DefaultSkill = InboundConversation.ACD
                    Exit For
                End If
            Next
            ' When no inbound conversation has this GUID, nothing is changed.
            If Not AktInboundConversation Is Nothing Then
                ' Clearing the agent-list flag and setting RemovedFromAgent happen whether or not
                ' any skill or language update follows.
                AktInboundConversation.AgentlistCreated = False
                AktInboundConversation.SetState(ConversationState.RemovedFromAgent, StartTime)
                Dim DoSkillupdate = True
                Dim DoLanguageUpdate = True
                ' An update is skipped only when the target equals the current value and is
                ' non-zero. Example: current ACD 5 and language 3, called with skill 0 and
                ' language 3. The language update is skipped, but the skill update stays on
                ' because the skill is 0, so the requeue still runs without changing either. When
                ' the conversation has no ACD, both updates stay on.
                If Not AktInboundConversation.ACD Is Nothing Then
                    If AktInboundConversation.ACD.ID = SkillID And SkillID <> 0 Then
                        DoSkillupdate = False
                    End If
                    If Not AktInboundConversation.Language Is Nothing Then
                        If AktInboundConversation.Language.ID = LanguageID And LanguageID <> 0 Then
                            DoLanguageUpdate = False
                        End If
                    End If
                End If
                ' Both flags are False only when the conversation already sits on the non-zero
                ' target skill and the non-zero target language. In that case the requeue is
                ' skipped entirely.
                If DoSkillupdate Or DoLanguageUpdate Then
                    With AktInboundConversation
                        ' The escalation timer is stopped while the conversation is rearranged and
                        ' started again once the new agent list is built.
                        .StopEscalationDelayTimer()
                        ' Beende die Verbindung zwischen Agent und Conversation
                        If Not .Agent Is Nothing Then
                            ' Only email and fax channels of the current agent are closed here.
                            ' The channel passes through Wrapup to Inactive with the same
                            ' timestamp. Calls are not touched at this point.
                            If AktInboundConversation.IsEmail OrElse AktInboundConversation.IsFax Then
                                Dim Channel As Channel = .Agent.GetChannelWithInboundConversation(AktInboundConversation)
                                If Not Channel Is Nothing Then
                                    Channel.SetState(ChannelState.Wrapup, StartTime)
                                    Channel.SetState(ChannelState.Inactive, StartTime)
                                End If
                            End If
                        End If
                    End With
                    AktInboundConversation.SetState(ConversationState.Waiting, StartTime)
                    ' The ACD is cleared only when a non-zero skill was requested. It is replaced
                    ' through AddSkill below, and only if that skill ID exists.
                    If DoSkillupdate And SkillID <> 0 Then
                        AktInboundConversation.ACD = Nothing
                    End If
                    ' The new language is taken only if the language dictionary holds the ID and
                    ' the entry is not marked deleted. Otherwise the conversation keeps its old
                    ' language.
                    If DoLanguageUpdate And LanguageID <> 0 Then
                        Dim LanguagesToAdd As Generic.Dictionary(Of Integer, Struct_Language) = LanguageAdminTasks.getLanguageDict()
                        If (Not LanguagesToAdd Is Nothing AndAlso LanguagesToAdd.ContainsKey(LanguageID)) Then
                            If (LanguagesToAdd(LanguageID).Deleted = False) Then
                                AktInboundConversation.Language = LanguagesToAdd(LanguageID)
                            End If
                        End If
                    End If
                    With AktInboundConversation
                        ' Responsible agents and the assigned agent are cleared before the skill
                        ' is added and the agent list is rebuilt, so the new list is not mixed
                        ' with the old assignment.
                        .ClearResponsibleAgents()
                        .Agent = Nothing
                        If Not (NeueACD Is Nothing) Then
                            .AddSkill(NeueACD.Name)
                        End If

                        .UpdateAgentList()
                    End With

                    AktInboundConversation.StartEscalationDelayTimer()
                    ' Nun sollte man nur sehen, dass die Contacts neu berechnet und auf die Agenten verteilt werden, da diese noch frei sind
                    InboundConversationDistribution.PositionInboundContact(AktInboundConversation, True)
                    ' Bei einem Neustart muß die Conversation Queued sein und Routed werden, um dann auf die Queue zu kommen
                    ' Route only as long as not forwarded
                    If AktState = ConversationState.Broadcasting Or AktState = ConversationState.Routing Then
                        ' A conversation that was Broadcasting or Routing before the requeue gets
                        ' that state back with the same timestamp. Other states, such as a
                        ' forwarded one, stay Waiting.
                        AktInboundConversation.SetState(AktState, StartTime)
                    End If
                    ' Runs distribution across all waiting conversations, not only the one just
                    ' requeued.
                    InboundConversationDistribution.DistributeConversations()
                End If
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        ' The result is always False, and exceptions are only traced. Callers cannot
        ' tell whether the requeue happened.
        Return False
    End Function

    ''' <summary>
    ''' Ends a conversation by GUID. A non-campaign call whose agent still has a connected TCP link
    ''' is hung up through that agent. Email and fax are set Terminated and marked answered, and any
    ''' other case is only set Terminated. Campaign conversations that have an agent are then hung
    ''' up through that agent too. The conversation is unregistered at the end. An unknown GUID is
    ''' only logged.
    ''' </summary>
    Public Sub TerminateConversation(ByVal guid As String)
        Try
            AdminTrace.Info("Terminate Conversation ", guid)
            Dim pcinfo As Conversation = InboundConversationAdminTasks.GetConversationWithGUID(guid)
            If Not pcinfo Is Nothing Then
                ' AndAlso makes sure Agent and TCPConnection are checked for Nothing before
                ' Connected is read.
                If pcinfo.Campaign Is Nothing AndAlso pcinfo.IsCall AndAlso Not pcinfo.Agent Is Nothing AndAlso Not pcinfo.Agent.TCPConnection Is Nothing AndAlso pcinfo.Agent.TCPConnection.Connected Then
                    pcinfo.Agent.Response_Agent_HookOn(pcinfo.ConversationID, pcinfo.ID)
                Else
                    If pcinfo.IsEmail Or pcinfo.IsFax Then
                        pcinfo.SetState(ConversationState.Terminated, Now)
                        ' Email and fax are both cast to EMailBase here. If the cast fails, the
                        ' exception is traced at the end of the method and Unregister is not
                        ' reached.
                        CType(pcinfo, EMailBase).setMessageAsAnswered()
                    Else
                        pcinfo.SetState(ConversationState.Terminated, Now)
                    End If
                End If
                ' A campaign conversation has already been set Terminated in the Else branch
                ' above, and its agent now also gets the hook-on response.
                If Not pcinfo.Agent Is Nothing AndAlso Not pcinfo.Campaign Is Nothing Then
                    pcinfo.Agent.Response_Agent_HookOn(pcinfo.ConversationID, pcinfo.ID)
                End If
                pcinfo.Unregister(wellevex.UnregisterReason.Normal)
            End If
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a server-state message for the dispatchers from this server's role. A master reports
    ''' its master addresses, a standby its standby addresses, and any other server type sends
    ''' nothing. StackFrame(1) records the name of the calling method in the trace, showing who
    ''' changed the state.
    ''' </summary>
    Public Sub UpdateServerStateViaDispatcher(ByVal State As ServerState, ByVal Source As ServerStateChangeSource)
        Try
            Dim StateMessage As MSG_Dispatcher_ServerState = Nothing
            If ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Master Then
                StandbyTrace.Info("######## --> Server(", ServerDataAdminTasks.MCCServerData.MasterServer, ") State set to ", State, " [", ServerDataAdminTasks.MCCServerData.State, ",", ServerDataAdminTasks.MCCServerData.ServerType.ToString(), "]  from Source ", Source.ToString() & " :: ", New System.Diagnostics.StackFrame(1, True).GetMethod().Name)
                StateMessage = New MSG_Dispatcher_ServerState With {
                    .ServerAddress = ServerDataAdminTasks.MCCServerData.MasterServer,
                    .ServerAlternativeAddress = ServerDataAdminTasks.MCCServerData.MasterServerAlternativeAddress,
                    .StateChangeSource = Source,
                    .ServerType = wellevex.ServerType.Master,
                    .State = State,
                    .Version = AssemblyChecker.GetAssemblyVersion()
                }
            ElseIf ServerDataAdminTasks.MCCServerData.ServerType = wellevex.ServerType.Standby Then
                StandbyTrace.Info("######## --> Server(", ServerDataAdminTasks.MCCServerData.StandbyServer, ") State set to ", State, " [", ServerDataAdminTasks.MCCServerData.State, ",", ServerDataAdminTasks.MCCServerData.ServerType.ToString(), "]  from Source ", Source.ToString() & " :: ", New System.Diagnostics.StackFrame(1, True).GetMethod().Name)
                StateMessage = New MSG_Dispatcher_ServerState With {
                    .ServerAddress = ServerDataAdminTasks.MCCServerData.StandbyServer,
                    .ServerAlternativeAddress = ServerDataAdminTasks.MCCServerData.StandbyServerAlternativeAddress,
                    .StateChangeSource = Source,
                    .ServerType = wellevex.ServerType.Standby,
                    .State = State,
                    .Version = AssemblyChecker.GetAssemblyVersion()
                }
            End If

            If Not StateMessage Is Nothing Then
                ' Now we are on a healthy server, Inform the dispatchers
                DispatcherConfiguration.SendDispatcherMessage_ALL(StateMessage)
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each logged-in admin gets a fresh server-data response. If one send throws, the loop stops
    ''' and the remaining admins are skipped for this call.
    ''' </summary>
    Public Sub SendServerState()
        Try
            For Each Admin As Administration In AdministrationAdminTasks.LoggedinAdmins.Values
                Admin.Response_ServerData()
            Next
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

#Region "Email Retrieving"
    ''' <summary>
    ''' One-shot timer with a first interval of CHECKTIMERINTERVALL. It does not run until
    ''' StartEmailRetrieving starts it.
    ''' </summary>
    Friend WithEvents EmailRetrieverTimer As New Timers.Timer(CHECKTIMERINTERVALL) With {.AutoReset = False}
    Private ReadOnly MailRetriever As New EMailRetriever
    Private ReadOnly FaxRetriever As New FaxRetriever

    ''' <summary>
    ''' Stored mails are requeued first, and the first retrieval comes no earlier than the first
    ''' timer interval after that.
    ''' </summary>
    Public Sub StartEmailRetrieving()
        Try
            RequeueStoredMails()
            EmailRetrieverTimer.Start()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub RequeueStoredMails()
        Try
            ServerTrace.Info("Requeue stored mails")
            ' The requeue uses its own EMailRetriever instance, separate from the MailRetriever
            ' field that the timer uses.
            Dim requeuer As New EMailRetriever()
            requeuer.RequeueStored()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mail and fax are fetched only while the server state is Active; on any other state the tick
    ''' does nothing but reschedule. Because AutoReset is off, each retrieval finishes before the
    ''' next interval begins.
    ''' </summary>
    Private Sub EmailRetrieverTimer_Elapsed() Handles EmailRetrieverTimer.Elapsed
        Try
            If ServerDataAdminTasks.MCCServerData.State = ServerState.Active Then
                ServerTrace.Info("EmailRetrieverTimer elapsed")
                MailRetriever.RetrieveMail()
                FaxRetriever.RetrieveMail()
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        Finally
            If GlobalElements.ServerStopped = False Then
                If Not EmailRetrieverTimer Is Nothing Then
                    ' The registry value is in seconds. The default of 30 gives 30 × 1000 = 30000
                    ' ms until the next tick, and a new registry value takes effect at the next
                    ' reschedule.
                    EmailRetrieverTimer.Interval = EmailRetreiveTimeSpan * 1000
                    EmailRetrieverTimer.Start()
                End If
            End If
        End Try
    End Sub
#End Region

#Region "IndicatorEvaluator"
    ''' <summary>
    ''' One-shot timer with a 1000 ms interval that restarts itself. Evaluations therefore begin
    ''' about one second after the previous run ended, not on a fixed one-second grid.
    ''' </summary>
    Friend WithEvents IndicatorEvaluateTimer As New Timers.Timer(1000) With {.AutoReset = False}
    Public Sub StartIndicatorEvaluateTimer()
        Try
            IndicatorEvaluateTimer.Start()
        Catch ex As Exception
            AlarmTrace.Error(ex)
        End Try
    End Sub

    Private Sub IndicatorEvaluateTimer_Elapsed() Handles IndicatorEvaluateTimer.Elapsed
        Try
            AlarmTrace.Info("IndicatorEvaluateTimer elapsed")
            Dim evaluationWatch = New Stopwatch
            evaluationWatch.Start()
            ' The evaluators run in a fixed order: general, agent, contact, ACD, campaign. If one
            ' throws, the later ones are skipped for this tick and run again on the next.
            IndicatorEvaluatorAdminTasks.GeneralEvaluators.Evaluate()
            IndicatorEvaluatorAdminTasks.AgentEvaluators.Evaluate()
            IndicatorEvaluatorAdminTasks.ContactEvaluators.Evaluate()
            IndicatorEvaluatorAdminTasks.ACDEvaluators.Evaluate()
            IndicatorEvaluatorAdminTasks.CampaignEvaluators.Evaluate()
            evaluationWatch.Stop()
            ' Ticks divided by TicksPerMillisecond gives fractional milliseconds. For example,
            ' 25000 ticks / 10000 = 2.5 ms.
            AlarmTrace.Verbose("Performance indicators evaluated in ", evaluationWatch.Elapsed.Ticks / TimeSpan.TicksPerMillisecond, " ms")
        Catch ex As Exception
            AlarmTrace.Error(ex)
        Finally
            If Not IndicatorEvaluateTimer Is Nothing AndAlso GlobalElements.ServerStopped = False Then
                IndicatorEvaluateTimer.Start()
            End If
        End Try
    End Sub
#End Region

#Region "Registry access"
    ''' <summary>
    ''' Created with the System.Timers default AutoReset of True and a 10000 ms interval. The
    ''' handler switches AutoReset off and restarts it, so after the first tick the settings are
    ''' re-read 10 s after each read finishes.
    ''' </summary>
    Public WithEvents RegistryTimer As New Timers.Timer(10000)

    Public Sub RegistryTimer_Elapsed() Handles RegistryTimer.Elapsed
        Try
            ReadRegistryValues()
        Catch ex As Exception
            ServerTrace.Error(ex)
        Finally
            If Not RegistryTimer Is Nothing Then
                RegistryTimer.AutoReset = False
                RegistryTimer.Start()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes every setting read on each tick. Each reader traces its own errors, so a failed
    ''' value keeps its previous setting and the rest are still read. The main SQL connection string
    ''' is re-read here too. The monitoring connection strings and the time resolution are not.
    ''' </summary>
    Public Sub ReadRegistryValues()
        Try
            ReadTimeoutInWaitOnlyFromRegistry()
            ReadOutboundAbandonedThresholdFromRegistry()
            ReadODBCTimeOutFromRegistry()
            ReadSQLConnectionStringFromRegistry()
            ReadSQLCommandTimeoutFromRegistry()
            ReadMaxMessagesInBufferFromRegistry()
            ReadMaxTimeInCallStateFromRegistry()
            ReadMaxSelectSizeFromRegistry()
            ReadHelpLocationFromRegistry()
            ReadEmailRetreiveTimeSpanFromRegistry()
            ReadUnavailableTimeSpanFromRegistry()
            ReadIgnorePowerDialerLinePermissionDeniedFromRegistry()
            ReadMaxMarkTimeInSeconds()
            ReadSendPort6007Errors()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region


#Region "SendPort6007Errors/MaxMarkTimeInSeconds"
    Public SendPort6007Errors As Boolean = True
    Public MaxMarkTimeInSeconds As Integer = 5
    Private Sub ReadSendPort6007Errors()
        ' The value is stored as an integer. Any non-zero value means True, and with the default
        ' of 1 a missing value also gives True. A negative value falls back to the default and so
        ' also gives True.
        SendPort6007Errors = GetRegistryValue("SendPort6007Errors", 1) <> 0
    End Sub
    Private Sub ReadMaxMarkTimeInSeconds()
        MaxMarkTimeInSeconds = GetRegistryValue("MaxMarkTimeInSeconds", 5)
    End Sub
#End Region

#Region "GetTimeResolution"
    ''' <summary>
    ''' Cached time resolution that callers get when they don't ask for a re-read. It starts at one
    ''' hour.
    ''' </summary>
    Private _GetTimeResolution As TimeSpan = New TimeSpan(1, 0, 0)

    ''' <summary>
    ''' Without ReRead, the cached value is returned with no registry access. With ReRead, the
    ''' string value is parsed as a TimeSpan. An unparsable or missing value, or one under 15
    ''' minutes, falls back to one hour. Example: "00:30:00" is kept as 30 minutes, while "00:10:00"
    ''' becomes one hour. If the key chain is missing, the exception is traced and the previously
    ''' cached value is returned.
    ''' </summary>
    Public Function GetTimeResolution(Optional ByVal ReRead As Boolean = False) As TimeSpan
        Try
            Dim TimeResolution As New TimeSpan(1, 0, 0) ' Default: 1 hour
            If ReRead = True Then
                Dim optionskey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                If Not TimeSpan.TryParse(optionskey.GetValue("GetTimeResolution"), TimeResolution) Then
                    TimeResolution = New TimeSpan(1, 0, 0) ' Default: 1 hour
                Else
                    If TimeResolution < New TimeSpan(0, 15, 0) Then
                        TimeResolution = New TimeSpan(1, 0, 0) ' Default: 1 hour
                    End If
                End If
                _GetTimeResolution = TimeResolution
                optionskey.Close()
                optionskey = Nothing
            End If
            Return _GetTimeResolution
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return _GetTimeResolution
    End Function
#End Region

#Region "UnavailableForPhoneCall/EmailRetrieving"
    ''' <summary>
    ''' Seconds between mail checks, multiplied by 1000 when the email timer is rescheduled.
    ''' </summary>
    Private _EmailRetreiveTimeSpan As Integer = 30
    Public ReadOnly Property EmailRetreiveTimeSpan() As Integer
        Get
            Return _EmailRetreiveTimeSpan
        End Get
    End Property

    Private _UnavailableForPhoneCallWhenDestinationBusyTimeSpan As Integer = 10
    Public ReadOnly Property UnavailableForPhoneCallWhenDestinationBusyTimeSpan() As Integer
        Get
            Return _UnavailableForPhoneCallWhenDestinationBusyTimeSpan
        End Get
    End Property

    Public Sub ReadEmailRetreiveTimeSpanFromRegistry()
        Try
            _EmailRetreiveTimeSpan = GetRegistryValue("EmailRetreiveTimeSpan", 30)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub ReadUnavailableTimeSpanFromRegistry()
        Try
            _UnavailableForPhoneCallWhenDestinationBusyTimeSpan = GetRegistryValue("UnavailableForPhoneCallWhenDestinationBusyTimeSpan", 10)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "PowerDialer"
    Private _ignorePowerDialerLinePermissionDenied As Boolean = False
    Public ReadOnly Property IgnorePowerDialerLinePermissionDenied() As Boolean
        Get
            Return _ignorePowerDialerLinePermissionDenied
        End Get
    End Property

    Public Sub ReadIgnorePowerDialerLinePermissionDeniedFromRegistry()
        Try
            ' A missing value converts to False through CBool(Nothing), so the feature is off
            ' unless it is set.
            _ignorePowerDialerLinePermissionDenied = GetBooleanRegistryValue("IgnorePowerDialerLinePermissionDenied")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Tracing"
    ''' <summary>
    ''' Stores the trace settings. UpdateServerTraceLevels reads them when called without an
    ''' argument and saves them when settings are passed in.
    ''' </summary>
    Private TraceSettingsHandler As TraceSettingsStore(Of Struct_TraceSettings) = New TraceSettingsStore(Of Struct_TraceSettings)()

    ''' <summary>
    ''' Applies trace levels to every switch. With no argument, it reads the stored settings. With
    ''' an argument, it applies them and persists them afterwards. If nothing can be read, the
    ''' server configuration's trace settings are used as a fallback. Both the default switch and
    ''' the server switch take the Server key. An exception stops the remaining switches and also
    ''' skips the save.
    ''' </summary>
    Public Sub UpdateServerTraceLevels(Optional TraceSettings As Struct_TraceSettings = Nothing)
        Try
            Dim Save As Boolean = False
            If TraceSettings Is Nothing Then
                ' Read from registry
                TraceSettings = TraceSettingsHandler.Read()
            Else
                ' Save to registry
                Save = True
            End If

            If TraceSettings Is Nothing Then
                ' This fallback indexes the configuration dictionary directly, so a missing key
                ' throws. Switches after that key keep their old level.
                With ServerDataAdminTasks.MCCServerData.TraceSettings
                    Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, .Server(Server_TraceKeys.Server))
                    Registry.UpdateTraceLevel(TraceSwitches.GeneralTraceSwitch, .Server(Server_TraceKeys.General))
                    Registry.UpdateTraceLevel(TraceSwitches.GeneralMessagingTraceSwitch, .Server(Server_TraceKeys.GeneralMessaging))
                    Registry.UpdateTraceLevel(TraceSwitches.ServerTraceSwitch, .Server(Server_TraceKeys.Server))
                    Registry.UpdateTraceLevel(TraceSwitches.AlarmTraceSwitch, .Server(Server_TraceKeys.Alarm))
                    Registry.UpdateTraceLevel(TraceSwitches.StandbyTraceSwitch, .Server(Server_TraceKeys.Standby))
                    Registry.UpdateTraceLevel(TraceSwitches.ACDTraceSwitch, .Server(Server_TraceKeys.ACD))
                    Registry.UpdateTraceLevel(TraceSwitches.LicensingTraceSwitch, .Server(Server_TraceKeys.Licensing))
                    Registry.UpdateTraceLevel(TraceSwitches.AdminTraceSwitch, .Server(Server_TraceKeys.Admin))
                    Registry.UpdateTraceLevel(TraceSwitches.AgentTraceSwitch, .Server(Server_TraceKeys.Agent))
                    Registry.UpdateTraceLevel(TraceSwitches.PowerDialerTraceSwitch, .Server(Server_TraceKeys.PowerDialer))
                    Registry.UpdateTraceLevel(TraceSwitches.PreviewDialerTraceSwitch, .Server(Server_TraceKeys.PreviewDialer))
                    Registry.UpdateTraceLevel(TraceSwitches.StatisticsTraceSwitch, .Server(Server_TraceKeys.Statistics))
                    Registry.UpdateTraceLevel(TraceSwitches.CampaignTraceSwitch, .Server(Server_TraceKeys.Campaign))
                    Registry.UpdateTraceLevel(TraceSwitches.WallboardTraceSwitch, .Server(Server_TraceKeys.Wallboard))
                    Registry.UpdateTraceLevel(TraceSwitches.SNMPTraceSwitch, .Server(Server_TraceKeys.SNMP))
                    Registry.UpdateTraceLevel(TraceSwitches.ReportingTraceSwitch, .Server(Server_TraceKeys.Reporting))
                    Registry.UpdateTraceLevel(TraceSwitches.DatabaseAccessTraceSwitch, .Server(Server_TraceKeys.DataBaseAccess))
                    Registry.UpdateTraceLevel(TraceSwitches.AgentMessagingTraceSwitch, .Server(Server_TraceKeys.AgentMessaging))
                    Registry.UpdateTraceLevel(TraceSwitches.AdminMessagingTraceSwitch, .Server(Server_TraceKeys.AdminMessaging))
                    Registry.UpdateTraceLevel(TraceSwitches.WallboardMessagingTraceSwitch, .Server(Server_TraceKeys.WallboardMessaging))
                    Registry.UpdateTraceLevel(TraceSwitches.ACDMessagingTraceSwitch, .Server(Server_TraceKeys.ACDMessaging))
                    Registry.UpdateTraceLevel(TraceSwitches.DispatcherMessagingTraceSwitch, .Server(Server_TraceKeys.DispatcherMessaging))
                    Registry.UpdateTraceLevel(TraceSwitches.StandbyMessagingTraceSwitch, .Server(Server_TraceKeys.StandbyMessaging))

                    ' The syslog host is compared case-insensitively, and the writer is closed and
                    ' reconnected only when the host really changed.
                    If LogWriter.Host.ToLower <> .SyslogHost.ToLower() Then
                        LogWriter.Close()
                        LogWriter.Host = .SyslogHost
                        LogWriter.Connect()
                    End If
                End With
            Else
                With TraceSettings
                    ' Passed-in or stored settings may leave out keys, and each missing key
                    ' defaults to Verbose.
                    Registry.UpdateTraceLevel(TraceSwitches.DefaultTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Server), .Server(Server_TraceKeys.Server), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.GeneralTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.General), .Server(Server_TraceKeys.General), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.GeneralMessagingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.GeneralMessaging), .Server(Server_TraceKeys.GeneralMessaging), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.ServerTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Server), .Server(Server_TraceKeys.Server), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.AlarmTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Alarm), .Server(Server_TraceKeys.Alarm), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.StandbyTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Standby), .Server(Server_TraceKeys.Standby), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.ACDTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.ACD), .Server(Server_TraceKeys.ACD), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.LicensingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Licensing), .Server(Server_TraceKeys.Licensing), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.AdminTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Admin), .Server(Server_TraceKeys.Admin), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.AgentTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Agent), .Server(Server_TraceKeys.Agent), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.PowerDialerTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.PowerDialer), .Server(Server_TraceKeys.PowerDialer), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.PreviewDialerTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.PreviewDialer), .Server(Server_TraceKeys.PreviewDialer), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.StatisticsTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Statistics), .Server(Server_TraceKeys.Statistics), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.CampaignTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Campaign), .Server(Server_TraceKeys.Campaign), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.WallboardTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Wallboard), .Server(Server_TraceKeys.Wallboard), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.SNMPTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.SNMP), .Server(Server_TraceKeys.SNMP), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.ReportingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.Reporting), .Server(Server_TraceKeys.Reporting), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.DatabaseAccessTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.DataBaseAccess), .Server(Server_TraceKeys.DataBaseAccess), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.AgentMessagingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.AgentMessaging), .Server(Server_TraceKeys.AgentMessaging), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.AdminMessagingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.AdminMessaging), .Server(Server_TraceKeys.AdminMessaging), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.WallboardMessagingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.WallboardMessaging), .Server(Server_TraceKeys.WallboardMessaging), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.ACDMessagingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.ACDMessaging), .Server(Server_TraceKeys.ACDMessaging), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.DispatcherMessagingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.DispatcherMessaging), .Server(Server_TraceKeys.DispatcherMessaging), TraceLevel.Verbose))
                    Registry.UpdateTraceLevel(TraceSwitches.StandbyMessagingTraceSwitch, If(.Server.ContainsKey(Server_TraceKeys.StandbyMessaging), .Server(Server_TraceKeys.StandbyMessaging), TraceLevel.Verbose))

                    If LogWriter.Host.ToLower <> .SyslogHost.ToLower() Then
                        LogWriter.Close()
                        LogWriter.Host = .SyslogHost
                        LogWriter.Connect()
                    End If
                End With
            End If

            If Save Then
                ' Settings are saved only when they were passed in and after all of them were
                ' applied, so the stored settings match what is active.
                TraceSettingsHandler.Save(TraceSettings)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The log writer is created from a registry path under the project's own root, built from
    ''' OEMPath.
    ''' </summary>
    Public LogWriter As wellevex.Tracing.LogWriter = wellevex.Tracing.LogWriter.GetLogWriter("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Current\Tracing")
    ''' <summary>
    ''' Each trace object binds one facility to its switch. That is the switch
    ''' UpdateServerTraceLevels sets, so changing a level affects only the matching trace.
    ''' </summary>
    Public StandbyTrace As New wellevex.Tracing.Trace(TraceFacilities.StandbyTraceFacility, TraceSwitches.StandbyTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public ServerTrace As New wellevex.Tracing.Trace(TraceFacilities.ServerTraceFacility, TraceSwitches.ServerTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public PowerDialerTrace As New wellevex.Tracing.Trace(TraceFacilities.PowerDialerTraceFacility, TraceSwitches.PowerDialerTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public ACDTrace As New wellevex.Tracing.Trace(TraceFacilities.ACDTraceFacility, TraceSwitches.ACDTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public AdminTrace As New wellevex.Tracing.Trace(TraceFacilities.AdminTraceFacility, TraceSwitches.AdminTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public AgentTrace As New wellevex.Tracing.Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public PreviewDialerTrace As New wellevex.Tracing.Trace(TraceFacilities.PreviewDialerTraceFacility, TraceSwitches.PreviewDialerTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public CampaignTrace As New wellevex.Tracing.Trace(TraceFacilities.CampaignTraceFacility, TraceSwitches.CampaignTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public WallboardTrace As New wellevex.Tracing.Trace(TraceFacilities.WallboardTraceFacility, TraceSwitches.WallboardTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public LicensingTrace As New wellevex.Tracing.Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public StatisticsTrace As New wellevex.Tracing.Trace(TraceFacilities.StatisticsTraceFacility, TraceSwitches.StatisticsTraceSwitch, AssemblyChecker.GetAssemblyVersion())
    Public AlarmTrace As New wellevex.Tracing.Trace(TraceFacilities.AlarmTraceFacility, TraceSwitches.AlarmTraceSwitch, AssemblyChecker.GetAssemblyVersion())

    ''' <summary>
    ''' Gives each trace object the current server-state head. ServerStateTraceHead is called once
    ''' per trace, so every head is taken at the moment of its own call.
    ''' </summary>
    Public Sub UpdateTraceHeads()
        Try
            StandbyTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            ServerTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            PowerDialerTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            ACDTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            AdminTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            AgentTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            PreviewDialerTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            CampaignTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            WallboardTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            LicensingTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            StatisticsTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
            AlarmTrace.Head = ServerDataAdminTasks.ServerStateTraceHead()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub


    Public Sub ReadMaxMessagesInBufferFromRegistry()
        Try
            ' Sets the send-buffer limit on TCPConnection. The default of 300 applies when the
            ' value is missing or negative.
            TCPConnection.MaxMessagesInSendBuffer = GetRegistryValue("MaxMessagesInBuffer", 300)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

#End Region


#Region "TimeoutInWaitOnly"
    Private _TimeoutInWaitOnly As Boolean = False
    Public ReadOnly Property TimeoutInWaitOnly() As Boolean
        Get
            Return _TimeoutInWaitOnly
        End Get
    End Property

    Public Sub ReadTimeoutInWaitOnlyFromRegistry()
        Try
            ' The Boolean overload of GetRegistryValue is used, so a missing value gives False and
            ' an unreadable one also falls back to False.
            _TimeoutInWaitOnly = GetRegistryValue("TimeoutInWaitOnly", False)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "OutboundAbandonedThreshold"
    ''' <summary>
    ''' Holds 0 until the first ReadRegistryValues run, then the stored value or 2.
    ''' </summary>
    Private _OutboundAbandonedThreshold As Integer
    Public ReadOnly Property OutboundAbandonedThreshold() As Integer
        Get
            Return _OutboundAbandonedThreshold
        End Get
    End Property

    Public Sub ReadOutboundAbandonedThresholdFromRegistry()
        Try
            _OutboundAbandonedThreshold = GetRegistryValue("OutboundAbandonedThreshold", 2)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "ODBCTimeOut"
    ''' <summary>
    ''' Holds 0 until the first registry read, then the stored value or 120.
    ''' </summary>
    Private _ODBCTimeOut As Integer
    Public ReadOnly Property ODBCTimeOut() As Integer
        Get
            Return _ODBCTimeOut
        End Get
    End Property

    Public Sub ReadODBCTimeOutFromRegistry()
        Try
            _ODBCTimeOut = GetRegistryValue("ODBCTimeOut", 120)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "LogOnToWrapup LogOnToPBXAgent"
    ''' <summary>
    ''' Read from the live server configuration on each access, so it follows configuration reloads
    ''' without caching.
    ''' </summary>
    Public ReadOnly Property LogonWrapupState() As Boolean
        Get
            Return ServerDataAdminTasks.MCCServerData.LogonToWrapup
        End Get
    End Property
#End Region

#Region "Alarm Update Times (Warning/Info) (in SwyxManager each Alarm has its own intervall - here not)"
    ''' <summary>
    ''' Maps a severity to its update interval in the server configuration. A severity other than
    ''' Error, Warning or Info, or an exception, gives a zero TimeSpan.
    ''' </summary>
    Public ReadOnly Property AdminSeverityUpdateTime(ByVal adminSeverity As AdminSeverity) As TimeSpan
        Get
            Try
                Select Case adminSeverity
                    Case GeneralEnums.AdminSeverity.Error
                        Return ServerDataAdminTasks.MCCServerData.AdminSeverityUpdateTime.Error
                    Case GeneralEnums.AdminSeverity.Warning
                        Return ServerDataAdminTasks.MCCServerData.AdminSeverityUpdateTime.Warning
                    Case GeneralEnums.AdminSeverity.Info
                        Return ServerDataAdminTasks.MCCServerData.AdminSeverityUpdateTime.Info
                End Select
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try
            Return New TimeSpan
        End Get
    End Property
    Public ReadOnly Property AdminSeverityUpdateTimeForWarning() As TimeSpan
        Get
            Return ServerDataAdminTasks.MCCServerData.AdminSeverityUpdateTime.Warning
        End Get
    End Property
    Public ReadOnly Property AdminSeverityUpdateTimeForInfo() As TimeSpan
        Get
            Return ServerDataAdminTasks.MCCServerData.AdminSeverityUpdateTime.Info
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Looks up the configured logon activity by ID. It returns Nothing when the ID is not among
    ''' the loaded activities, and it fetches the activity dictionary twice.
    ''' </summary>
    Public Function LogonToActivity() As Struct_Activity
        If ActivityAdminTasks.Get_All_Activities().ContainsKey(ServerDataAdminTasks.MCCServerData.LogonToActivity) Then
            Return ActivityAdminTasks.Get_All_Activities()(ServerDataAdminTasks.MCCServerData.LogonToActivity)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' An empty field, before the first read or after reading an empty value, falls back to the
    ''' same built-in default that the reader uses.
    ''' </summary>
    Public ReadOnly Property HelpLocation() As String
        Get
            If String.IsNullOrEmpty(_HelpLocation) Then
                Return "http://help.wellevex.de"
            Else
                Return _HelpLocation
            End If
        End Get
    End Property
    Private _HelpLocation As String = String.Empty
    Public Sub ReadHelpLocationFromRegistry()
        Try
            _HelpLocation = GetRegistryValue("HelpLocation", "http://help.wellevex.de")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

#Region "Registry access"
    ''' <summary>
    ''' CreateSubKey opens each level or creates it when missing, and the last level is returned
    ''' writable. The caller must dispose the key, which DeleteRegistryValue does with Using.
    ''' </summary>
    Public Function CreateRegKey() As Microsoft.Win32.RegistryKey
        Return Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software").CreateSubKey("wellevex Limited").CreateSubKey("myContactCenter").CreateSubKey("Server").CreateSubKey("Current").CreateSubKey("Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
    End Function
    ''' <summary>
    ''' RegistryKey.DeleteValue throws when the value does not exist, so deleting an absent name
    ''' only leaves a trace entry.
    ''' </summary>
    Public Sub DeleteRegistryValue(ByVal Name As String)
        Try
            Using Options As Microsoft.Win32.RegistryKey = CreateRegKey()
                Options.DeleteValue(Name)
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("DeleteRegistryValue ", Name, " failed:  ", ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the stored integer, or the default when the value is missing, the key chain is
    ''' absent, or the value cannot be converted. A negative stored value also gives the default.
    ''' For example, -5 with default 30 gives 30, while 0 is returned as 0. The trace is checked for
    ''' Nothing because this can run before the trace fields are set up during module start.
    ''' </summary>
    Public Function GetRegistryValue(ByVal ValueName As String, ByVal DefaultValue As Integer) As Integer
        Dim ReturnValue = DefaultValue
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                ReturnValue = CInt(Options.GetValue(ValueName, DefaultValue))
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("GetIntegerRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
        Return If(ReturnValue >= 0, ReturnValue, DefaultValue)
    End Function

    ''' <summary>
    ''' A missing value converts to 0 through CInt(Nothing). On an exception the function falls off
    ''' its end and returns the Integer default of 0, so callers cannot tell 0 from absent or
    ''' failed.
    ''' </summary>
    Public Function GetIntegerRegistryValue(ByVal ValueName As String) As Integer
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                Return CInt(Options.GetValue(ValueName))
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("GetIntegerRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Opens the existing key for writing, so the write fails and is only traced if the path does
    ''' not exist yet. RegistryKey.SetValue stores an Integer as a DWORD.
    ''' </summary>
    Public Sub SetRegistryValue(ByVal ValueName As String, ByVal Value As Integer)
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options", True)
                Options.SetValue(ValueName, Value)
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("SetIntegerRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A missing value converts to False, and a failed read also returns False.
    ''' </summary>
    Public Function GetBooleanRegistryValue(ByVal valueName As String) As Boolean
        Try
            Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                Return CBool(regKey.GetValue(valueName))
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("GetBooleanRegistryValue ", valueName, " failed:  ", ex)
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The default is used both when the value is missing and when the read or conversion throws.
    ''' </summary>
    Public Function GetRegistryValue(ByVal ValueName As String, ByVal DefaultValue As Boolean) As Boolean
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                Return CBool(Options.GetValue(ValueName, DefaultValue))
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("GetBooleanRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
        Return DefaultValue
    End Function

    ''' <summary>
    ''' RegistryKey.SetValue stores a Boolean as its string form, "True" or "False". The CBool-based
    ''' readers above convert that text back.
    ''' </summary>
    Public Sub SetRegistryValue(ByVal ValueName As String, ByVal Value As Boolean)
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options", True)
                Options.SetValue(ValueName, Value)
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("SetBooleanRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Both a missing value and an empty stored string give the default, so a setting cannot be
    ''' cleared to empty through the registry.
    ''' </summary>
    Public Function GetRegistryValue(ByVal ValueName As String, ByVal DefaultValue As String) As String
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                Dim ReturnValue As String = CType(Options.GetValue(ValueName, DefaultValue), String)
                If Not String.IsNullOrEmpty(ReturnValue) Then
                    Return If(Not String.IsNullOrEmpty(ReturnValue), ReturnValue, DefaultValue)
                Else
                    Return DefaultValue
                End If
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("GetStringRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
        Return DefaultValue
    End Function

    ''' <summary>
    ''' A missing value comes back as Nothing, while a failed read returns String.Empty, so callers
    ''' should test with IsNullOrEmpty.
    ''' </summary>
    Public Function GetStringRegistryValue(ByVal ValueName As String) As String
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options")
                Return CType(Options.GetValue(ValueName), String)
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("GetStringRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
        Return String.Empty
    End Function

    Public Sub SetRegistryValue(ByVal ValueName As String, ByVal Value As String)
        Try
            Using Options As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software").OpenSubKey("wellevex Limited").OpenSubKey("myContactCenter").OpenSubKey("Server").OpenSubKey("Current").OpenSubKey("Options", True)
                Options.SetValue(ValueName, Value)
            End Using
        Catch ex As Exception
            If Not ServerTrace Is Nothing Then
                ServerTrace.Error("SetStringRegistryValue ", ValueName, " failed:  ", ex)
            End If
        End Try
    End Sub
#End Region

#Region "MaxSelectSize"
    ''' <summary>
    ''' Holds 100 until replaced by the stored value. A negative stored value is replaced by 100.
    ''' </summary>
    Private _MaxSelectSize As Integer = 100
    Public ReadOnly Property MaxSelectSize() As Integer
        Get
            Return _MaxSelectSize
        End Get
    End Property

    Public Sub ReadMaxSelectSizeFromRegistry()
        Try
            _MaxSelectSize = GetRegistryValue("MaxSelectSize", 100)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Max Time In Call state"
    ''' <summary>
    ''' Starts at 60 and is refreshed from the registry on each settings cycle.
    ''' </summary>
    Private _MaxTimeInCallState As Integer = 60
    Public ReadOnly Property MaxTimeInCallState() As Integer
        Get
            Return _MaxTimeInCallState
        End Get
    End Property

    Public Sub ReadMaxTimeInCallStateFromRegistry()
        Try
            _MaxTimeInCallState = GetRegistryValue("MaxTimeInCallState", 60)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "SQL Connection string"
    ''' <summary>
    ''' Friend, so other code in the assembly can overwrite it directly. The next ReadRegistryValues
    ''' run replaces it again.
    ''' </summary>
    Friend _SQLConnectionString As String = String.Empty
    Public ReadOnly Property SQLConnectionString() As String
        Get
            ' Loads on first use if the timer has not filled the field yet.
            If String.IsNullOrEmpty(_SQLConnectionString) Then
                ReadSQLConnectionStringFromRegistry()
            End If
            Return _SQLConnectionString
        End Get
    End Property

    Public Sub ReadSQLConnectionStringFromRegistry()
        Try
            ' The default points at the local machine's SQLEXPRESS instance with Windows
            ' authentication. For a machine named SRV1, the server part becomes SRV1\SQLEXPRESS.
            Dim defaultValue As String = "Integrated Security=SSPI;server=" & System.Environment.MachineName & "\SQLEXPRESS;initial catalog=myContactCenter"
            _SQLConnectionString = GetRegistryValue("ConnectionString", defaultValue)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "SQL Monitoring Connection string"
    Private _SQLMonitoringConnectionString As String = String.Empty
    Public ReadOnly Property SQLMonitoringConnectionString() As String
        Get
            ' Loaded lazily. An empty result is read again on every access.
            If String.IsNullOrEmpty(_SQLMonitoringConnectionString) Then
                ReadSQLMonitoringConnectionStringFromRegistry()
            End If
            ' The option is appended on every read. Callers get multiple active result sets
            ' regardless of the stored string.
            Return _SQLMonitoringConnectionString + ";MultipleActiveResultSets=True"
        End Get
    End Property

    Private _PostgreSQLMonitoringConnectionString As String = String.Empty
    Public ReadOnly Property PostgreSQLMonitoringConnectionString() As String
        Get
            If String.IsNullOrEmpty(_PostgreSQLMonitoringConnectionString) Then
                ReadPostgreSQLMonitoringConnectionStringFromRegistry()
            End If
            ' A fixed user name and password are appended to the stored string on every read.
            Return _PostgreSQLMonitoringConnectionString + ";Username=""myContactCenterTicket"";Password=""<PASSWORD>"""
        End Get
    End Property

    Public Sub ReadSQLMonitoringConnectionStringFromRegistry()
        Try
            Dim defaultValue As String = "Integrated Security=SSPI;server=" & System.Environment.MachineName & "\SQLEXPRESS;initial catalog=myContactCenter"
            _SQLMonitoringConnectionString = GetRegistryValue("MonitoringConnectionString", defaultValue)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub ReadPostgreSQLMonitoringConnectionStringFromRegistry()
        Try
            Dim defaultValue As String = ""
            ' This reads the same registry value as the SQL monitoring string. With nothing stored
            ' the field stays empty, and every property access tries the registry again.
            _PostgreSQLMonitoringConnectionString = GetRegistryValue("MonitoringConnectionString", defaultValue)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' -1 marks "not read yet". A missing stored value also yields -1, so the registry is read
    ''' again on each access until a value exists.
    ''' </summary>
    Private _SQLMonitoringDatabaseType As DatabaseType = -1
    Public ReadOnly Property SQLMonitoringDatabaseType() As DatabaseType
        Get
            If _SQLMonitoringDatabaseType = -1 Then
                ReadSQLMonitoringDatabaseTypeFromRegistry()
            End If
            Return _SQLMonitoringDatabaseType
        End Get
    End Property

    Private Sub ReadSQLMonitoringDatabaseTypeFromRegistry()
        Try
            Dim defaultValue As DatabaseType = -1
            ' The integer overload is used, so a negative stored value is replaced by the default
            ' of -1.
            _SQLMonitoringDatabaseType = GetRegistryValue("MonitoringDatabaseType", defaultValue)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "SQL command timeout"
    ''' <summary>
    ''' Starts at 10000, so the lazy read in the getter happens only if 0 was stored. A stored 0
    ''' makes every access read the registry again. The value is used as a SqlCommand timeout in
    ''' seconds.
    ''' </summary>
    Private _SQLCommandTimeout As Integer = 10000
    Public ReadOnly Property SQLCommandTimeout() As Integer
        Get
            If (_SQLCommandTimeout = 0) Then
                ReadSQLCommandTimeoutFromRegistry()
            End If
            Return _SQLCommandTimeout
        End Get
    End Property

    Public Sub ReadSQLCommandTimeoutFromRegistry()
        Try
            _SQLCommandTimeout = GetRegistryValue("SQLCommandTimeout", 10000)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "SQL Access Methods"
    ''' <summary>
    ''' Each of these helpers parses the current main connection string again with
    ''' SqlConnectionStringBuilder. With the built-in default string, UserID and Password are empty,
    ''' IntegratedSecurity is True, InitialCatalog is the catalog named in it and DataSource is the
    ''' local SQLEXPRESS instance.
    ''' </summary>
    Public Function CurrentSQLUser() As String
        Dim Builder As New SqlClient.SqlConnectionStringBuilder(GlobalElements.SQLConnectionString)
        Return Builder.UserID
    End Function
    Public Function CurrentSQLDatabase() As String
        Dim Builder As New SqlClient.SqlConnectionStringBuilder(GlobalElements.SQLConnectionString)
        Return Builder.InitialCatalog
    End Function
    Public Function CurrentSQLServer() As String
        Dim Builder As New SqlClient.SqlConnectionStringBuilder(GlobalElements.SQLConnectionString)
        Return Builder.DataSource
    End Function
    Public Function CurrentSQLIntegratedSecurity() As Boolean
        Dim Builder As New SqlClient.SqlConnectionStringBuilder(GlobalElements.SQLConnectionString)
        Return Builder.IntegratedSecurity
    End Function
    Public Function CurrentSQLPassword() As String
        Dim Builder As New SqlClient.SqlConnectionStringBuilder(GlobalElements.SQLConnectionString)
        Return Builder.Password
    End Function
#End Region


    ''' <summary>
    ''' ThreadPool.GetAvailableThreads reports free threads, not the maximum, so lower numbers mean
    ''' a busier pool. Any error gives an empty string, so tracing never throws.
    ''' </summary>
    Public Function TraceThreadPools() As String
        Try
            Dim WorkerThreads As Integer
            Dim CompletionPortThreads As Integer
            ThreadPool.GetAvailableThreads(WorkerThreads, CompletionPortThreads)
            Return "MSThreadpool:Workers: " & WorkerThreads & " AsyncEA: " & CompletionPortThreads
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Exceptions are ignored so that shutdown can continue even when the log thread cannot be
    ''' stopped.
    ''' </summary>
    Public Sub StopLogging()
        Try
            If Not LogWriter Is Nothing Then
                LogWriter.StopThread()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Const CathegoryLength As Integer = 25
    ''' <summary>
    ''' Guards CheckContacts through Monitor.TryEnter, so an overlapping run skips instead of
    ''' waiting.
    ''' </summary>
    Private ContactCheckLock As New Object()
    Public SkillLanguageTargets As New ServerSkillLanguageTargets

#Region " Datatable and row to string functions "

    ''' <summary>
    ''' Formats a table as fixed-width text between two marker lines. Each name and cell is padded
    ''' on the left to 20 characters and then cut to the first 20, which right-aligns short values.
    ''' Example: "ID" becomes 18 spaces followed by "ID", and a 25-character name keeps its first 20
    ''' characters. A DBNull cell converts to an empty string and so shows as 20 spaces.
    ''' </summary>
    Public Function DataTableToString(ByVal DataTable As DataTable, ByVal header As String) As String
        Dim ColumnNames As String = String.Empty
        For Each Column As DataColumn In DataTable.Columns
            ColumnNames &= Left(Column.ColumnName.PadLeft(20), 20) & " | "
        Next
        Dim programText As String = String.Empty
        For Each DataRow As DataRow In DataTable.Rows
            programText &= RowData(DataRow) & Environment.NewLine
        Next
        Return Environment.NewLine & "######################################################################################" & Environment.NewLine & header & Environment.NewLine & ColumnNames & Environment.NewLine & programText & "######################################################################################"
    End Function

    ''' <summary>
    ''' Uses the same 20-character rule as the header, so cells line up under their column names.
    ''' </summary>
    Private Function RowData(ByVal Row As DataRow) As String
        Dim RowDataText As String = ""
        For Each Column As DataColumn In Row.Table.Columns
            RowDataText &= Left(Row(Column.ColumnName).ToString.PadLeft(20), 20) & " | "
        Next
        Return RowDataText
    End Function

    Public Sub TraceDataTable(ByVal MyData As DataTable, ByVal Trailer As String)
        ' The string is built only when verbose statistics tracing is on and the table has rows,
        ' so the cost of formatting is avoided otherwise.
        If (TraceSwitches.StatisticsTraceSwitch.TraceVerbose And Not MyData.Rows.Count = 0) Then
            StatisticsTrace.Verbose(DataTableToString(MyData, Trailer))
        End If
    End Sub

    ''' <summary>
    ''' Writes one row as name/value pairs. The trailer is padded to 20 but not cut, and the last
    ''' pair keeps its trailing separator.
    ''' </summary>
    Public Sub TraceRow(ByVal Row As DataRow, ByVal Trailer As String)
        If (TraceSwitches.StatisticsTraceSwitch.TraceVerbose) Then
            Dim content As String = ""
            Trailer = Trailer.PadLeft(20)
            For Each Column As DataColumn In Row.Table.Columns
                content &= Column.ColumnName & ": " & Row(Column.ColumnName).ToString() & ", "
            Next
            StatisticsTrace.Verbose(Trailer, ":", content)
        End If
    End Sub

#End Region

#Region "Table refresh"
    ''' <summary>
    ''' Reloads every configuration cache from the database in a fixed sequence. There is no
    ''' exception handling here, so a failing loader stops the remaining ones and the exception goes
    ''' to the caller. The private skill and language are added after skills and languages are
    ''' loaded.
    ''' </summary>
    Public Sub RefreshTables()
        RoutingGroupAdminTasks.Load_RoutingGroups()
        UserProfileGroupAdminTasks.Load_AgentProfileGroups()
        HolidaysAdminTasks.Load_Holidays()
        ACDHolidayAdminTasks.Load_ACDHolidays()
        CampaignHolidayAdminTasks.Load_CampaignHolidays()
        AdminACDAdminTasks.Load_AdminACDs()
        AdministrationAdminTasks.Load_Admins()
        SkillAdminTasks.Load_Skills()
        LanguageAdminTasks.Load_Languages()
        ServerDataAdminTasks.Load_ServerData()
        BlendingSchemeAdminTasks.Load_BlendingSchemes()
        SkillQualificationAdminTasks.Load_SkillQualifications()
        SkillGroupAdminTasks.Load_SkillGroups()
        SkillPhonesAdminTasks.Load_SkillPhones()
        SkillAdminTasks.Load_AgentSkills()
        CallClassificationAdminTasks.Load_Classifier()
        ActivityAdminTasks.Load_Activities()
        LanguageQualificationAdminTasks.Load_LanguageQualifications()
        LanguageGroupAdminTasks.Load_LanguageGroups()
        LanguageAdminTasks.Load_AgentLanguages()
        ACDAdminTasks.Load_ACDs()
        AdminACDProfileAdminTasks.Load_AdminACDProfiles()
        AgentAdminTasks.Load_Agents()
        AgentAdminTasks.UpdateKnownNumberCache()
        VIPClassFilterAdminTasks.Load_VIPClassFilters()
        VIPClassAdminTasks.Load_VIPClasses()
        SkillVIPsAdminTasks.Load_SkillVIPs()
        ConversationClassAdminTasks.Load_ConversationClasses()
        PhoneClassAdminTasks.Load_PhoneClasses()
        CampaignAdminTasks.Load_Campaigns()
        CrystalReportAdminTasks.Load_CrystalReports()
        ReportAdminTasks.Load_Reports()
        ReportDesignAdminTasks.Load_ReportDesigns()
        WallboardDisplaysAdminTasks.Load_WallboardDisplays()
        WallboardConfigurationsAdminTasks.Load_WallboardConfigurations()
        SeverityAdminTasks.LoadSeverities()
        SkillAdminTasks.AddOrUpdatePrivateSkill()
        LanguageAdminTasks.AddOrUpdatePrivateLanguage()
        SeverityMappingAdminTasks.LoadSeverityMappings()
        PerformanceIndicatorAdminTasks.LoadPerformanceIndicators()
        BoilerPlateAdminTasks.LoadBoilerPlates()
        SpellCheckerDictionariesAdminTasks.Load_SpellCheckerDictionaries()
    End Sub
#End Region

#Region "Master/Standby Server updates based on licensing"
    ''' <summary>
    ''' Takes the server type from licensing and copies it into the server data and the global trace
    ''' setting. If a peer client exists, dispatchers get the new configuration and every logged-in
    ''' admin gets fresh server data. Otherwise a replication partner is created. There is no Try,
    ''' so exceptions go to the caller.
    ''' </summary>
    Public Sub UpdateServerType()
        ServerDataAdminTasks.MCCServerData.ServerType = MCCLicensingModule.Licensing.LicensingState.ServerType
        wellevex.Tracing.Trace.ServerType = ServerDataAdminTasks.MCCServerData.ServerType
        If Not MasterStandby_PeerServer Is Nothing Then
            DispatcherConfiguration.SendDispatcherConfigMessage_ALL(ServerStateChangeSource.LicensingRead)
            For Each Admin As Administration In AdministrationAdminTasks.LoggedinAdmins.Values
                Admin.Response_ServerData()
            Next
        Else
            ServerDataAdminTasks.CreateReplicationPartner()
        End If
    End Sub

    ''' <summary>
    ''' Both peer-connection handlers are empty, so connection events from the replication client
    ''' trigger no action in this module.
    ''' </summary>
    Private Sub MasterStandby_PeerServer_OnConnected() Handles MasterStandby_PeerServer.OnConnected
    End Sub

    Private Sub MasterStandby_PeerServer_OnConnectionLost() Handles MasterStandby_PeerServer.OnConnectionLost
    End Sub

#End Region

#Region "Checking contacts in inconsistent state"
    ''' <summary>
    ''' Removes conversations that have been Finalized for more than 10 seconds. If another check is
    ''' already running, TryEnter fails and the call returns at once. Candidates are collected first
    ''' and removed in a second loop, so the collections are not changed while they are being
    ''' enumerated.
    ''' </summary>
    Public Sub CheckContacts()
        If (System.Threading.Monitor.TryEnter(ContactCheckLock) = True) Then
            Try
                Dim ThisMoment As Date = Now
                Dim ForgetConversations As New Generic.List(Of Conversation)

                For Each contact As Conversation In ConversationAdminTasks.Conversations.Values
                    If contact.State = ConversationState.Finalized Then
                        ' Example: a conversation finalized 11 s ago is removed, while one
                        ' finalized exactly 10 s ago stays until a later check.
                        If (Now - contact.StateStartTime(ConversationState.Finalized)).TotalSeconds > 10 Then
                            ForgetConversations.Add(contact)
                        End If
                    End If
                Next
                For Each Conversation As Conversation In ForgetConversations
                    ServerTrace.Info("CHECK: Remove finalized Conversation ", Conversation)
                    ' The Finalized state is set again with this check's timestamp, so the state
                    ' message, the unregister notice and the removal all carry the same time.
                    Conversation.SetState(ConversationState.Finalized, ThisMoment)
                    SendMessagesToAll.SendAll(New MSG_Conversation_State() With {
                        .GUID = Conversation.GUID,
                        .ChangeTime = ThisMoment,
                        .State = ConversationState.Finalized
                        })
                    SendMessagesToAll.Response_Contact_Unregister_All(Conversation, ThisMoment)
                    ConversationAdminTasks.RemoveContact(Conversation)
                Next
                Dim ForgetInboundConversations As New Generic.List(Of InboundConversation)
                For Each contact As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
                    If contact.State = ConversationState.Finalized Then
                        ' Inbound conversations are measured against the fixed ThisMoment, while
                        ' the general pass above uses Now on each test.
                        If (ThisMoment - contact.StateStartTime(ConversationState.Finalized)).TotalSeconds > 10 Then
                            ForgetInboundConversations.Add(contact)
                        End If
                    End If
                Next
                For Each InboundConversation As InboundConversation In ForgetInboundConversations
                    ServerTrace.Info("CHECK: Remove finalized Inbound Conversation ", InboundConversation)
                    InboundConversation.SetState(ConversationState.Finalized, ThisMoment)
                    SendMessagesToAll.SendAll(New MSG_Conversation_State() With {
                        .GUID = InboundConversation.GUID,
                        .ChangeTime = ThisMoment,
                        .State = ConversationState.Finalized
                        })
                    SendMessagesToAll.Response_Contact_Unregister_All(InboundConversation, ThisMoment)
                    InboundConversationAdminTasks.RemoveInboundContact(InboundConversation)
                Next

            Catch ex As Exception
                ServerTrace.Error(ex)
            Finally
                ' Exit runs only inside the branch where TryEnter succeeded, so the monitor is
                ' released only by the thread that owns it.
                System.Threading.Monitor.Exit(ContactCheckLock)
            End Try
        End If
    End Sub
#End Region

#Region "Campaign con problems"
    ''' <summary>
    ''' Acts only on a campaign that is manually open and set to close on PBX errors. Admins are
    ''' warned first, then the campaign is closed and saved. Example: a reason named Busy on the
    ''' customer line gives "Busy for Outgoing Line (Customer Line)" as text and "Busy in Campaign "
    ''' plus the campaign name as type. Any exception, including one from saving, is traced on the
    ''' power-dialer trace.
    ''' </summary>
    Public Sub CloseCampaignWithWarning(ByVal Campaign As Campaign, ByVal OnCustomerLine As Boolean, ByVal DisconnectReason As VellaTo.SwyxWareRelated.DisconnectReason)
        If Campaign.ManualOpen = True Then
            Try
                If Campaign.CloseOnPBXError = True Then
                    Dim Info As New MSG_Admin_GeneralInfo()
                    If OnCustomerLine = True Then
                        Info.InfoText = DisconnectReason.ToString() & " for Outgoing Line (Customer Line)"
                        Info.InfoType = DisconnectReason.ToString() & " in Campaign " & Campaign.Name
                    Else
                        Info.InfoText = DisconnectReason.ToString() & " for Ingoing Line (Agent Line)"
                        Info.InfoType = DisconnectReason.ToString() & " in Campaign " & Campaign.Name
                    End If
                    Info.InfoHead = "Wrong configuration"
                    SendOrStoreAdminMessage(Info)
                    Campaign.ManualOpen = False
                    CampaignAdminTasks.Save_Campaign(Campaign, False)
                End If
            Catch ex As Exception
                PowerDialerTrace.Error(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' The string overload closes the campaign whether or not CloseOnPBXError is set. Closing and
    ''' warning run in separate Try blocks, so admins are still warned when saving fails. Here the
    ''' campaign is closed before the warning is built.
    ''' </summary>
    Public Sub CloseCampaignWithWarning(ByVal Campaign As Campaign, ByVal OnCustomerLine As Boolean, ByVal Reason As String)
        If Campaign.ManualOpen = True Then
            Try
                Campaign.ManualOpen = False
                CampaignAdminTasks.Save_Campaign(Campaign, False)
            Catch ex As Exception
                PowerDialerTrace.Error(ex)
            End Try
            Try
                Dim Info As New MSG_Admin_GeneralInfo()
                If OnCustomerLine = True Then
                    Info.InfoText = Reason.ToString() & " for Outgoing Line (Customer Line)"
                    Info.InfoType = Reason.ToString() & " in Campaign " & Campaign.Name
                Else
                    Info.InfoText = Reason.ToString() & " for Ingoing Line (Agent Line)"
                    Info.InfoType = Reason.ToString() & " in Campaign " & Campaign.Name
                End If
                Info.InfoHead = "Wrong configuration"
                SendOrStoreAdminMessage(Info)
            Catch ex As Exception
                PowerDialerTrace.Error(ex)
            End Try
        End If
    End Sub
#End Region

#Region "Admin SQL Failure"
    ''' <summary>
    ''' Warns admins only when the exception is Nothing or is exactly a SqlException or an
    ''' InvalidOperationException. GetType() Is compares exact types, so subclasses of these are
    ''' ignored. Constructing SqlConnection only parses the string without opening it, which gives
    ''' the database and server names. A parse failure just leaves them out of the text.
    ''' </summary>
    Public Sub SendAdminSQLFailure(ByVal Exception As Exception)
        Try
            If Exception Is Nothing OrElse Exception.GetType() Is GetType(SqlException) OrElse Exception.GetType() Is GetType(InvalidOperationException) Then
                Dim Message As New MSG_PopupMessage()

                With Message
                    .PopupHead = Localizer.Localize("SQLFailure")
                    Dim DBInfo As String = String.Empty
                    Try
                        Dim Connection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)
                        DBInfo = Connection.Database & " on DB Server " & Connection.DataSource
                    Catch ex As Exception
                    End Try
                    .PopupBody = "SQL Server unavailable or of poor performance. " & Environment.NewLine & Environment.NewLine &
                          "You might loose statistical data until this issue resolved. " & Environment.NewLine & Environment.NewLine &
                          "Please recover this situation Servertime.Now and restart all myContactCenter servers " & Environment.NewLine &
                          "connected to this database " & If(String.IsNullOrEmpty(DBInfo), String.Empty, "(" + DBInfo + ")")
                    ' Logged with Always so that the text reaches the log whatever the trace
                    ' level. It is then broadcast to admins, or stored until one logs on.
                    ServerTrace.Always("Send to Admins: ", .PopupBody)
                    .IconType = EventLogType.Error
                End With

                SendOrStoreAdminMessage(Message)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Admin SQLStopStatistics"
    ''' <summary>
    ''' Sent without any check on an exception. Unlike the failure popup, a failure to parse the
    ''' connection string is traced here.
    ''' </summary>
    Public Sub SendAdminSQLStopStatistics()
        Try
            Dim Message As New MSG_PopupMessage()

            With Message
                .PopupHead = Localizer.Localize("SQLStop")
                Dim DBInfo As String = String.Empty
                Try
                    Dim Connection As New SqlClient.SqlConnection(GlobalElements.SQLConnectionString)
                    DBInfo = Connection.Database & " on DB Server " & Connection.DataSource
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
                .PopupBody = "SQL Server of poor performance, thats why the writer is currently stopped. " & Environment.NewLine & Environment.NewLine &
                      "You will loose all statistical data until this issue resolved. " & Environment.NewLine & Environment.NewLine &
                      "Please recover this situation Servertime.Now and restart all myContactCenter servers " & Environment.NewLine &
                      "connected to this database " & If(String.IsNullOrEmpty(DBInfo), String.Empty, "(" + DBInfo + ")")
                ServerTrace.Always("Send to Admins: ", .PopupBody)
                .IconType = EventLogType.Error
            End With

            SendOrStoreAdminMessage(Message)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Skill/Language Qualification Level Mapping"
    ''' <summary>
    ''' Maps an old skill qualification level to its level after another level was deleted. The
    ''' count is the number of qualifications now loaded. It returns -1 when no qualifications
    ''' remain, when the level is above count + 1, or when KnowledgeLevel.IsQualified rejects the
    ''' level against Int32.MaxValue. For a level up to the count, the result drops by one when
    ''' IsQualified accepts the deleted level against level - 1. For level count + 1, it drops by
    ''' one when IsQualified accepts it against the level itself. Example: with 3 levels left, level
    ''' 5 gives -1. The caller's method name is traced through StackFrame(1).
    ''' </summary>
    Function mapSkillQualificationLevel(ByVal level As Integer, ByVal deletedLevel As Integer) As Integer
        ' deletedLevel < level - 1 => there is still at least one level higher than the new deleted level => all higher levels have to shifted to it's level -1
        ' levels higher than the new deleted are always increased => still the same level or higher.
        ' if we delete a level on top (highest level) then only the remaining level which was the highest is decreased to it's previous level - 1
        ' all other levels are unchanged so remain their level
        ServerTrace.Info("mapSkillQualification, Caller: ", New System.Diagnostics.StackFrame(1, True).GetMethod().Name)
        If (SkillQualificationAdminTasks.skillQualifications.Count >= 1 AndAlso KnowledgeLevel.IsQualified(level, Int32.MaxValue)) Then
            If (level <= SkillQualificationAdminTasks.skillQualifications.Count) Then
                If (KnowledgeLevel.IsQualified(deletedLevel, level - 1)) Then
                    Return level - 1
                End If
                Return level
            ElseIf (level = SkillQualificationAdminTasks.skillQualifications.Count + 1) Then    ' the highest level is deleted
                If (KnowledgeLevel.IsQualified(deletedLevel, level)) Then
                    Return level - 1
                End If
                Return level
            End If
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Same mapping as for skill qualifications, using the loaded language qualification count.
    ''' Levels above count + 1, or cases with no language qualifications left, give -1. Level count
    ''' + 1 is tested against the level itself, and lower levels against level - 1.
    ''' </summary>
    Function mapLanguageQualificationLevel(ByVal level As Integer, ByVal deletedLevel As Integer) As Integer
        ' deletedLevel < level => there is still at least one level higher than the new deleted level => all higher levels have to shifted to it's level -1
        ' levels higher than the new deleted are always increased => still the same level or higher.
        ' if we delete a level on top (highest level) then only the remaining level which was the highest is decreased to it's previous level - 1
        ' all other levels are unchanged so remain their level
        ServerTrace.Info("mapLanguageQualification, Caller: ", New System.Diagnostics.StackFrame(1, True).GetMethod().Name)
        If (LanguageQualificationAdminTasks.LanguageQualifications.Count >= 1 AndAlso KnowledgeLevel.IsQualified(level, Int32.MaxValue)) Then
            If (level <= LanguageQualificationAdminTasks.LanguageQualifications.Count) Then
                If (KnowledgeLevel.IsQualified(deletedLevel, level - 1)) Then
                    Return level - 1
                End If
                Return level
            ElseIf (level = LanguageQualificationAdminTasks.LanguageQualifications.Count + 1) Then ' the highest level is deleted
                If (KnowledgeLevel.IsQualified(deletedLevel, level)) Then
                    Return level - 1
                End If
                Return level
            End If
        End If

        Return -1
    End Function
#End Region

End Module
