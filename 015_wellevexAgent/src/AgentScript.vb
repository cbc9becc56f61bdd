' Subclasses myCCAgentScript and overrides its event callbacks, with each override doing nothing
' but hand a fixed label and the callback's arguments to trace.Info. The overrides fall into four
' groups: conversation events, the my_ conversation events that mirror them, agent events that
' carry a Struct_Agent, and my_ agent events that carry no agent argument. No state is kept and no
' override calls another, so which callbacks arrive, and in what order, depends entirely on the
' caller in the base class. Adding behaviour means editing the body of the relevant override while
' keeping its signature identical to the overridden member.
Imports VellaTo
Imports VellaTo.GeneralBaseClasses
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.TransportCommands
Imports SkillLanguageTargetsClass

''' <summary>
''' Declares no fields, constructor or helpers of its own, and trace is not declared in this class,
''' so every member here is an override whose only effect is one trace.Info call.
''' </summary>
Public Class AgentScript
    Inherits myCCAgentScript

    ''' <summary>
    ''' A $ string with no {} holes is just its literal text, so each label is fixed; the label and
    ''' the values travel to trace.Info as separate arguments, and how they are joined or formatted
    ''' is left to trace.Info.
    ''' </summary>
    Public Overrides Sub ConversationRegistered(Conversation As Struct_Conversation)
        trace.Info($"Conversation Added:", Conversation)
    End Sub

    Public Overrides Sub ConversationUnregistered(Conversation As Struct_Conversation)
        trace.Info($"Conversation Removed:", Conversation)
    End Sub

    Public Overrides Sub ConversationChanged(Conversation As Struct_Conversation)
        trace.Info($"Conversation Changed:", Conversation)
    End Sub

    ''' <summary>
    ''' Both ConversationState values are turned into their enum member names with ToString before
    ''' being passed, whereas ConversationTypeChanged further down passes its enum values
    ''' unconverted and leaves their formatting to trace.Info.
    ''' </summary>
    Public Overrides Sub ConversationStateChanged(Conversation As Struct_Conversation, PreviousState As ConversationState, State As ConversationState)
        trace.Info($"Conversation State Changed:", Conversation, $" State changed ", PreviousState.ToString(), " -> ", State.ToString())
    End Sub

    ''' <summary>
    ''' The previous and new contact IDs are passed exactly as received, with no check for Nothing
    ''' or empty strings, so whatever the caller supplies is what appears after the from and to
    ''' labels.
    ''' </summary>
    Public Overrides Sub ConversationContactIDChanged(Conversation As Struct_Conversation, PreviousContactID As String, ContactID As String)
        trace.Info($"Conversation ContactID changed:", Conversation, $" from ", PreviousContactID, " to ", ContactID)
    End Sub

    Public Overrides Sub ConversationAgentChanged(Conversation As Struct_Conversation, Agent As Struct_Agent)
        trace.Info($"Conversation Agent changed:", Conversation, $" to ", Agent)
    End Sub

    ''' <summary>
    ''' Receives both the old and the new skill so one trace entry shows the whole transition;
    ''' state, contact ID, PBX cluster member and type changes follow the same before-and-after
    ''' pattern.
    ''' </summary>
    Public Overrides Sub ConversationSkillChanged(Conversation As Struct_Conversation, PreviousSkill As Struct_Skill, Skill As Struct_Skill)
        trace.Info($"Conversation Skill changed:", Conversation, $" from ", PreviousSkill, " to ", Skill)
    End Sub

    ''' <summary>
    ''' Added and Removed each receive a single ContactDataElement, while
    ''' ConversationAttachedDataReceived below receives a whole Struct_ConversationAttachedData, so
    ''' a trace shows either one element or the full set.
    ''' </summary>
    Public Overrides Sub ConversationAttachedDataElementAdded(Conversation As Struct_Conversation, Element As ContactDataElement)
        trace.Info($"Conversation Attached Data added:", Conversation, $" Data: ", Element)
    End Sub

    Public Overrides Sub ConversationAttachedDataElementRemoved(Conversation As Struct_Conversation, Element As ContactDataElement)
        trace.Info($"Conversation Attached Data removed:", Conversation, $" Data: ", Element)
    End Sub

    Public Overrides Sub ConversationAttachedDataReceived(Conversation As Struct_Conversation, Elements As Struct_ConversationAttachedData)
        trace.Info($"Conversation Attached Data received:", Conversation, $" Data: ", Elements)
    End Sub

    Public Overrides Sub ConversationContactClassChanged(Conversation As Struct_Conversation, ConversationClass As Struct_ConversationClass)
        trace.Info($"Conversation Contact Class changed:", Conversation, $" Class: ", ConversationClass)
    End Sub

    Public Overrides Sub ConversationLanguageChanged(Conversation As Struct_Conversation, Language As Struct_Language)
        trace.Info($"Conversation Language changed:", Conversation, $" Language: ", Language)
    End Sub

    Public Overrides Sub ConversationPBXClusterMemberChanged(Conversation As Struct_Conversation, PreviousPBXClusterMember As Struct_PBXClusterMember, PBXClusterMember As Struct_PBXClusterMember)
        trace.Info($"Conversation PBX Cluster Member changed:", Conversation, $" Cluster Member from ", PreviousPBXClusterMember, " to ", PBXClusterMember)
    End Sub

    ''' <summary>
    ''' Position is a plain Integer passed straight through; nothing here checks its range or
    ''' compares it with an earlier value.
    ''' </summary>
    Public Overrides Sub ConversationPositionChanged(Conversation As Struct_Conversation, Position As Integer)
        trace.Info($"Conversation Position changed:", Conversation, $" Position: ", Position)
    End Sub

    Public Overrides Sub ConversationQueueTimeChanged(Conversation As Struct_Conversation, Time As Date)
        trace.Info($"Conversation QueueTime changed:", Conversation, $" Time: ", Time)
    End Sub

    Public Overrides Sub ConversationQuickPicked(Conversation As Struct_Conversation, Agent As Struct_Agent)
        trace.Info($"Conversation QuickPicker changed:", Conversation, $" Picker: ", Agent)
    End Sub

    Public Overrides Sub ConversationRecipientChanged(Conversation As Struct_Conversation, Recipient As String)
        trace.Info($"Conversation Recipient changed:", Conversation, $" Recipient: ", Recipient)
    End Sub

    Public Overrides Sub ConversationRecordingPermissionReceived(Conversation As Struct_Conversation, Permitted As Boolean)
        trace.Info($"Conversation Recording permission changed:", Conversation, $" Permitted: ", Permitted)
    End Sub

    Public Overrides Sub ConversationSenderChanged(Conversation As Struct_Conversation, Sender As String)
        trace.Info($"Conversation Sender changed:", Conversation, $" Sender: ", Sender)
    End Sub

    ''' <summary>
    ''' The only conversation callback without arguments, so its trace entry names no conversation;
    ''' it also has no my_ counterpart in this class.
    ''' </summary>
    Public Overrides Sub ConversationsReplaced()
        trace.Info($"All Conversations Replaced")
    End Sub

    Public Overrides Sub ConversationStartTimeChanged(Conversation As Struct_Conversation, Time As Date)
        trace.Info($"Conversation StartTime changed:", Conversation, $" Time: ", Time)
    End Sub

    Public Overrides Sub ConversationTypeChanged(Conversation As Struct_Conversation, PreviousType As ConversationType, Type As ConversationType)
        trace.Info($"Conversation Type changed:", Conversation, $" From type ", PreviousType, " to ", Type)
    End Sub

    Public Overrides Sub ConversationVIPClassChanged(Conversation As Struct_Conversation, VIPClass As Struct_VIPClass)
        trace.Info($"Conversation VIP Class changed:", Conversation, $" Class: ", VIPClass)
    End Sub

    ''' <summary>
    ''' Unlike the other conversation callbacks, this one takes the Agent first and the Conversation
    ''' second, yet the trace prints the conversation before the agent; its my_ counterpart drops
    ''' the Agent parameter altogether.
    ''' </summary>
    Public Overrides Sub ConversationRecordingChanged(Agent As Struct_Agent, Conversation As Struct_Conversation, IsRecording As Boolean)
        trace.Info($"Conversation Recording changed:", Conversation, $" of Agent ", Agent, $" Recording ", IsRecording)
    End Sub

    ''' <summary>
    ''' From here the my_ conversation callbacks repeat the conversation callbacks above with the
    ''' same parameters, except that my_ConversationRecordingChanged has no Agent, and each label
    ''' starts with my so the two streams can be told apart in the trace output.
    ''' </summary>
    Public Overrides Sub my_ConversationRegistered(Conversation As Struct_Conversation)
        trace.Info($"my Conversation Added:", Conversation)
    End Sub

    Public Overrides Sub my_ConversationUnregistered(Conversation As Struct_Conversation)
        trace.Info($"my Conversation Removed:", Conversation)
    End Sub

    Public Overrides Sub my_ConversationChanged(Conversation As Struct_Conversation)
        trace.Info($"my Conversation Changed:", Conversation)
    End Sub

    Public Overrides Sub my_ConversationStateChanged(Conversation As Struct_Conversation, PreviousState As ConversationState, State As ConversationState)
        ' Uses the same ToString conversion as ConversationStateChanged, so a change from one
        ' state to another appears as two enum member names joined by an arrow.
        trace.Info($"my Conversation State Changed:", Conversation, $" State changed ", PreviousState.ToString(), " -> ", State.ToString())
    End Sub

    Public Overrides Sub my_ConversationContactIDChanged(Conversation As Struct_Conversation, PreviousContactID As String, ContactID As String)
        trace.Info($"my Conversation ContactID changed:", Conversation, $" from ", PreviousContactID, " to ", ContactID)
    End Sub

    Public Overrides Sub my_ConversationAgentChanged(Conversation As Struct_Conversation, Agent As Struct_Agent)
        trace.Info($"my Conversation Agent changed:", Conversation, $" to ", Agent)
    End Sub

    Public Overrides Sub my_ConversationSkillChanged(Conversation As Struct_Conversation, PreviousSkill As Struct_Skill, Skill As Struct_Skill)
        trace.Info($"my Conversation Skill changed:", Conversation, $" from ", PreviousSkill, " to ", Skill)
    End Sub

    Public Overrides Sub my_ConversationAttachedDataElementAdded(Conversation As Struct_Conversation, Element As ContactDataElement)
        trace.Info($"my Conversation Attached Data added:", Conversation, $" Data: ", Element)
    End Sub

    Public Overrides Sub my_ConversationAttachedDataElementRemoved(Conversation As Struct_Conversation, Element As ContactDataElement)
        trace.Info($"my Conversation Attached Data removed:", Conversation, $" Data: ", Element)
    End Sub

    Public Overrides Sub my_ConversationAttachedDataReceived(Conversation As Struct_Conversation, Elements As Struct_ConversationAttachedData)
        trace.Info($"my Conversation Attached Data received:", Conversation, $" Data: ", Elements)
    End Sub

    Public Overrides Sub my_ConversationContactClassChanged(Conversation As Struct_Conversation, ConversationClass As Struct_ConversationClass)
        trace.Info($"my Conversation Contact Class changed:", Conversation, $" Class: ", ConversationClass)
    End Sub

    Public Overrides Sub my_ConversationLanguageChanged(Conversation As Struct_Conversation, Language As Struct_Language)
        trace.Info($"my Conversation Language changed:", Conversation, $" Language: ", Language)
    End Sub

    Public Overrides Sub my_ConversationPBXClusterMemberChanged(Conversation As Struct_Conversation, PreviousPBXClusterMember As Struct_PBXClusterMember, PBXClusterMember As Struct_PBXClusterMember)
        trace.Info($"my Conversation PBX Cluster Member changed:", Conversation, $" Cluster Member from ", PreviousPBXClusterMember, " to ", PBXClusterMember)
    End Sub

    Public Overrides Sub my_ConversationPositionChanged(Conversation As Struct_Conversation, Position As Integer)
        trace.Info($"my Conversation Position changed:", Conversation, $" Position: ", Position)
    End Sub

    Public Overrides Sub my_ConversationQueueTimeChanged(Conversation As Struct_Conversation, Time As Date)
        trace.Info($"my Conversation QueueTime changed:", Conversation, $" Time: ", Time)
    End Sub

    Public Overrides Sub my_ConversationQuickPicked(Conversation As Struct_Conversation, Agent As Struct_Agent)
        trace.Info($"my Conversation QuickPicker changed:", Conversation, $" Picker: ", Agent)
    End Sub

    Public Overrides Sub my_ConversationRecipientChanged(Conversation As Struct_Conversation, Recipient As String)
        trace.Info($"my Conversation Recipient changed:", Conversation, $" Recipient: ", Recipient)
    End Sub

    ''' <summary>
    ''' Permitted is a Boolean received from the caller; the label says changed although the
    ''' callback reports a received permission.
    ''' </summary>
    Public Overrides Sub my_ConversationRecordingPermissionReceived(Conversation As Struct_Conversation, Permitted As Boolean)
        trace.Info($"my Conversation Recording permission changed:", Conversation, $" Permitted: ", Permitted)
    End Sub

    Public Overrides Sub my_ConversationSenderChanged(Conversation As Struct_Conversation, Sender As String)
        trace.Info($"my Conversation Sender changed:", Conversation, $" Sender: ", Sender)
    End Sub

    Public Overrides Sub my_ConversationStartTimeChanged(Conversation As Struct_Conversation, Time As Date)
        trace.Info($"my Conversation StartTime changed:", Conversation, $" Time: ", Time)
    End Sub

    Public Overrides Sub my_ConversationTypeChanged(Conversation As Struct_Conversation, PreviousType As ConversationType, Type As ConversationType)
        trace.Info($"my Conversation Type changed:", Conversation, $" From type ", PreviousType, " to ", Type)
    End Sub

    Public Overrides Sub my_ConversationVIPClassChanged(Conversation As Struct_Conversation, VIPClass As Struct_VIPClass)
        trace.Info($"my Conversation VIP Class changed:", Conversation, $" Class: ", VIPClass)
    End Sub

    ''' <summary>
    ''' Takes only the conversation and the recording flag, so unlike ConversationRecordingChanged
    ''' no agent appears in this trace entry.
    ''' </summary>
    Public Overrides Sub my_ConversationRecordingChanged(Conversation As Struct_Conversation, IsRecording As Boolean)
        trace.Info($"my Conversation Recording changed:", Conversation, $" Recording ", IsRecording)
    End Sub

    ''' <summary>
    ''' Agent callbacks pass the Struct_Agent they concern as the first argument, so each trace
    ''' entry names the agent before the value that changed.
    ''' </summary>
    Public Overrides Sub AgentWrapupChanged(Agent As Struct_Agent, State As Boolean)
        trace.Info($"Wrapup Changed:", Agent, $" state:", State)
    End Sub

    ''' <summary>
    ''' State and ActivityType are traced together, so one entry carries both the Boolean flag and
    ''' the activity it belongs to.
    ''' </summary>
    Public Overrides Sub AgentActivityChanged(Agent As Struct_Agent, State As Boolean, ActivityType As Struct_Activity)
        trace.Info($"Activity Changed:", Agent, $" state:", State, $" Activity:", ActivityType)
    End Sub

    ''' <summary>
    ''' The UnregisterReason enum is passed without ToString, unlike the state callbacks, so its
    ''' appearance depends on trace.Info.
    ''' </summary>
    Public Overrides Sub AgentLogoff(Agent As Struct_Agent, Reason As UnregisterReason)
        trace.Info($"Agent logoff:", Agent, $" Reason:", Reason)
    End Sub

    Public Overrides Sub AgentLogon(Agent As Struct_Agent)
        trace.Info($"Agent logon:", Agent)
    End Sub

    Public Overrides Sub AgentLineStateChange(Agent As Struct_Agent, Line As Line)
        trace.Info($"Line state changed:", Agent, $" line:", Line)
    End Sub

    Public Overrides Sub AgentConfigChanged(Agent As Struct_Agent)
        trace.Info($"Agent config changed:", Agent)
    End Sub

    Public Overrides Sub AgentMicrophoneMuteChanged(Agent As Struct_Agent, MuteState As Boolean)
        trace.Info($"Agent microphone mute changed:", Agent, $" state:", MuteState)
    End Sub

    Public Overrides Sub AgentPBXLoginModeChanged(Agent As Struct_Agent, LoginMode As PBXLoginMode)
        trace.Info($"Agent PBX loginmode changed:", Agent, $" state:", LoginMode)
    End Sub

    Public Overrides Sub AgentCTIStateChanged(Agent As Struct_Agent, CTIstate As CTIState)
        trace.Info($"Agent CTI state changed:", Agent, $" state:", CTIstate)
    End Sub

    ''' <summary>
    ''' Besides the whole channel, Channel.State is passed as a separate argument so the state also
    ''' appears after its own label; reading State requires Channel to be usable, since nothing here
    ''' checks it.
    ''' </summary>
    Public Overrides Sub AgentChannelStateChanged(Agent As Struct_Agent, Channel As Struct_Channel)
        trace.Info($"Agent Chanel state changed:", Agent, $" channel:", Channel, $" state:", Channel.State)
    End Sub

    Public Overrides Sub AgentChannelRemoved(Agent As Struct_Agent, Channel As Struct_Channel)
        trace.Info($"Agent Channel removed:", Agent, $" Channel:", Channel)
    End Sub

    Public Overrides Sub AgentChannelAdded(Agent As Struct_Agent, Channel As Struct_Channel)
        trace.Info($"Agent Channel added:", Agent, $" Channel:", Channel)
    End Sub

    ''' <summary>
    ''' Until is the Date carried by the event; AgentWrapupTerminated below carries no time, only
    ''' the agent.
    ''' </summary>
    Public Overrides Sub AgentWrapupUntil(Agent As Struct_Agent, Until As Date)
        trace.Info($"Agent wrapup:", Agent, $" until:", Until)
    End Sub

    Public Overrides Sub AgentWrapupTerminated(Agent As Struct_Agent)
        trace.Info($"Agent wrapup terminated:", Agent)
    End Sub

    Public Overrides Sub AgentPBXChanged(Agent As Struct_Agent, PBX As String)
        trace.Info($"Agent PBX changed:", Agent, $" PBX: ", PBX)
    End Sub

    ''' <summary>
    ''' The my_ agent callbacks have no Struct_Agent parameter, so their trace entries carry only
    ''' the event's own values; this group also holds events with no agent counterpart here, such as
    ''' errors, permissions, chat, pop-up messages and handling-time warnings.
    ''' </summary>
    Public Overrides Sub my_AgentActivityChanged(State As Boolean, ActivityType As Struct_Activity)
        trace.Info($"my Activity Changed:", State, $" Activity:", ActivityType)
    End Sub

    Public Overrides Sub my_AgentWrapupChanged(State As Boolean)
        trace.Info($"my Wrapup Changed state:", State)
    End Sub

    Public Overrides Sub my_AgentMicrophoneMuteChanged(MuteState As Boolean)
        trace.Info($"my Agent microphone mute changed:", MuteState)
    End Sub

    Public Overrides Sub my_AgentPBXLoginModeChanged(LoginMode As PBXLoginMode)
        trace.Info($"my Agent PBX loginmode changed:", LoginMode)
    End Sub

    Public Overrides Sub my_AgentCTIStateChanged(CTIstate As CTIState)
        trace.Info($"my Agent CTI state changed:", CTIstate)
    End Sub

    Public Overrides Sub my_AgentConfigurationChanged()
        trace.Info($"my Agent configuration changed:")
    End Sub

    ''' <summary>
    ''' Error is a reserved word in Visual Basic, so the parameter name is written in square
    ''' brackets to serve as an identifier; ToString turns the AgentErrorType value into its member
    ''' name.
    ''' </summary>
    Public Overrides Sub my_AgentError([Error] As AgentErrorType)
        trace.Info($"my Agent error occurred:", [Error].ToString())
    End Sub

    Public Overrides Sub my_AgentDisconnected(Reason As UnregisterReason)
        trace.Info($"my Disconnected:", Reason)
    End Sub

    Public Overrides Sub my_AgentConnected()
        trace.Info($"my Connected:")
    End Sub

    ''' <summary>
    ''' The three permission callbacks each receive a ConstraintReason and differ only in their
    ''' label, which is the only way to tell activity, logoff and wrapup permissions apart in the
    ''' trace.
    ''' </summary>
    Public Overrides Sub my_AgentActivityPermissionReceived(Permission As ConstraintReason)
        trace.Info($"my Activity permission:", Permission)
    End Sub

    Public Overrides Sub my_AgentLogoffPermissionReceived(Permission As ConstraintReason)
        trace.Info($"my Logoff permission:", Permission)
    End Sub

    Public Overrides Sub my_AgentWrapupPermissionReceived(Permission As ConstraintReason)
        trace.Info($"my Wrapup permission:", Permission)
    End Sub

    ''' <summary>
    ''' Feed?.Count() yields Nothing when Feed is Nothing, and If(..., 0) replaces that with 0, so a
    ''' missing feed is traced as 0 entries while a feed of three messages is traced as 3; Count()
    ''' is the LINQ extension and enumerates the sequence when it is not a collection.
    ''' </summary>
    Public Overrides Sub my_AgentChatFeedReceived(GUID As String, Feed As IEnumerable(Of ChatMessage))
        trace.Info($"my Feed received:", GUID, $" containing ", If(Feed?.Count(), 0), " entries")
    End Sub

    ''' <summary>
    ''' The whole message text is passed after the Text label with no trimming or length limit, so
    ''' long messages appear in full in the trace.
    ''' </summary>
    Public Overrides Sub my_AgentChatMessageReceived(GUID As String, Message As String)
        trace.Info($"my Chat Message received:", GUID, $" Text:", Message)
    End Sub

    Public Overrides Sub my_AgentLineStateChange(Line As Line)
        trace.Info($"my Line state changed:", Line)
    End Sub

    Public Overrides Sub my_AgentLogoff(Reason As UnregisterReason)
        trace.Info($"my Agent logoff Reason:", Reason)
    End Sub

    Public Overrides Sub my_AgentLogon()
        trace.Info($"my Agent logon:")
    End Sub

    ''' <summary>
    ''' Only the Subject of the MimeKit message is traced; its body, sender and other headers are
    ''' not passed to trace.Info.
    ''' </summary>
    Public Overrides Sub my_AgentMimeMessageReceived(MimeMessage As MimeKit.MimeMessage)
        trace.Info($"my Agent Mime Message:", MimeMessage.Subject)
    End Sub

    Public Overrides Sub my_AgentConversationDispatched(Contact As Struct_Conversation)
        trace.Info($"my Agent conversation dispatched:", Contact)
    End Sub

    Public Overrides Sub my_AgentInternalChatClosed(Peer As String)
        trace.Info($"my Agent Internal Chat closed with peer:", Peer)
    End Sub

    ''' <summary>
    ''' Message comes before Peer in the parameter list, the reverse of the subject-first order most
    ''' callbacks use, and the trace keeps that order, printing the text and then the peer.
    ''' </summary>
    Public Overrides Sub my_AgentInternalChatMessageReceived(Message As String, Peer As String)
        trace.Info($"my Agent Internal Chat Message received:", Message, $" from ", Peer)
    End Sub

    ''' <summary>
    ''' The warning callback below reports the remaining TimeSpan before the limit, while this one
    ''' marks the limit itself and carries only the conversation.
    ''' </summary>
    Public Overrides Sub my_AgentMaxHandlingTimeReached(Conversation As Struct_Conversation)
        trace.Info($"my Agent Max Handling Time reached:", Conversation)
    End Sub

    Public Overrides Sub my_AgentWarnHandlingTimeReached(Conversation As Struct_Conversation, RemainingTime As TimeSpan)
        trace.Info($"my Agent Warn Handling Time reached:", Conversation, $" remaining time:", RemainingTime)
    End Sub

    Public Overrides Sub my_AgentPOPUPMessageReceived(Head As String, Body As String)
        trace.Info($"my Agent POP UP Message received:", Head, $" Body:", Body)
    End Sub

    ''' <summary>
    ''' The SkillLanguageTargets matrix is passed as one object, so how much of it appears in the
    ''' trace depends on how trace.Info renders that type.
    ''' </summary>
    Public Overrides Sub my_AgentSkillLanguageMatrixChanged(Matrix As SkillLanguageTargets)
        trace.Info($"my Agent Skill Language Matrix changed:", Matrix)
    End Sub

    Public Overrides Sub my_AgentChannelAdded(Channel As Struct_Channel)
        trace.Info($"my Agent Channel added:", Channel)
    End Sub

    Public Overrides Sub my_AgentChannelRemoved(Channel As Struct_Channel)
        trace.Info($"my Agent Channel remove:", Channel)
    End Sub

    Public Overrides Sub my_AgentChannelStateChanged(Channel As Struct_Channel)
        trace.Info($"my Agent Channel state changed:", Channel)
    End Sub

    ''' <summary>
    ''' Mirrors AgentWrapupUntil without the agent; the three wrapup callbacks that follow
    ''' distinguish a set end time, an early termination and the maximum wrapup time being used up.
    ''' </summary>
    Public Overrides Sub my_AgentWrapupUntil(Until As Date)
        trace.Info($"my Agent wrapup until:", Until)
    End Sub

    Public Overrides Sub my_AgentWrapupTerminated()
        trace.Info($"my Agent wrapup terminated:")
    End Sub

    Public Overrides Sub my_AgentMaxWrapupTimeElapsed()
        trace.Info($"my Agent max wrapup time elapsed:")
    End Sub

    ''' <summary>
    ''' Because there is no agent argument to separate them, the PBX: label is folded into the first
    ''' string rather than passed after the agent as AgentPBXChanged does.
    ''' </summary>
    Public Overrides Sub my_AgentPBXChanged(PBX As String)
        trace.Info($"my Agent PBX changed PBX: ", PBX)
    End Sub
End Class
