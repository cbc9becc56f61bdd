/*
 * Holds the client end of a server connection and the event-argument types the client raises.
 * ClientServerConnection wraps a TCPConnection that is assigned outside this class, and every
 * member that reads it checks it for null first. Each method and property traps its own exceptions
 * and reports them through Trace instead of rethrowing, so callers never see a failure. Its state
 * lives in public flags that Close partly clears, and connects and disconnects are announced only
 * through the two protected raise methods. The remaining classes are plain data carriers, many of
 * them built on AgentEventArgs, which carries an Agent, or ConversationEventArgs, which carries a
 * Conversation.
 */
using System;
using wellevex.Messaging;
using VellaTo;
using wellevex.Tracing;

namespace wellevex.Client
{

	#region class ClientServerConnection
	/// <summary>
	/// Connection on the client side
	/// </summary>
	public class ClientServerConnection
	{
		#region events
		/// <summary>
		/// Raised only through RaiseConnectedEvent, always with EventArgs.Empty as the argument.
		/// </summary>
		public event EventHandler ConnectedEvent;
		/// <summary>
		/// The handler's second argument is the UnregisterReason value itself, not a
		/// DisconnectEventArgs wrapper, so subscribers read the reason directly from it.
		/// </summary>
		public event EventHandler<UnregisterReason> DisconnectedEvent;
		#endregion


		#region properties and fields
		/// <summary>
		/// Set to true by the constructor; after that it is left to callers.
		/// </summary>
		public bool ConnectAllowed { get; set; }
		/// <summary>
		/// True, if is registered to a server
		/// </summary>
		public bool IsRegistered { get; set; }
		/// <summary>
		/// True, if connected to the server (this does not mean: registered)
		/// </summary>
		public bool Connected
		{
			// The null check comes first, so the property returns false rather than throwing
			// before a TCPConnection has been assigned; registration is tracked separately in
			// IsRegistered.
			get { return TCPConnection != null && TCPConnection.Connected; }
		}
		/// <summary>
		/// returns the ip of the server, if exit
		/// </summary>
		public string ServerIP
		{
			get
			{
				// Returns an empty string both when no connection exists and when reading the
				// address throws, so callers can tell the two cases apart only through the traced
				// error.
				try
				{
					if (TCPConnection != null)
						return TCPConnection.ServerIP;
				}
				catch (Exception exc)
				{
					Trace.Error(exc);
				}
				return string.Empty;
			}
		}
		/// <summary>
		/// returns the hostname the server, if exit
		/// </summary>
		public string HostName
		{
			get
			{
					// Uses the same empty-string fallback as ServerIP. UpdateTraceHeads builds its
					// head from this value, so a head built before a connection exists has an
					// empty host name.
					try
					{
						if (TCPConnection != null)
							return TCPConnection.HostName;
					}
					catch (Exception exc)
					{

						Trace.Error(exc);
					}
				return string.Empty;
			}
		}
		/// <summary>
		/// contains the TCP/IP connection to the server
		/// </summary>
		protected TCPConnection TCPConnection;
		/// <summary>
		/// Must be assigned before any member here is used: every catch block logs through it, and
		/// UpdateTraceHeads, SendMessage and the raise methods also write to it on the normal path.
		/// </summary>
		public Trace Trace;
		/// <summary>
		/// Optional; UpdateTraceHeads forwards the new head to it only when it is not null.
		/// </summary>
		public MessageDispatcher MessageDispatcher;
		/// <summary>
		/// Starts true, and within this class only Close sets it to false, before it touches the
		/// connection.
		/// </summary>
		public bool ProceedTryConnect = true;

		#endregion


		#region ctor
		/// <summary>
		/// constructor
		/// </summary>
		public ClientServerConnection()
		{
			// The connection begins unregistered and allowed to connect; ProceedTryConnect is
			// already true from its field initializer.
			IsRegistered = false;
			ConnectAllowed = true;
		}

		#endregion


		#region methods
		/// <summary>
		/// close the connection
		/// </summary>
		public void Close()
		{
			try
			{
                // Cleared first and unconditionally, so it is false after Close even when no
                // TCPConnection was ever assigned or closing it throws.
                ProceedTryConnect = false;
				//close the TCP/IP connection
				if (TCPConnection != null)
				{
					// IsRegistered is reset only when a connection object exists; with no
					// connection it keeps whatever value it had. The TCPConnection reference stays
					// in place after closing, so Connected then reports what that object says.
					IsRegistered = false;
					TCPConnection.Close(0);
				}
			}
			catch (Exception exc)
			{
				Trace.Error(exc);
			}
		}
		/// <summary>
		/// sends a message to the server
		/// </summary>
		/// <param name="message">the message</param>
		public void SendMessage(MessageBase message)
		{
			try
			{
				// A message sent while disconnected is dropped without an error or a trace entry.
				// Failures during sending are caught below, so the caller gets no return value or
				// exception that shows whether the message went out.
				if (TCPConnection != null && TCPConnection.Connected)
				    {
				        TCPConnection.SendMessage(message);
				        // Logged only after TCPConnection.SendMessage returns, so this verbose
				        // line marks a completed hand-off rather than an attempt.
				        Trace.Verbose("Send message: ",message.GetType());
				    }
			}
			catch (Exception exc)
			{
				Trace.Error(exc);
			}
		}
		/// <summary>
		/// calls the needed events
		/// </summary>
		protected void RaiseConnectedEvent()
		{
			try
			{
				// Invoking the multicast delegate runs the subscribers in the order they
				// subscribed. If one throws, the rest are not called and the exception is only
				// traced.
				Trace.Info("Raise ConnectedEvent");
				//call the delegates
				if (ConnectedEvent != null)
					ConnectedEvent(this, EventArgs.Empty);
			}
			catch (Exception exc)
			{
				Trace.Error(exc);
			}
		}
		/// <summary>
		/// Same contract as RaiseConnectedEvent: the reason is passed to each subscriber as the
		/// event argument, and subscriber exceptions are traced, not rethrown. A connection closed
		/// without a reason reports Normal.
		/// </summary>
		protected void RaiseDisconnectedEvent(UnregisterReason UnregisterReason = UnregisterReason.Normal)
		{
			try
			{
				Trace.Info("Raise DisconnectedEvent (",UnregisterReason,")");
				//call the delegates
				if (DisconnectedEvent != null)
					DisconnectedEvent(this, UnregisterReason);
			}
			catch (Exception exc)
			{
				Trace.Error(exc);
			}
		}
		/// <summary>
		/// updates the trace
		/// </summary>
		public virtual void UpdateTraceHeads(string traceHeadInfo)
		{
			try
			{
				// Only this object's own head includes HostName, which stays empty until a
				// TCPConnection exists, so calling the method again after connecting picks up the
				// host name. The connection and the dispatcher receive just the raw info.
				Trace.Head = Trace.CreateString(traceHeadInfo, " ", HostName, ": ");
				if (TCPConnection != null)
				{
					// The updates run in a fixed order: own head, then connection, then
					// dispatcher. If the connection's update throws, the dispatcher keeps its old
					// head and the catch block replaces the own head.
					TCPConnection.UpdateTraceHead(traceHeadInfo);
				}
				if (MessageDispatcher != null)
				{
					MessageDispatcher.UpdateTraceHead(traceHeadInfo);
				}
			}
			catch (Exception exc)
			{
				Trace.Error(exc);
				// Falls back to a fixed class prefix, so later trace lines still carry a head even
				// though the built one was lost.
				Trace.Head = "ClientServerConnection: ";
			}
		}

		#endregion
	}

	#endregion

    /// <summary>
    /// Adds a State flag and a StartTime to the Agent inherited from AgentEventArgs.
    /// </summary>
    public class IdleEventArgs : AgentEventArgs
    {
        #region properties and fields
        public bool State;
        public DateTime StartTime;
        #endregion
    }
    /// <summary>
    /// Adds the activity type, an on/off State and its StartTime to the inherited Agent, together
    /// with the limit fields MaxActivityTimeAllowed, ForceTerminate and
    /// AgentReleaseAtActivityToLong.
    /// </summary>
    public class ActivityEventArgs : AgentEventArgs
    {
        #region properties and fields
        public bool State;
        public VellaTo.GeneralDefinitions.Struct_Activity ActivityType;
        public DateTime StartTime;
        public bool ForceTerminate;
        public int MaxActivityTimeAllowed;
        public bool AgentReleaseAtActivityToLong;
        #endregion
    }
    /// <summary>
    /// Base for the administrator logon and logoff arguments. Neither subclass adds a member, so
    /// only the runtime type tells a logon from a logoff.
    /// </summary>
    public class AdministratorEventArgs : EventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Administrator Administrator;
        #endregion
    }
    public class AdministratorLogoffEventArgs : AdministratorEventArgs
    {
    }
    public class AdministratorLogonEventArgs : AdministratorEventArgs
    {

    }
    /// <summary>
    /// This class, AgentChannelStateEventArgs and AgentChannelRemoveEventArgs each carry the Agent
    /// and one Channel. They share no base beyond AgentEventArgs, so each declares its own Channel
    /// field.
    /// </summary>
    public class AgentChannelAddEventArgs : AgentEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Channel Channel;
        #endregion
    }
    
    
    public class AgentControlLayoutEventArgs : AgentEventArgs
    {
        public VellaTo.GeneralDefinitions.Struct_AgentControlLayouts Layout;
        /// <summary>
        /// Defaults to false, so an instance built without setting this field does not force an
        /// update.
        /// </summary>
        public bool ForceUpdate = false;
    }
    
    /// <summary>
    /// Basisklasse für Argumente von Änderungen eines Agentenstatus
    /// </summary>
    public class AgentEventArgs : EventArgs
    {
        #region properties and fields
        /// <summary>
        /// Inherited by every class here that derives from AgentEventArgs, so each subclass adds
        /// only the detail that changed.
        /// </summary>
        public VellaTo.GeneralDefinitions.Struct_Agent Agent;
        #endregion
    }
	/// <summary>
	/// Derives from ConversationAgentEventArgs, so, like the ForceFeed and IsMadeVirtual arguments
	/// below, it carries both the Conversation and an Agent alongside its flag.
	/// </summary>
	public class ConversationIsManuallyCreatedChangedEventArgs : ConversationAgentEventArgs
    {
        public bool isManuallyCreated { get; set; }
    }
    public class ConversationForceFeedChangedEventArgs : ConversationAgentEventArgs
    {
        public bool ForceFeed { get; set; }
    }
    public class ConversationIsMadeVirtualEventArgs : ConversationAgentEventArgs
    {
        public bool IsMadeVirtual { get; set; }
    }
    public class RealtimeConversationStatisticsEventArgs : EventArgs
    {
        #region properties and fields
        /// <summary>
        /// Holds a RealtimeConversationStatistics value, although the field has the same name as
        /// the one in RealtimeAgentStatisticsEventArgs, which holds agent statistics.
        /// </summary>
        public VellaTo.RealtimeConversationStatistics RealtimeAgentStatistics;
        #endregion
    }
    
    
    public class RealtimeAgentStatisticsEventArgs : EventArgs
    {
        #region properties and fields
        public VellaTo.RealtimeAgentStatistics RealtimeAgentStatistics;
        #endregion
    }
    
    
    public class AgentGreetingFilesEventArgs : AgentEventArgs
    {
        #region properties and fields
        public System.Collections.Generic.IEnumerable<VellaTo.GeneralDefinitions.AudioFile> Audiofiles;
        #endregion
    }
    public class AgentIsEMailSupervisedEventArgs : AgentEventArgs
    {
        #region properties and fields
        public bool IsEMailSupervised;
        #endregion
    }
	public class AgentLogoffEventArgs : AgentEventArgs
	{
	    /// <summary>
	    /// A logoff carries its UnregisterReason and the ActionActivator, while AgentLogonEventArgs
	    /// adds nothing to AgentEventArgs.
	    /// </summary>
	    public UnregisterReason Reason;
	    public VellaTo.GeneralEnums.ActionActivator Activator;
	}
	public class AgentLogonEventArgs : AgentEventArgs
	{
	}
    public class AgentOutgoingNumberSuppressStateEventArgs : AgentEventArgs
    {
        public bool OutgoingNumberSuppressState { get; set; }
    }
    public class AgentPBXEventArgs : AgentEventArgs
    {
        #region properties and fields
        /// <summary>
        /// Gibt den telefonischen Namen des PBX-Systems an, dessen Resourcen zur Verfügung stehen
        /// </summary>
        public string PBX;
        #endregion
    }
    
    
    /// <summary>
    /// Derives from EventArgs rather than AgentEventArgs and carries the whole set as DisplayAgent
    /// wrappers, the same sequence type the ToDisplay agent extensions return.
    /// </summary>
    public class AgentsReplacedEventArgs : EventArgs
    {
        #region properties and fields
        public System.Collections.Generic.IEnumerable<wellevex.Client.GeneralDefinitions.DisplayAgent> Agents;
        #endregion
    }
    
    
    public class AgentWrapupTerminatedEventArgs : AgentEventArgs
    {
    }
	public class AgentChannelStateEventArgs : AgentEventArgs
	{
        #region properties and fields
		public VellaTo.GeneralDefinitions.Struct_Channel Channel;
        #endregion
	}
	public class AgentChannelRemoveEventArgs : AgentEventArgs
	{
        #region properties and fields
		public VellaTo.GeneralDefinitions.Struct_Channel Channel;
        #endregion
	}
    /// <summary>
    /// Base for the four alarm classes below, none of which adds a member. Only the runtime type
    /// tells AlarmOccurred, AlarmUpdated, AlarmResolved and AlarmsReceived apart, and each carries
    /// a single Alarm.
    /// </summary>
    public class AlarmEvent : EventArgs
    {
        #region properties and fields
        public VellaTo.AlarmSystem.Struct_Alarm Alarm;
        #endregion
    }

    public class AlarmOccurredEvent : AlarmEvent
    {
    }
    
    
    public class AlarmUpdatedEvent : AlarmEvent
    {
    }
    
    
    public class AlarmResolvedEvent : AlarmEvent
    {
    }
    
    
    public class AlarmsReceivedEvent : AlarmEvent
    {
    }
    
    
	public class ConversationInSupervisorReviewEventArgs : ConversationEventArgs
	{
        #region properties and fields
        public bool State;
        #endregion
	}
    
    
    public class ConversationIsSupervisedEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public bool State;
        #endregion
    }
	public class ConversationAnsweringAgentEventArgs : ConversationEventArgs
	{
        #region properties and fields
		public VellaTo.GeneralDefinitions.Struct_Agent Agent;
        #endregion
	}
	public class ConversationParkingAgentEventArgs : ConversationEventArgs
	{
        #region properties and fields
		public VellaTo.GeneralDefinitions.Struct_Agent Agent;
        #endregion
	}
    public class ConversationIntrusionModeEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralEnums.IntrusionMode IntrusionMode;
        public DateTime Timestamp;
        public string Message;
        #endregion
    }
    
    
    public class LicensingEventArgs : EventArgs
    {
        #region properties and fields
        public wellevex.LicensingFramework.LicensingBase Licensing;
        #endregion
    }
    
    
    public class MailFaxContentReceiveEventArgs : EventArgs
    {
		#region Properties
        public string GUID { get; set; }
        public VellaTo.GeneralEnums.ChannelType ChannelType { get; set; }
        public wellevex.Tickets.EMailData Data { get; set; }
        public int LanguageID { get; set; }
        public int SkillID { get; set; }
        public DateTime Recveived { get; set; }
        public System.Collections.Generic.IEnumerable<VellaTo.Struct_Comment> Comments { get; set; }
        public VellaTo.SenderType SenderType { get; set; }
		#endregion
    }
    
    
    public class PhonecallContentReceiveEventArgs : EventArgs
    {
		#region Properties
        public string ConversationID { get; set; }
        public System.Collections.Generic.IEnumerable<wellevex.Tickets.PhoneCall> Data { get; set; }
		#endregion
    }
    
    
    public class ChatContentReceiveEventArgs : EventArgs
    {
		#region Properties
        public Tickets.Chat Chat { get; set; }
		#endregion
    }
    
    
    public class ConversationMailRecipientsEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public string To;
        public string Cc;
        public string Bcc;
        #endregion
    }
    
    
    /// <summary>
    /// PreviousSkill and Skill give a handler both sides of the change in one event. The PBX
    /// cluster member, contact ID, state and type arguments follow the same previous/current
    /// pattern.
    /// </summary>
    public class ConversationSkillChangedEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Skill PreviousSkill;
        public VellaTo.GeneralDefinitions.Struct_Skill Skill;
        #endregion
    }
    /// <summary>
    /// Derives from ConversationAttachedDataEventArgs, so a handler gets the Conversation, the
    /// AttachedData and the single Element added. The remove variant carries the same three values.
    /// </summary>
    public class ConversationAttachedDataElementAddEventArgs : ConversationAttachedDataEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.ContactDataElement Element;
        #endregion
    }
    
    
    public class ConversationAttachedDataElementRemoveEventArgs : ConversationAttachedDataEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.ContactDataElement Element;
        #endregion
    }
    
    
    public class ConversationAttachedDataEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_ConversationAttachedData AttachedData;
        #endregion
    }
    
    
    public class ConversationContactClassEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_ConversationClass Class;
        #endregion
    }
    
    
    public class ConversationLanguageEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Language Language;
        #endregion
    }
    
    
    public class ConversationPBXClusterMemberEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_PBXClusterMember PreviousPBXClusterMember;
        public VellaTo.GeneralDefinitions.Struct_PBXClusterMember PBXClusterMember;
        #endregion
    }
    
    
    public class ConversationPositionEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public int Position;
        #endregion
    }
    
    
    public class ConversationQueueTimeEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public DateTime QueueTime;
        #endregion
    }
    
    
    public class ConversationRecordingEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Agent Agent;
        public bool IsRecording;
        #endregion
    }
    
    
    public class ConversationSenderEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public string Sender;
        #endregion
    }
    
    
    /// <summary>
    /// Adds nothing to ConversationEventArgs, so it carries only the single inherited Conversation.
    /// </summary>
    public class ConversationsReplacedEventArgs : ConversationEventArgs
    {
    }
    
    
    /// <summary>
    /// Base for the manually-created, force-feed and made-virtual arguments above; it adds an Agent
    /// to the inherited Conversation.
    /// </summary>
    public class ConversationAgentEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Agent Agent;
        #endregion
    }
    
    
    public class ConversationContactIDEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public string PreviousContactID;
        public string ContactID;
        #endregion
    }
    
    
    /// <summary>
    /// Basisklasse für Argumente von Änderungen einer Interaktion
    /// </summary>
    public class ConversationEventArgs : EventArgs
    {
        #region properties and fields
        /// <summary>
        /// Inherited by every class here that derives from ConversationEventArgs, either directly
        /// or through ConversationAgentEventArgs or ConversationAttachedDataEventArgs.
        /// </summary>
        public VellaTo.GeneralDefinitions.Struct_Conversation Conversation;
        #endregion
    }
    
    
    public class ConversationQuickPickEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Agent PickingAgent;
        #endregion
    }
    
    
    public class ConversationRecipientEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public string Recipient;
        #endregion
    }
    
    
    public class ConversationRecordingPermissionEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public bool Permitted;
        #endregion
    }
    
    
    public class ConversationStartTimeEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public DateTime StartTime;
        #endregion
    }
    
    
    public class ConversationStateChangedEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralEnums.ConversationState PreviousState { get; set; }
		public VellaTo.GeneralEnums.ConversationState State { get; set; }
        #endregion
    }
    
    
    public class ConversationTypeEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.ConversationType PreviousType;
        public VellaTo.ConversationType Type;
        #endregion
    }
    
    
    public class ConversationVIPClassEventArgs : ConversationEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_VIPClass Class;
        #endregion
    }
    public class AgentCTIStateEventArgs : AgentEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralEnums.CTIState CTIState;
        #endregion
    }
    public class FindResultEventArgs : EventArgs
    {
		#region Properties
        public string FindID { get; set; }
        public System.Collections.Generic.IEnumerable<wellevex.Tickets.Ticket> Tickets { get; set; }
		#endregion
    }
    public class ReportAddEventArgs : ReportEventArgs
    {
    }
    
    
    /// <summary>
    /// Derives from ReportAddEventArgs rather than directly from ReportEventArgs, so an is-check
    /// for ReportAddEventArgs is also true for a deletion. Test for this type first when handling
    /// both.
    /// </summary>
    public class ReportDeleteEventArgs : ReportAddEventArgs
    {
    }
    
    
    /// <summary>
    /// Likewise derives from the add class, so a ReportDesignAddEventArgs check also matches a
    /// design deletion.
    /// </summary>
    public class ReportDesignDeleteEventArgs : ReportDesignAddEventArgs
    {
    }
    
    
    public class ReportEventArgs : EventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_Report Report;
        #endregion
    }
    public class ReportDesignEventArgs : EventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_ReportDesign Design;
        #endregion
    }
    
    
    public class ReportDesignAddEventArgs : ReportDesignEventArgs
    {
    }
    
    
    public class ReportsReceivedEventArgs : EventArgs
    {
        #region properties and fields
        public System.Collections.Generic.IEnumerable<VellaTo.GeneralDefinitions.Struct_Report> Reports;
        #endregion
    }
    
    
    public class ReportUpdateEventArgs : ReportEventArgs
    {
    }
    
    
    public class ReportDesignUpdateEventArgs : ReportDesignEventArgs
    {
    }
    
    
    public class ReportDesignsReceivedEventArgs : EventArgs
    {
        #region properties and fields
        public System.Collections.Generic.IEnumerable<VellaTo.GeneralDefinitions.Struct_ReportDesign> Designs;
        #endregion
    }
    /// <summary>
    /// Reason uses the same enum that DisconnectedEvent passes to its handlers on its own.
    /// </summary>
    public class DisconnectEventArgs : EventArgs
    {
        #region properties and fields
        public UnregisterReason Reason;
        #endregion
    }
    public class AgentLineStateChangeEventArgs: AgentEventArgs
	{
		#region Properties
        public VellaTo.GeneralDefinitions.Line line;
		#endregion
	}
    public class AgentMicrophoneMuteChangeEventArgs : AgentEventArgs
    {
        #region properties and fields
        public bool Muted;
        #endregion
    }
    public class AgentPBXLoginModeChangeEventArgs : AgentEventArgs
    {
        #region properties and fields
        public VellaTo.GeneralEnums.PBXLoginMode PBXLoginMode;
        #endregion
    }
    public class AgentWebChatFeedReceivedEventArgs : AgentEventArgs
	{
		#region properties and fields
        /// <summary>
        /// The conversation GUID
        /// </summary>
        public string GUID;
        /// <summary>
        /// The received chat Feed
        /// </summary>
        public System.Collections.Generic.IEnumerable<VellaTo.ChatMessage> Feed;
        /// <summary>
        /// The comments
        /// </summary>
        public System.Collections.Generic.IEnumerable<VellaTo.Struct_Comment> Comments;
        /// <summary>
        /// The state of the conversation when the feed arrived
        /// </summary>
        public VellaTo.GeneralEnums.ConversationState ConversationState;
		#endregion
	}
    public class AgentWebChatMessageReceivedEventArgs : AgentEventArgs
    {
        #region properties and fields
        /// <summary>
        /// The conversation GUID
        /// </summary>
        public string GUID;
        /// <summary>
        /// The received chat message
        /// </summary>
        public VellaTo.ChatMessage Message;
        #endregion
    }
    public class AgentWrapupEventArgs : AgentEventArgs
    {
        #region properties and fields
        public bool State;
        public DateTime StartTime;
        public int MaxWrapupTime;
        #endregion
    }
    /// <summary>
    /// Gives the end of wrapup as an absolute WrapupUntil time, while AgentWrapupEventArgs carries
    /// a StartTime and an int MaxWrapupTime.
    /// </summary>
    public class AgentWrapupDurationEventArgs : AgentEventArgs
    {
        #region properties and fields
        public DateTime WrapupUntil;
        #endregion
    }
    /// <summary>
    /// Unlike the report delete classes, this derives directly from CrystalReportEventArgs, so it
    /// does not match a CrystalReportAddEventArgs check.
    /// </summary>
    public class CrystalReportDeleteEventArgs : CrystalReportEventArgs
    {
    }
    
    
    public class CrystalReportEventArgs : EventArgs
    {
        #region properties and fields
        public VellaTo.GeneralDefinitions.Struct_CrystalReport Report;
        #endregion
    }
    
    
    public class CrystalReportAddEventArgs : CrystalReportEventArgs
    {
    }
    
    
    public class CrystalReportsReceivedEventArgs : EventArgs
    {
        #region properties and fields
        public System.Collections.Generic.IEnumerable<VellaTo.GeneralDefinitions.Struct_CrystalReport> Reports;
        #endregion
    }
    
    
    public class CrystalReportUpdateEventArgs : CrystalReportEventArgs
    {
    }
    public class AgentUnavailableForPhoneCallUntilEventArgs : AgentEventArgs
	{
		#region Properties
        public DateTime UnavailableUntil;
		#endregion
	} 
    public class AgentUnavailableForPhoneCallTimeElapsedEventArgs : AgentEventArgs
        {
        }

    

    public class StatisticsConfigurationChangedEventArgs : EventArgs
    {
        #region properties and fields
        public VellaTo.Struct_StatisticsConfiguration Configuration;
        #endregion
    }
	/// <summary>
	/// Has the same shape as FindResultEventArgs: a ticket sequence paired with a string
	/// identifier, here RequestID.
	/// </summary>
	public class TicketReceiveEventArgs: EventArgs
	{
		#region Properties
        public System.Collections.Generic.IEnumerable<wellevex.Tickets.Ticket> Tickets { get; set; }
		public string RequestID {get; set;}
		#endregion
	}
}
