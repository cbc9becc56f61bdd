using System;
using System.Collections.Generic;
using System.Linq;
using VellaTo;
using VellaTo.AgentMessaging;
using VellaTo.AlarmMessaging;
using VellaTo.AlarmSystem;
using VellaTo.CallMessaging;
using VellaTo.ConversationMessaging;
using VellaTo.GeneralDefinitions;
using VellaTo.GeneralMessaging;
using VellaTo.ReportMessaging;
using wellevex.Client.GeneralDefinitions;
using wellevex.LicensingFramework;
using wellevex.LicensingFramework.Messages;
using wellevex.Messaging;
using wellevex.Tickets.Messages;
using wellevex.Tracing;
using wellevex.Versioning;
using AdministratorMessaging = VellaTo.AdministratorMessaging;

namespace wellevex.Client
{
    /// <summary>
    /// Base of the client APIs (agent, administration, wallboard): holds the connection to the
    /// server, the data the server sends (agents, conversations, skills, languages, ...) and the
    /// events that report changes to it. The subclasses create their ClientServerConnection,
    /// which dispatches incoming messages to the public HandleMessage methods of the API.
    /// </summary>
    public class ClientAPI
    {
        #region events
        public event EventHandler Connected;
        public event EventHandler<DisconnectEventArgs> Disconnected;

        public event EventHandler<LicensingEventArgs> LicensingReceived;
        public event EventHandler<TicketReceiveEventArgs> TicketsReceived;
        public event EventHandler<MailFaxContentReceiveEventArgs> MailFaxContentReceived;
        public event EventHandler<MailFaxContentReceiveEventArgs> CorrespondingMailFaxContentReceived;
        public event EventHandler<EventArgClasses.AnonymizedPersonalDataResultEventArgs> AnonymizedPersonalDataResultReceived;
        public event EventHandler<EventArgClasses.DeletedPersonalDataResultEventArgs> DeletedPersonalDataResultReceived;
        public event EventHandler<PhonecallContentReceiveEventArgs> PhonecallContentReceived;
        public event EventHandler<ChatContentReceiveEventArgs> ChatContentReceived;
        public event EventHandler<PopupMessageEventArgs> PopupMessageReceived;
        public event EventHandler ServerDataReceived;
        public event EventHandler RealtimeAgentStatisticsReceived;
        public event EventHandler AnyACDStateChanged;

        public event EventHandler<AdministratorLogonEventArgs> AdministratorLoggedOn;
        public event EventHandler<AdministratorLogoffEventArgs> AdministratorLoggedOff;

        public event EventHandler<AgentsReplacedEventArgs> AgentsReplaced;
        public event EventHandler<AgentLogonEventArgs> AgentLoggedOn;
        public event EventHandler<AgentLogoffEventArgs> AgentLoggedOff;
        public event EventHandler<AgentEventArgs> AgentConfigChanged;
        public event EventHandler<ActivityEventArgs> AgentActivityChanged;
        public event EventHandler<IdleEventArgs> AgentIdleChanged;
        public event EventHandler<AgentWrapupEventArgs> AgentWrapupChanged;
        public event EventHandler<AgentWrapupDurationEventArgs> AgentWrapupDurationReceived;
        public event EventHandler<AgentWrapupTerminatedEventArgs> AgentWrapupTerminated;
        public event EventHandler<AgentCTIStateEventArgs> AgentCTIStateChanged;
        public event EventHandler<AgentMicrophoneMuteChangeEventArgs> AgentMicrophoneMuteChanged;
        public event EventHandler<AgentOutgoingNumberSuppressStateEventArgs> AgentOutgoingNumberSuppressStateChanged;
        public event EventHandler<AgentPBXEventArgs> AgentPBXChanged;
        public event EventHandler<AgentPBXLoginModeChangeEventArgs> AgentPBXLoginModeChanged;
        public event EventHandler<AgentLineStateChangeEventArgs> AgentLineStateChanged;
        public event EventHandler<AgentChannelAddEventArgs> AgentChannelAdded;
        public event EventHandler<AgentChannelRemoveEventArgs> AgentChannelRemoved;
        public event EventHandler<AgentChannelStateEventArgs> AgentChannelStateChanged;
        public event EventHandler<AgentUnavailableForPhoneCallUntilEventArgs> AgentUnavailableForPhoneCallUntilChanged;
        public event EventHandler<AgentIsEMailSupervisedEventArgs> AgentIsEMailSupervisedChanged;

        public event EventHandler<ConversationsReplacedEventArgs> ConversationsReplaced;
        public event EventHandler<ConversationEventArgs> ConversationRegistered;
        public event EventHandler<ConversationEventArgs> ConversationUnregistered;
        public event EventHandler<ConversationStateChangedEventArgs> ConversationStateChanged;
        public event EventHandler<ConversationAgentEventArgs> ConversationAgentChanged;
        public event EventHandler<ConversationContactIDEventArgs> ConversationContactIDChanged;
        public event EventHandler<ConversationSkillChangedEventArgs> ConversationSkillChanged;
        public event EventHandler<ConversationLanguageEventArgs> ConversationLanguageChanged;
        public event EventHandler<ConversationTypeEventArgs> ConversationTypeChanged;
        public event EventHandler<ConversationPBXClusterMemberEventArgs> ConversationPBXClusterMemberChanged;
        public event EventHandler<ConversationPositionEventArgs> ConversationPositionChanged;
        public event EventHandler<ConversationQueueTimeEventArgs> ConversationQueueTimeChanged;
        public event EventHandler<ConversationStartTimeEventArgs> ConversationStartTimeChanged;
        public event EventHandler<ConversationQuickPickEventArgs> ConversationQuickPicked;
        public event EventHandler<ConversationRecipientEventArgs> ConversationRecipientChanged;
        public event EventHandler<ConversationSenderEventArgs> ConversationSenderChanged;
        public event EventHandler<ConversationVIPClassEventArgs> ConversationVIPClassChanged;
        public event EventHandler<ConversationContactClassEventArgs> ConversationContactClassChanged;
        public event EventHandler<ConversationRecordingEventArgs> ConversationRecordingChanged;
        public event EventHandler<ConversationRecordingPermissionEventArgs> ConversationRecordingPermissionReceived;
        public event EventHandler<ConversationIsSupervisedEventArgs> ConversationIsSupervisedChanged;
        public event EventHandler<ConversationInSupervisorReviewEventArgs> ConversationInSupervisorReviewChanged;
        public event EventHandler<ConversationIntrusionModeEventArgs> ConversationIntrusionModeChanged;
        public event EventHandler<ConversationAttachedDataEventArgs> ConversationAttachedDataReceived;
        public event EventHandler<ConversationAttachedDataElementAddEventArgs> ConversationAttachedDataElementAdded;
        public event EventHandler<ConversationAttachedDataElementRemoveEventArgs> ConversationAttachedDataElementRemoved;

        public event EventHandler<AlarmsReceivedEvent> AlarmsReceived;
        public event EventHandler<AlarmOccurredEvent> AlarmOccurred;
        public event EventHandler<AlarmUpdatedEvent> AlarmUpdated;
        public event EventHandler<AlarmResolvedEvent> AlarmResolved;

        public event EventHandler<ReportDesignsReceivedEventArgs> ReportDesignsReceived;
        public event EventHandler<ReportDesignAddEventArgs> ReportDesignAdded;
        public event EventHandler<ReportDesignUpdateEventArgs> ReportDesignUpdated;
        public event EventHandler<ReportDesignDeleteEventArgs> ReportDesignDeleted;
        public event EventHandler<ReportsReceivedEventArgs> ReportsReceived;
        #endregion

        #region properties and fields
        /// <summary>
        /// Name of the client: the computer of a wallboard, the agent, the administrator.
        /// </summary>
        public string Name { get; set; } = string.Empty;
        public Trace Trace;
        /// <summary>
        /// Version of the client program (the assembly of the derived API).
        /// </summary>
        public VersionNumber Version;
        /// <summary>
        /// The connection to the server; created by the subclass.
        /// </summary>
        public ClientServerConnection ClientServerConnection;
        /// <summary>
        /// Address of the server the client registered with.
        /// </summary>
        public string ServerIP { get; set; } = string.Empty;

        public bool IsRegistered
        {
            get { return !(ClientServerConnection is null) && ClientServerConnection.IsRegistered; }
            set { if (!(ClientServerConnection is null)) ClientServerConnection.IsRegistered = value; }
        }

        public bool IsConnected
        {
            get { return !(ClientServerConnection is null) && ClientServerConnection.Connected; }
        }

        public KeyedCollection<DisplayAgent> Agents { get; set; }
        public KeyedCollection<Struct_Conversation> Conversations { get; set; }
        public KeyedCollection<Struct_Skill> Skills { get; set; }
        public KeyedCollection<Struct_SkillQualification> SkillQualifications { get; set; }
        public KeyedCollection<Struct_Language> Languages { get; set; }
        public KeyedCollection<Struct_LanguageQualification> LanguageQualifications { get; set; }
        public KeyedCollection<DisplayACD> ACDs { get; set; }
        public KeyedCollection<DisplayCampaign> Campaigns { get; set; }
        public KeyedCollection<Struct_Alarm> Alarms { get; set; }
        public KeyedCollection<Struct_SkillGroup> SkillGroups { get; set; }
        public KeyedCollection<Struct_LanguageGroup> LanguageGroups { get; set; }
        public KeyedCollection<Struct_UserProfileGroup> ProfileGroups { get; set; }
        public KeyedCollection<Struct_Administrator> Administrators { get; set; }
        public KeyedCollection<Struct_Activity> Activities { get; set; }
        public KeyedCollection<Struct_CrystalReport> CrystalReports { get; set; }
        public KeyedCollection<Struct_ReportDesign> ReportDesigns { get; set; }
        public KeyedCollection<Struct_Report> Reports { get; set; }
        public KeyedCollection<Struct_SpellCheckerDictionary> SpellCheckerDictionaries { get; set; }
        public KeyedCollection<Struct_BoilerPlate> BoilerPlates { get; set; }

        public RealtimeAgentStatistics RealtimeAgentStatistics { get; set; }
        public RealtimeConversationStatistics RealtimeConversationStatistics { get; set; }
        public Struct_StatisticsConfiguration StatisticsConfiguration { get; set; }
        public TimeStamps TimeStamps { get; set; }

        public string DatabaseName { get; set; }
        public string DatabaseServer { get; set; }
        public Struct_ServerConfiguration ServerSettings { get; set; }

        /// <summary>
        /// The server's licensing as last received (MSG_Licensing); Nothing before.
        /// </summary>
        public LicensingBase Licensing { get; set; }

        /// <summary>
        /// True when the server runs on evaluation licences only.
        /// </summary>
        public bool IsEvaluationSystem
        {
            get
            {
                LicensingBase licensing = Licensing;
                return !(licensing is null) && !(licensing.KeyAggregator is null) && licensing.KeyAggregator.OnlyEvaluationLicensesAreInUse();
            }
        }

        /// <summary>
        /// True when the server's software update subscription is valid.
        /// </summary>
        public bool IsSusValid
        {
            get
            {
                LicensingBase licensing = Licensing;
                return !(licensing is null) && !(licensing.LicensingState is null) && !(licensing.LicensingState.SUSState is null) && licensing.LicensingState.SUSState.IsValid();
            }
        }

        /// <summary>
        /// The day the first software update subscription of the licensed features and packages
        /// runs out; DateTime.MinValue while no licensing is known.
        /// </summary>
        public DateTime SusExpiryDate
        {
            get
            {
                LicensingBase licensing = Licensing;
                if (licensing is null || licensing.KeyAggregator is null) return DateTime.MinValue;
                DateTime now = ServerTime.Now;
                IEnumerable<int> days = licensing.KeyAggregator.GetNumberOfDaysTillSusExpirationForFeatures(now).Select(entry => entry.Value)
                    .Concat(licensing.KeyAggregator.GetNumberOfDaysTillSusExpirationForPackages(now).Select(entry => entry.Value)).ToList();
                if (!days.Any()) return DateTime.MinValue;
                return now.Date.AddDays(days.Min());
            }
        }
        #endregion

        #region ctor
        public ClientAPI()
        {
            Version = AssemblyChecker.GetAssemblyVersion(GetType().Assembly);
            Trace = new Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, Version);

            Agents = new KeyedCollection<DisplayAgent>("Agents");
            Conversations = new KeyedCollection<Struct_Conversation>("Conversations");
            Skills = new KeyedCollection<Struct_Skill>("Skills");
            SkillQualifications = new KeyedCollection<Struct_SkillQualification>("SkillQualifications");
            Languages = new KeyedCollection<Struct_Language>("Languages");
            LanguageQualifications = new KeyedCollection<Struct_LanguageQualification>("LanguageQualifications");
            ACDs = new KeyedCollection<DisplayACD>("ACDs");
            Campaigns = new KeyedCollection<DisplayCampaign>("Campaigns");
            Alarms = new KeyedCollection<Struct_Alarm>("Alarms");
            SkillGroups = new KeyedCollection<Struct_SkillGroup>("SkillGroups");
            LanguageGroups = new KeyedCollection<Struct_LanguageGroup>("LanguageGroups");
            ProfileGroups = new KeyedCollection<Struct_UserProfileGroup>("ProfileGroups");
            Administrators = new KeyedCollection<Struct_Administrator>("Administrators");
            Activities = new KeyedCollection<Struct_Activity>("Activities");
            CrystalReports = new KeyedCollection<Struct_CrystalReport>("CrystalReports");
            ReportDesigns = new KeyedCollection<Struct_ReportDesign>("ReportDesigns");
            Reports = new KeyedCollection<Struct_Report>("Reports");
            SpellCheckerDictionaries = new KeyedCollection<Struct_SpellCheckerDictionary>("SpellCheckerDictionaries");
            BoilerPlates = new KeyedCollection<Struct_BoilerPlate>("BoilerPlates");

            // The display classes read their live values through the API.
            DisplayAgent.API = this;
            DisplayACD.API = this;
            DisplayCampaign.API = this;
        }
        #endregion

        #region connection
        /// <summary>
        /// The connection reached the server: the client registers and tells its users.
        /// </summary>
        public void ClientServerConnection_ConnectedEvent(object sender, EventArgs e)
        {
            try
            {
                Trace.Info("Connected to server");
                if (!(ClientServerConnection is null)) ServerIP = ClientServerConnection.ServerIP;
                Request_Register();
                Connected?.Invoke(this, EventArgs.Empty);
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
        }

        /// <summary>
        /// The connection to the server ended: the data of the server is dropped.
        /// </summary>
        public void ClientServerConnection_DisconnectedEvent(object sender, UnregisterReason reason)
        {
            try
            {
                Trace.Info("Disconnected from server (", reason, ")");
                IsRegistered = false;
                Clear();
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
            RaiseDisconnectedEvent(reason);
        }

        protected void RaiseDisconnectedEvent(UnregisterReason reason)
        {
            try
            {
                Disconnected?.Invoke(this, new DisconnectEventArgs { Reason = reason });
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
        }

        /// <summary>
        /// Sends the registration of this client; each client sends its own message.
        /// </summary>
        public virtual void Request_Register()
        {
        }

        public void SendMessage(MessageBase message)
        {
            try
            {
                if (!(ClientServerConnection is null)) ClientServerConnection.SendMessage(message);
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
        }

        /// <summary>
        /// Closes the connection to the server.
        /// </summary>
        public virtual void Stop()
        {
            try
            {
                if (!(ClientServerConnection is null)) ClientServerConnection.Close();
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
        }

        public virtual void Update_TraceHeads()
        {
            try
            {
                Trace.Head = Trace.CreateString(Name, ": ");
                if (!(ClientServerConnection is null)) ClientServerConnection.UpdateTraceHeads(Name);
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
        }

        /// <summary>
        /// Drops what the server sent; after a new registration the data is requested again.
        /// </summary>
        protected virtual void Clear()
        {
            Conversations?.Clear();
            Alarms?.Clear();
        }
        #endregion

        #region requests
        public void Request_LoggedInAgents()
        {
            Trace.Info("Request logged in agents");
            SendMessage(new MSG_LoggedinAgents());
        }

        public void Request_ConversationsDictionary()
        {
            Trace.Info("Request conversations");
            SendMessage(new MSG_Conversations());
        }

        public void Request_Licensing()
        {
            Trace.Info("Request licensing");
            SendMessage(new MSG_Licensing());
        }

        public void Request_ServerData()
        {
            Trace.Info("Request server data");
            SendMessage(new MSG_Request_Server_Data());
        }

        /// <summary>
        /// Asks for the tickets that match; the answer (MSG_Tickets) carries the request ID.
        /// Nothing for a criterion means no restriction.
        /// </summary>
        public void FindTickets(IEnumerable<int> ticketIDs, string requestID, IEnumerable<VellaTo.GeneralEnums.ChannelType> channelTypes,
            IEnumerable<Struct_Skill> skills, IEnumerable<Struct_Language> languages, IEnumerable<Struct_Agent> agents,
            DateTime lowerTimeBound, DateTime upperTimeBound, IEnumerable<string> senders)
        {
            Trace.Info("Find tickets ", requestID);
            SendMessage(new MSG_Find_Tickets
            {
                TicketIDs = ticketIDs,
                FindID = requestID,
                ChannelType = channelTypes,
                Skills = skills is null ? null : skills.Select(skill => skill.ID).ToList(),
                Languages = languages is null ? null : languages.Select(language => language.ID).ToList(),
                Agents = agents is null ? null : agents.Select(agent => agent.ID).ToList(),
                LowerTimeBound = lowerTimeBound,
                UpperTimeBound = upperTimeBound,
                Sender = senders
            });
        }

        /// <summary>
        /// The same for one ticket ID; 0 stands for no ticket ID, as the callers that search by other criteria pass it.
        /// </summary>
        public void FindTickets(int ticketID, string requestID, IEnumerable<VellaTo.GeneralEnums.ChannelType> channelTypes,
            IEnumerable<Struct_Skill> skills, IEnumerable<Struct_Language> languages, IEnumerable<Struct_Agent> agents,
            DateTime lowerTimeBound, DateTime upperTimeBound, IEnumerable<string> senders)
        {
            FindTickets(ticketID == 0 ? null : new List<int> { ticketID }, requestID, channelTypes, skills, languages, agents, lowerTimeBound, upperTimeBound, senders);
        }

        /// <summary>
        /// The ticket with this ID, at any time.
        /// </summary>
        public void FindTickets(int ticketID, string requestID)
        {
            FindTickets(ticketID, requestID, null, null, null, null, DateTime.MinValue, DateTime.MaxValue, null);
        }

        /// <summary>
        /// Asks for the content (mail, fax, phone call or chat) of one entry of a conversation.
        /// </summary>
        public void Request_ConversationContent(string conversationGUID, int id)
        {
            Trace.Info("Request conversation content ", conversationGUID, " ", id);
            SendMessage(new MSG_Request_ConversationContent { ConversationGUID = conversationGUID, ID = id });
        }

        /// <summary>
        /// Skills this client may see; all by default.
        /// </summary>
        public virtual List<Struct_Skill> GetPermittedSkills()
        {
            return Skills.ToList();
        }

        public virtual List<Struct_Language> GetPermittedLanguages()
        {
            return Languages.ToList();
        }

        public virtual List<Struct_Agent> GetPermittedAgents()
        {
            return Agents.Cast<Struct_Agent>().ToList();
        }
        #endregion

        #region helpers
        protected DisplayAgent GetAgent(long agentID)
        {
            return Agents?.TryGetValue(agentID.ToString());
        }

        protected Struct_Conversation GetConversation(string guid)
        {
            if (string.IsNullOrEmpty(guid) || Conversations is null) return null;
            return Conversations.TryGetValue(guid);
        }

        private void Raise<T>(EventHandler<T> handler, T args)
        {
            try
            {
                handler?.Invoke(this, args);
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
        }

        private void Raise(EventHandler handler)
        {
            try
            {
                handler?.Invoke(this, EventArgs.Empty);
            }
            catch (Exception ex)
            {
                Trace.Error(ex);
            }
        }
        #endregion

        #region server data
        public void HandleMessage(MSG_Server_Data message)
        {
            if (!(message.Agents is null)) Agents.Replace(message.Agents.Select(a => new DisplayAgent(a)));
            if (!(message.Conversations is null)) Conversations.Replace(message.Conversations);
            if (!(message.Skills is null)) Skills.Replace(message.Skills);
            if (!(message.SkillQualifications is null)) SkillQualifications.Replace(message.SkillQualifications);
            if (!(message.Languages is null)) Languages.Replace(message.Languages);
            if (!(message.LanguageQualifications is null)) LanguageQualifications.Replace(message.LanguageQualifications);
            if (!(message.ACDs is null)) ACDs.Replace(message.ACDs.Select(a => new DisplayACD(a)));
            if (!(message.Campaigns is null)) Campaigns.Replace(message.Campaigns.Select(c => new DisplayCampaign(c)));
            if (!(message.ActiveAlarms is null)) Alarms.Replace(message.ActiveAlarms);
            DatabaseName = message.DatabaseName;
            DatabaseServer = message.DatabaseServer;
            ServerSettings = message.ServerConfiguration;
            Raise(ServerDataReceived);
        }

        public void HandleMessage(MSG_PopupMessage message)
        {
            Raise(PopupMessageReceived, new PopupMessageEventArgs(message.PopupHead, message.PopupBody, message.IconType));
        }

        public void HandleMessage(MSG_RealtimeStatistics message)
        {
            if (!(message.StatisticsConfiguration is null))
            {
                StatisticsConfiguration = message.StatisticsConfiguration;
                if (TimeStamps is null) TimeStamps = new TimeStamps(message.StatisticsConfiguration);
                else TimeStamps.StatisticsConfiguration = message.StatisticsConfiguration;
            }
            if (!(message.RealtimeConversationStatistics is null))
            {
                RealtimeConversationStatistics = message.RealtimeConversationStatistics;
                if (!(TimeStamps is null)) TimeStamps.Init(message.RealtimeConversationStatistics.getTimeStamps());
            }
            if (!(message.RealtimeAgentStatistics is null))
            {
                RealtimeAgentStatistics = message.RealtimeAgentStatistics;
                Raise(RealtimeAgentStatisticsReceived);
            }
        }

        public void HandleMessage(MSG_Licensing message)
        {
            Licensing = message.Licensing;
            Raise(LicensingReceived, new LicensingEventArgs { Licensing = message.Licensing });
        }

        /// <summary>
        /// Sent on request and to all when the server's clock changes: local UTC minus the server's time.
        /// </summary>
        public void HandleMessage(MSG_ServerTime message)
        {
            ServerTime.TimeDiff = DateTime.Now.ToUniversalTime() - message.Time;
        }

        /// <summary>
        /// Sent to all after a console saved the server's configuration.
        /// </summary>
        public void HandleMessage(MSG_ServerConfiguration message)
        {
            ServerSettings = message.ServerData;
        }

        /// <summary>
        /// Sent to all at each statistics slot's end: the statistics' time stamps are filled till then, as the server fills its own.
        /// </summary>
        public void HandleMessage(MSG_RealtimeStatistics_Fill message)
        {
            TimeStamps?.Fill(message.Time);
        }
        #endregion

        #region administrators
        public void HandleMessage(AdministratorMessaging.MSG_Admins message)
        {
            if (!(message.Admins is null)) Administrators.Replace(message.Admins.Values);
        }

        public void HandleMessage(AdministratorMessaging.MSG_Admin_Register message)
        {
            if (message.RegisterOK == Microsoft.VisualBasic.TriState.True)
            {
                IsRegistered = true;
                if (!(ClientServerConnection is null)) ServerIP = ClientServerConnection.ServerIP;
                if (!(message.AdminData is null)) Administrators.AddOrUpdate(message.AdminData);
                Raise(AdministratorLoggedOn, new AdministratorLogonEventArgs { Administrator = message.AdminData });
            }
        }

        public void HandleMessage(AdministratorMessaging.MSG_Admin_Unregister message)
        {
            Raise(AdministratorLoggedOff, new AdministratorLogoffEventArgs { Administrator = Administrators.TryGetValue(message.ID.ToString()) });
        }
        #endregion

        #region agents
        public void HandleMessage(MSG_Agents message)
        {
            if (message.Agents is null) return;
            Agents.Replace(message.Agents.Values.Select(a => new DisplayAgent(a)));
            Raise(AgentsReplaced, new AgentsReplacedEventArgs { Agents = Agents.ToList() });
        }

        public void HandleMessage(MSG_Agent_Activities message)
        {
            if (!(message.Activities is null)) Activities.Replace(message.Activities.Values);
        }

        /// <summary>
        /// All activities, sent to all after a console saved or deleted one.
        /// </summary>
        public void HandleMessage(VellaTo.ActivityMessaging.MSG_All_Activities message)
        {
            Activities.Replace(message.Activities?.Values);
        }

        public void HandleMessage(MSG_LoggedinAgents message)
        {
            if (message.Agents is null) return;
            foreach (Struct_Agent agent in message.Agents)
                Agents.AddOrUpdate(new DisplayAgent(agent));
            Raise(AgentsReplaced, new AgentsReplacedEventArgs { Agents = Agents.ToList() });
        }

        public void HandleMessage(MSG_Agent message)
        {
            if (message.Agent is null) return;
            Agents.AddOrUpdate(new DisplayAgent(message.Agent));
        }

        public void HandleMessage(MSG_Save_Agent message)
        {
            if (message.Agent is null) return;
            Agents.AddOrUpdate(new DisplayAgent(message.Agent));
            Raise(AgentConfigChanged, new AgentEventArgs { Agent = GetAgent(message.Agent.ID) });
        }

        public void HandleMessage(MSG_Agent_Config_Changed message)
        {
            if (message.Agent is null) return;
            Agents.AddOrUpdate(new DisplayAgent(message.Agent));
            Raise(AgentConfigChanged, new AgentEventArgs { Agent = GetAgent(message.Agent.ID) });
        }

        public void HandleMessage(MSG_Agent_Logon message)
        {
            if (message.Agent is null) return;
            Agents.AddOrUpdate(new DisplayAgent(message.Agent));
            Raise(AgentLoggedOn, new AgentLogonEventArgs { Agent = GetAgent(message.Agent.ID) });
        }

        public void HandleMessage(MSG_Agent_Logoff message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.Login = false;
            agent.Channels.Clear();
            Raise(AgentLoggedOff, new AgentLogoffEventArgs { Agent = agent, Reason = message.Reason, Activator = message.Activator });
        }

        public void HandleMessage(MSG_Agent_ControlLayouts message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (!(agent is null)) agent.ControlLayouts = message.ControlLayouts;
        }

        public void HandleMessage(MSG_Agent_Activity message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.SetActivity(message.ActivityState, message.ChangeTime, message.ActivityType);
            Raise(AgentActivityChanged, new ActivityEventArgs
            {
                Agent = agent,
                State = message.ActivityState,
                ActivityType = message.ActivityType,
                StartTime = message.ChangeTime,
                ForceTerminate = message.ForceTerminate,
                MaxActivityTimeAllowed = message.MaxActivityTimeAllowed,
                AgentReleaseAtActivityToLong = message.ReleaseAgentAtActivityToLong
            });
        }

        public void HandleMessage(MSG_Agent_Idle message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.SetIdle(message.IdleState, message.ChangeTime);
            Raise(AgentIdleChanged, new IdleEventArgs { Agent = agent, State = message.IdleState, StartTime = message.ChangeTime });
        }

        public void HandleMessage(MSG_Agent_Wrapup message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.SetWrapup(message.WrapupState, message.StartTime);
            Raise(AgentWrapupChanged, new AgentWrapupEventArgs { Agent = agent, State = message.WrapupState, StartTime = message.StartTime, MaxWrapupTime = message.MaxWrapupTime });
        }

        public void HandleMessage(MSG_Agent_WrapupDuration message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.SetDynamicWrapupUntil(message.Start, message.Start + message.Duration);
            Raise(AgentWrapupDurationReceived, new AgentWrapupDurationEventArgs { Agent = agent, WrapupUntil = agent.WrapupUntil });
        }

        public void HandleMessage(MSG_Agent_TerminateDynamicWrapup message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.SetDynamicWrapupUntil(agent.WrapupStartTime, message.Terminate);
            Raise(AgentWrapupTerminated, new AgentWrapupTerminatedEventArgs { Agent = agent });
        }

        public void HandleMessage(MSG_Agent_UnavailableForPhoneCallDuration message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            // Duration is given in seconds; zero or less ends the unavailability.
            agent.UnavailableForPhoneCallUntil = message.Duration > 0 ? ServerTime.Now.AddSeconds(message.Duration) : DateTime.MinValue;
            Raise(AgentUnavailableForPhoneCallUntilChanged, new AgentUnavailableForPhoneCallUntilEventArgs { Agent = agent, UnavailableUntil = agent.UnavailableForPhoneCallUntil });
        }

        public void HandleMessage(MSG_Agent_CTIState message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.CTIState = message.CTIState;
            Raise(AgentCTIStateChanged, new AgentCTIStateEventArgs { Agent = agent, CTIState = message.CTIState });
        }

        public void HandleMessage(MSG_Agent_MicrophoneState message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.MicrophoneMuted = message.Muted;
            Raise(AgentMicrophoneMuteChanged, new AgentMicrophoneMuteChangeEventArgs { Agent = agent, Muted = message.Muted });
        }

        public void HandleMessage(MSG_Agent_OutgoingNumberSuppressState message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.SuppressOutgoingNumber = message.OutgoingNumberSuppressState;
            Raise(AgentOutgoingNumberSuppressStateChanged, new AgentOutgoingNumberSuppressStateEventArgs { Agent = agent, OutgoingNumberSuppressState = message.OutgoingNumberSuppressState });
        }

        public void HandleMessage(MSG_Agent_LogonPBX_Changed message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.LoggedOnPBX = message.PBX;
            Raise(AgentPBXChanged, new AgentPBXEventArgs { Agent = agent, PBX = message.PBX });
        }

        public void HandleMessage(MSG_Agent_PBXLoginMode message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            agent.PBXLoginMode = message.PBXLoginMode;
            Raise(AgentPBXLoginModeChanged, new AgentPBXLoginModeChangeEventArgs { Agent = agent, PBXLoginMode = message.PBXLoginMode });
        }

        public void HandleMessage(MSG_Agent_LineState message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null || message.Line is null) return;
            // A known line takes the new state itself (its holders, such as the agent's soft phone line, see the
            // change); a line gone idle leaves the agent.
            Line line = agent.Lines.TryGetValue(message.Line.ID);
            if (line is null) agent.Lines.AddOrUpdate(line = message.Line);
            else line.Update(message.Line);
            if (line.Linestate == VellaTo.SwyxWareRelated.ChannelState.Inactive) agent.Lines.Remove(line);
            Raise(AgentLineStateChanged, new AgentLineStateChangeEventArgs { Agent = agent, line = line });
        }

        public void HandleMessage(MSG_Agent_MissedConversations message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (!(agent is null)) agent.MissedConversations = message.Count;
        }

        public void HandleMessage(MSG_Agent_RejectedConversations message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (!(agent is null)) agent.RejectedConversations = message.Count;
        }

        public void HandleMessage(MSG_Agent_Set_IsEMailSupervised message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null) return;
            if (!(agent.Profile is null)) agent.Profile.IsEMailSupervised = message.IsEMailSupervised;
            if (!(agent.EffectiveAgentProfile is null)) agent.EffectiveAgentProfile.IsEMailSupervised = message.IsEMailSupervised;
            Raise(AgentIsEMailSupervisedChanged, new AgentIsEMailSupervisedEventArgs { Agent = agent, IsEMailSupervised = message.IsEMailSupervised });
        }

        public virtual void HandleMessage(MSG_Agent_AddChannel message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null || string.IsNullOrEmpty(message.ChannelID)) return;
            Struct_Channel channel = new Struct_Channel(message.ChannelID, message.ChannelType);
            agent.Channels[message.ChannelID] = channel;
            Raise(AgentChannelAdded, new AgentChannelAddEventArgs { Agent = agent, Channel = channel });
        }

        public void HandleMessage(MSG_Agent_Channelstate message)
        {
            DisplayAgent agent = GetAgent(message.AgentID);
            if (agent is null || string.IsNullOrEmpty(message.ChannelID)) return;
            Struct_Channel channel;
            if (!agent.Channels.TryGetValue(message.ChannelID, out channel))
            {
                channel = new Struct_Channel(message.ChannelID, message.ChannelType);
                agent.Channels[message.ChannelID] = channel;
                Raise(AgentChannelAdded, new AgentChannelAddEventArgs { Agent = agent, Channel = channel });
            }
            channel.ConversationId = message.ConversationID;
            channel.SetState(message.ChannelState, message.ChangeTime);
            Raise(AgentChannelStateChanged, new AgentChannelStateEventArgs { Agent = agent, Channel = channel });
            // A channel that ends while no conversation is on it is gone.
            if (message.ChannelState == VellaTo.SwyxWareRelated.ChannelState.Inactive && string.IsNullOrEmpty(message.ConversationID) && message.ChannelType != VellaTo.GeneralEnums.ChannelType.PhoneCall)
            {
                agent.Channels.Remove(message.ChannelID);
                Raise(AgentChannelRemoved, new AgentChannelRemoveEventArgs { Agent = agent, Channel = channel });
            }
        }
        #endregion

        #region conversations
        public void HandleMessage(MSG_Conversations message)
        {
            if (message.Conversations is null) return;
            Conversations.Replace(message.Conversations);
            Raise(ConversationsReplaced, new ConversationsReplacedEventArgs());
        }

        public void HandleMessage(MSG_Conversation_Register2 message)
        {
            if (message.Conversation is null) return;
            Conversations.AddOrUpdate(message.Conversation);
            Raise(ConversationRegistered, new ConversationEventArgs { Conversation = GetConversation(message.Conversation.GUID) });
        }

        public void HandleMessage(MSG_Conversation_Register message)
        {
            Struct_Conversation conversation = message.GetStructConversation();
            if (conversation is null) return;
            Conversations.AddOrUpdate(conversation);
            Raise(ConversationRegistered, new ConversationEventArgs { Conversation = GetConversation(conversation.GUID) });
        }

        public void HandleMessage(MSG_Conversation_Unregister message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.UnregisterReason = message.Reason;
            conversation.IsRegistered = false;
            Conversations.Remove(conversation);
            Raise(ConversationUnregistered, new ConversationEventArgs { Conversation = conversation });
        }

        public void HandleMessage(MSG_Conversation_State message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            VellaTo.GeneralEnums.ConversationState previous = conversation.State;
            conversation.SetState(message.State, message.ChangeTime);
            Raise(ConversationStateChanged, new ConversationStateChangedEventArgs { Conversation = conversation, PreviousState = previous, State = message.State });
        }

        public void HandleMessage(MSG_Conversation_Agent message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            DisplayAgent agent = GetAgent(message.AgentID);
            conversation.SetAgent(agent, message.changeTime);
            Raise(ConversationAgentChanged, new ConversationAgentEventArgs { Conversation = conversation, Agent = agent });
        }

        public void HandleMessage(MSG_Change_ConversationID message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            string previous = conversation.ConversationID;
            conversation.ConversationID = message.NewConversationID;
            Raise(ConversationContactIDChanged, new ConversationContactIDEventArgs { Conversation = conversation, PreviousContactID = previous, ContactID = message.NewConversationID });
        }

        public void HandleMessage(MSG_Conversation_Skill message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            Struct_Skill previous = conversation.Skill;
            DisplayACD acd = conversation.IsCampaignConversation ? null : ACDs.TryGetValue(message.SkillID.ToString());
            if (!(acd is null))
            {
                conversation.ACD = acd;
            }
            else
            {
                DisplayCampaign campaign = Campaigns.TryGetValue(message.SkillID.ToString());
                if (!(campaign is null)) conversation.Campaign = campaign;
            }
            Raise(ConversationSkillChanged, new ConversationSkillChangedEventArgs { Conversation = conversation, PreviousSkill = previous, Skill = conversation.Skill });
        }

        public void HandleMessage(MSG_Conversation_Language message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.Language = message.Language;
            Raise(ConversationLanguageChanged, new ConversationLanguageEventArgs { Conversation = conversation, Language = message.Language });
        }

        public void HandleMessage(MSG_Conversation_ConversationType message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            ConversationType previous = conversation.ConversationType;
            conversation.ConversationType = message.Type;
            Raise(ConversationTypeChanged, new ConversationTypeEventArgs { Conversation = conversation, PreviousType = previous, Type = message.Type });
        }

        public void HandleMessage(MSG_Conversation_PBX message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            Struct_PBXClusterMember previous = conversation.PBXClusterMember;
            conversation.PBXClusterMember = message.PBXClusterMember;
            Raise(ConversationPBXClusterMemberChanged, new ConversationPBXClusterMemberEventArgs { Conversation = conversation, PreviousPBXClusterMember = previous, PBXClusterMember = message.PBXClusterMember });
        }

        public void HandleMessage(MSG_Conversation_Position message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.Position = message.Position;
            Raise(ConversationPositionChanged, new ConversationPositionEventArgs { Conversation = conversation, Position = message.Position });
        }

        public void HandleMessage(MSG_Conversation_QueueTime message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.QueueTime = message.QueueTime;
            Raise(ConversationQueueTimeChanged, new ConversationQueueTimeEventArgs { Conversation = conversation, QueueTime = message.QueueTime });
        }

        public void HandleMessage(MSG_Conversation_StartTime message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.StartTime = message.StartTime;
            Raise(ConversationStartTimeChanged, new ConversationStartTimeEventArgs { Conversation = conversation, StartTime = message.StartTime });
        }

        public void HandleMessage(MSG_Conversation_PickedBy message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            DisplayAgent picker = GetAgent(message.PickerID);
            conversation.QuickPickedBy = picker;
            Raise(ConversationQuickPicked, new ConversationQuickPickEventArgs { Conversation = conversation, PickingAgent = picker });
        }

        public void HandleMessage(MSG_Conversation_Recipient message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.Recipient = message.Recipient;
            Raise(ConversationRecipientChanged, new ConversationRecipientEventArgs { Conversation = conversation, Recipient = message.Recipient });
        }

        public void HandleMessage(MSG_Conversation_Sender message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.Sender = message.Sender;
            Raise(ConversationSenderChanged, new ConversationSenderEventArgs { Conversation = conversation, Sender = message.Sender });
        }

        public void HandleMessage(MSG_Conversation_VIPClass message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.VIPClass = message.VIPClass;
            Raise(ConversationVIPClassChanged, new ConversationVIPClassEventArgs { Conversation = conversation, Class = message.VIPClass });
        }

        public void HandleMessage(MSG_Conversation_ConversationClass message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.ConversationClass = message.ConversationClass;
            Raise(ConversationContactClassChanged, new ConversationContactClassEventArgs { Conversation = conversation, Class = message.ConversationClass });
        }

        public void HandleMessage(MSG_Conversation_RecordingState message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.IsRecording = message.IsRecording;
            Raise(ConversationRecordingChanged, new ConversationRecordingEventArgs { Conversation = conversation, Agent = conversation.Agent, IsRecording = message.IsRecording });
        }

        public void HandleMessage(MSG_InboundCall_Recording_Permission message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.RecordingPermitted = message.RecordingPermitted;
            Raise(ConversationRecordingPermissionReceived, new ConversationRecordingPermissionEventArgs { Conversation = conversation, Permitted = message.RecordingPermitted });
        }

        public void HandleMessage(MSG_Conversation_IsSupervised message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.IsSupervised = message.State;
            Raise(ConversationIsSupervisedChanged, new ConversationIsSupervisedEventArgs { Conversation = conversation, State = message.State });
        }

        public void HandleMessage(MSG_Conversation_InSupervisorReview message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.InSupervisorReview = message.State;
            Raise(ConversationInSupervisorReviewChanged, new ConversationInSupervisorReviewEventArgs { Conversation = conversation, State = message.State });
        }

        public void HandleMessage(MSG_Conversation_IntrusionMode message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.IntrusionMode = message.IntrusionMode;
            Raise(ConversationIntrusionModeChanged, new ConversationIntrusionModeEventArgs { Conversation = conversation, IntrusionMode = message.IntrusionMode, Timestamp = ServerTime.Now, Message = message.TraceString });
        }

        /// <summary>
        /// Agent ID 0 (none) leaves the conversation without a parking agent.
        /// </summary>
        public void HandleMessage(MSG_Conversation_ParkingAgent message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (!(conversation is null)) conversation.ParkingAgent = GetAgent(message.AgentID);
        }

        /// <summary>
        /// Agent ID 0 (none) leaves the conversation without an answering agent.
        /// </summary>
        public void HandleMessage(MSG_Conversation_AnsweringAgent message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (!(conversation is null)) conversation.AnsweringAgent = GetAgent(message.AgentID);
        }

        public void HandleMessage(MSG_Conversation_Change_ManuallyCreatedState message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (!(conversation is null)) conversation.IsManuallyCreated = message.isManuallyCrated;
        }

        public void HandleMessage(MSG_Conversation_ConversationAttachedData message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null) return;
            conversation.AttachedData = message.Data;
            Raise(ConversationAttachedDataReceived, new ConversationAttachedDataEventArgs { Conversation = conversation, AttachedData = message.Data });
        }

        public void HandleMessage(MSG_Conversation_AddConversationAttachedData message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null || message.Data is null) return;
            if (conversation.AttachedData is null) conversation.AttachedData = new Struct_ConversationAttachedData();
            conversation.AttachedData.AddOrUpdate(message.Data);
            Raise(ConversationAttachedDataElementAdded, new ConversationAttachedDataElementAddEventArgs { Conversation = conversation, AttachedData = conversation.AttachedData, Element = message.Data });
        }

        public void HandleMessage(MSG_Conversation_ConversationAttachedData_RemoveKey message)
        {
            Struct_Conversation conversation = GetConversation(message.GUID);
            if (conversation is null || conversation.AttachedData is null || !conversation.AttachedData.ContainsKey(message.Key)) return;
            ContactDataElement element = conversation.AttachedData.DataElement(message.Key);
            conversation.AttachedData.TryRemove(message.Key);
            Raise(ConversationAttachedDataElementRemoved, new ConversationAttachedDataElementRemoveEventArgs { Conversation = conversation, AttachedData = conversation.AttachedData, Element = element });
        }
        #endregion

        #region skills and languages
        /// <summary>
        /// All skills (deleted ones flagged), sent to all after a console saved or deleted one.
        /// </summary>
        public void HandleMessage(VellaTo.SkillMessaging.MSG_Skills message)
        {
            Skills.Replace(message.Skills?.Values);
        }

        public void HandleMessage(VellaTo.LanguageMessaging.MSG_Languages message)
        {
            Languages.Replace(message.Languages?.Values);
        }
        #endregion

        #region qualifications
        /// <summary>
        /// The whole list, sent to all clients after a qualification level is saved or deleted; an empty list arrives as none.
        /// </summary>
        public void HandleMessage(VellaTo.SkillMessaging.MSG_SkillQualifications message)
        {
            SkillQualifications.Replace(message.Qualifications?.Values);
        }

        public void HandleMessage(VellaTo.LanguageMessaging.MSG_LanguageQualifications message)
        {
            LanguageQualifications.Replace(message.LanguageQualifications?.Values);
        }
        #endregion

        #region ACDs
        public void HandleMessage(VellaTo.ACDMessaging.MSG_ACDs message)
        {
            if (message.ACDs is null) return;
            ACDs.Replace(message.ACDs.Values.Select(a => new DisplayACD(a)));
            Raise(AnyACDStateChanged);
        }

        public void HandleMessage(VellaTo.ACDMessaging.MSG_ACD message)
        {
            if (message.ACD is null) return;
            ACDs.AddOrUpdate(new DisplayACD(message.ACD));
            Raise(AnyACDStateChanged);
        }
        #endregion

        #region campaigns
        public void HandleMessage(VellaTo.CampaignMessaging.MSG_Campaign message)
        {
            if (message.Campaign is null) return;
            Campaigns.AddOrUpdate(new DisplayCampaign(message.Campaign));
        }
        #endregion

        #region alarms
        public void HandleMessage(MSG_Alarms message)
        {
            if (message.Alarms is null) return;
            Alarms.Replace(message.Alarms);
            Raise(AlarmsReceived, new AlarmsReceivedEvent());
        }

        public void HandleMessage(MSG_Alarm_Register message)
        {
            if (message.Alarm is null) return;
            Alarms.AddOrUpdate(message.Alarm);
            Raise(AlarmOccurred, new AlarmOccurredEvent { Alarm = message.Alarm });
        }

        public void HandleMessage(MSG_Alarm_Update message)
        {
            if (message.Alarm is null) return;
            Alarms.AddOrUpdate(message.Alarm);
            Raise(AlarmUpdated, new AlarmUpdatedEvent { Alarm = message.Alarm });
        }

        public void HandleMessage(MSG_Alarm_Close message)
        {
            Struct_Alarm alarm = Alarms.TryGetValue(message.ID);
            if (alarm is null) return;
            Alarms.Remove(message.ID);
            Raise(AlarmResolved, new AlarmResolvedEvent { Alarm = alarm });
        }
        #endregion

        #region boilerplates
        /// <summary>
        /// Sent to all after a console deleted a boilerplate.
        /// </summary>
        public void HandleMessage(VellaTo.BoilerPlateMessages.MSG_Delete_BoilerPlate message)
        {
            BoilerPlates.Remove(message.ID.ToString());
        }
        #endregion

        #region reports
        public void HandleMessage(MSG_ReportDesigns message)
        {
            if (message.Designs is null) return;
            ReportDesigns.Replace(message.Designs);
            Raise(ReportDesignsReceived, new ReportDesignsReceivedEventArgs { Designs = message.Designs });
        }

        public void HandleMessage(MSG_ReportDesign message)
        {
            if (message.Design is null) return;
            if (ReportDesigns.AddOrUpdate(message.Design))
                Raise(ReportDesignAdded, new ReportDesignAddEventArgs { Design = message.Design });
            else
                Raise(ReportDesignUpdated, new ReportDesignUpdateEventArgs { Design = message.Design });
        }

        public void HandleMessage(MSG_Save_ReportDesign message)
        {
            if (message.Design is null) return;
            if (ReportDesigns.AddOrUpdate(message.Design))
                Raise(ReportDesignAdded, new ReportDesignAddEventArgs { Design = message.Design });
            else
                Raise(ReportDesignUpdated, new ReportDesignUpdateEventArgs { Design = message.Design });
        }

        public void HandleMessage(MSG_Delete_ReportDesign message)
        {
            Struct_ReportDesign design = ReportDesigns.TryGetValue(message.DesignID.ToString());
            if (design is null) return;
            ReportDesigns.Remove(design);
            Raise(ReportDesignDeleted, new ReportDesignDeleteEventArgs { Design = design });
        }

        public void HandleMessage(MSG_Reports message)
        {
            if (message.Reports is null) return;
            Reports.Replace(message.Reports);
            Raise(ReportsReceived, new ReportsReceivedEventArgs { Reports = message.Reports });
        }

        /// <summary>
        /// The whole list, sent to all clients after a Crystal report is saved or deleted; an empty list arrives as none.
        /// </summary>
        public void HandleMessage(MSG_CrystalReports message)
        {
            CrystalReports.Replace(message.Reports?.Values);
        }
        #endregion

        #region tickets
        public void HandleMessage(MSG_Tickets message)
        {
            Raise(TicketsReceived, new TicketReceiveEventArgs { Tickets = message.Tickets, RequestID = message.RequestID });
        }

        public void HandleMessage(MSG_MailFaxContent message)
        {
            Raise(MailFaxContentReceived, new MailFaxContentReceiveEventArgs
            {
                GUID = message.GUID,
                ChannelType = message.ChannelType,
                Data = message.Data,
                LanguageID = message.LanguageID,
                SkillID = message.SkillID,
                Recveived = message.Recveived,
                Comments = message.Comments,
                SenderType = message.SenderType
            });
        }

        public void HandleMessage(MSG_CorrespondingMailFaxContent message)
        {
            Raise(CorrespondingMailFaxContentReceived, new MailFaxContentReceiveEventArgs
            {
                GUID = message.GUID,
                ChannelType = message.ChannelType,
                Data = message.Data,
                LanguageID = message.LanguageID,
                SkillID = message.SkillID,
                Recveived = message.Recveived,
                Comments = message.Comments,
                SenderType = message.SenderType
            });
        }

        public void HandleMessage(MSG_PhonecallContent message)
        {
            Raise(PhonecallContentReceived, new PhonecallContentReceiveEventArgs { ConversationID = message.ConversationID, Data = message.Data });
        }

        public void HandleMessage(MSG_ChatContent message)
        {
            Raise(ChatContentReceived, new ChatContentReceiveEventArgs { Chat = message.Chat });
        }
        #endregion

        #region personal data (GDPR)
        public void RequestAnonymizePersonalData(string personalData, short numberOfCharsToHide)
        {
            SendMessage(new GDPRMessages.MSG_AnonymizePersonalData { PersonalData = personalData, NumberOfCharsToHide = numberOfCharsToHide });
        }

        public void RequestDeletePersonalData(string personalData)
        {
            SendMessage(new GDPRMessages.MSG_DeletePersonalData { PersonalData = personalData });
        }

        public void HandleMessage(GDPRMessages.MSG_AnonymizePersonalData_Result message)
        {
            Raise(AnonymizedPersonalDataResultReceived, new EventArgClasses.AnonymizedPersonalDataResultEventArgs { PersonalData = message.PersonalData, CharactersToHide = message.NumberOfCharsToHide, NumberOfEntriesAffected = message.NumberOfAnonymizedEntries });
        }

        public void HandleMessage(GDPRMessages.MSG_DeletePersonalData_Result message)
        {
            Raise(DeletedPersonalDataResultReceived, new EventArgClasses.DeletedPersonalDataResultEventArgs { PersonalData = message.PersonalData, NumberOfEntriesAffected = message.NumberOfDeletedEntries });
        }
        #endregion
    }
}
