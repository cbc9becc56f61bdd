' Gives an agent script two things: a large set of overridable event callbacks, and a set of
' action methods that forward requests to an AgentAPI. By default each callback only writes one
' trace line, so a subclass reacts to an event by overriding it. SetAPI must run before any action
' method or the Agent property is used, because all of them dereference the stored API without a
' null check. Some actions call the API directly, while others (logoff, switching wrapup or
' activity on) only ask for permission. Dial and CreateConversation resolve a skill, ACD and
' language the same way, falling back to the first private skill and the first private language.
Imports wellevex
Imports SkillLanguageTargetsClass
Imports wellevex.Tracing
Imports wellevex.Collections.Maintained


Public Class myCCAgentScript
    ''' <summary>
    ''' Shared by every callback and action. Its Head prefix is replaced by SetAPI, so trace lines
    ''' written before SetAPI runs carry whatever head the Trace was constructed with.
    ''' </summary>
    Public ReadOnly trace As New Trace(Tracing.TraceFacilities.ScriptTraceFacility, Tracing.TraceSwitches.ScriptTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' Stays Nothing until SetAPI is called. Every action method and the Agent property dereference
    ''' it directly, so calling them before SetAPI throws NullReferenceException.
    ''' </summary>
    Private _api As AgentAPI

    ''' <summary>
    ''' Reads through to the API on every access and keeps no copy of its own. It throws
    ''' NullReferenceException if SetAPI has not been called or was given Nothing.
    ''' </summary>
    Public ReadOnly Property Agent As VellaTo.GeneralDefinitions.Struct_Agent
        Get
            Return _api.Agent
        End Get
    End Property

    ''' <summary>
    ''' Stores the API first and only then builds the trace head. If building the head throws, _api
    ''' already holds the new value, the exception is traced and a fixed head is used instead.
    ''' Passing Nothing is allowed: it clears the API and falls back to the type name as head.
    ''' </summary>
    Sub SetAPI(ByVal agentApi As AgentAPI)
        Try
            _api = agentApi
            ' When an API is present, the head combines the API name with its ID in parentheses.
            ' Otherwise the runtime type name is used, so a subclass shows its own name. Both
            ' forms end in ": " so the message text follows the prefix.
            trace.Head = If(_api IsNot Nothing, Trace.CreateString(_api.Name, " (", _api.ID, ")"), Me.GetType.Name) & ": "
        Catch ex As Exception
            trace.Error(ex)
            ' A literal fallback, so the head is never left half-built after an exception.
            trace.Head = "myCCAgentScript: "
        End Try
    End Sub
#Region "All Status enabled events"

#Region "Conversation Events"
    ''' <summary>
    ''' Default handlers for conversation events. They do nothing except trace the arguments, so an
    ''' override that skips MyBase loses only the trace line.
    ''' </summary>
    Overridable Sub ConversationRegistered(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("Conversation Added:", Conversation)
    End Sub
    Overridable Sub ConversationUnregistered(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("Conversation Removed:", Conversation)
    End Sub
    Overridable Sub ConversationChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("Conversation Changed:", Conversation)
    End Sub
    Overridable Sub ConversationStateChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousState As VellaTo.GeneralEnums.ConversationState, State As VellaTo.GeneralEnums.ConversationState)
        ' The enum values are converted with ToString so the trace shows the state names, in the
        ' order previous then new.
        trace.Info("Conversation State Changed:", Conversation, " State changed ", PreviousState.ToString, " -> ", State.ToString)
    End Sub
    Overridable Sub ConversationContactIDChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousContactID As String, ContactID As String)
        trace.Info("Conversation ContactID changed:", Conversation, " from ", PreviousContactID, " to ", ContactID)
    End Sub
    Overridable Sub ConversationAgentChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Agent As VellaTo.GeneralDefinitions.Struct_Agent)
        trace.Info("Conversation Agent changed:", Conversation, " to ", Agent)
    End Sub
    Overridable Sub ConversationSkillChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousSkill As VellaTo.GeneralDefinitions.Struct_Skill, Skill As VellaTo.GeneralDefinitions.Struct_Skill)
        trace.Info("Conversation Skill changed:", Conversation, " from ", PreviousSkill, " to ", Skill)
    End Sub
    Overridable Sub ConversationAttachedDataElementAdded(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Element As VellaTo.GeneralDefinitions.ContactDataElement)
        trace.Info("Conversation Attached Data added:", Conversation, " Data: ", Element)
    End Sub
    Overridable Sub ConversationAttachedDataElementRemoved(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Element As VellaTo.GeneralDefinitions.ContactDataElement)
        trace.Info("Conversation Attached Data removed:", Conversation, " Data: ", Element)
    End Sub
    Overridable Sub ConversationAttachedDataReceived(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Elements As VellaTo.GeneralDefinitions.Struct_ConversationAttachedData)
        trace.Info("Conversation Attached Data received:", Conversation, " Data: ", Elements)
    End Sub
    Overridable Sub ConversationContactClassChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, ConversationClass As VellaTo.GeneralDefinitions.Struct_ConversationClass)
        trace.Info("Conversation Contact Class changed:", Conversation, " Class: ", ConversationClass)
    End Sub
    Overridable Sub ConversationLanguageChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Language As VellaTo.GeneralDefinitions.Struct_Language)
        trace.Info("Conversation Language changed:", Conversation, " Language: ", Language)
    End Sub
    Overridable Sub ConversationPBXClusterMemberChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousPBXClusterMember As VellaTo.GeneralDefinitions.Struct_PBXClusterMember, PBXClusterMember As VellaTo.GeneralDefinitions.Struct_PBXClusterMember)
        trace.Info("Conversation PBX Cluster Member changed:", Conversation, " Cluster Member from ", PreviousPBXClusterMember, " to ", PBXClusterMember)
    End Sub
    Overridable Sub ConversationPositionChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Position As Integer)
        trace.Info("Conversation Position changed:", Conversation, " Position: ", Position)
    End Sub
    Overridable Sub ConversationQueueTimeChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Time As Date)
        trace.Info("Conversation QueueTime changed:", Conversation, " Time: ", Time)
    End Sub
    Overridable Sub ConversationQuickPicked(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Agent As VellaTo.GeneralDefinitions.Struct_Agent)
        trace.Info("Conversation QuickPicker changed:", Conversation, " Picker: ", Agent)
    End Sub
    Overridable Sub ConversationRecipientChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Recipient As String)
        trace.Info("Conversation Recipient changed:", Conversation, " Recipient: ", Recipient)
    End Sub
    Overridable Sub ConversationRecordingPermissionReceived(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Permitted As Boolean)
        trace.Info("Conversation Recording permission changed:", Conversation, " Permitted: ", Permitted)
    End Sub
    Overridable Sub ConversationSenderChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Sender As String)
        trace.Info("Conversation Sender changed:", Conversation, " Sender: ", Sender)
    End Sub
    ''' <summary>
    ''' The only conversation callback without arguments. An override receives no information about
    ''' what replaced the conversations.
    ''' </summary>
    Overridable Sub ConversationsReplaced()
        trace.Info("All Conversations Replaced")
    End Sub
    Overridable Sub ConversationStartTimeChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Time As Date)
        trace.Info("Conversation StartTime changed:", Conversation, " Time: ", Time)
    End Sub
    Overridable Sub ConversationTypeChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousType As VellaTo.ConversationType, Type As VellaTo.ConversationType)
        trace.Info("Conversation Type changed:", Conversation, " From type ", PreviousType, " to ", Type)
    End Sub
    Overridable Sub ConversationVIPClassChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, VIPClass As VellaTo.GeneralDefinitions.Struct_VIPClass)
        trace.Info("Conversation VIP Class changed:", Conversation, " Class: ", VIPClass)
    End Sub

    ''' <summary>
    ''' Unlike its neighbours, this handler takes the agent first and the conversation second, so
    ''' overrides must keep that parameter order.
    ''' </summary>
    Overridable Sub ConversationRecordingChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, IsRecording As Boolean)
        trace.Info("Conversation Recording changed:", Conversation, " of Agent ", Agent, " Recording ", IsRecording)
    End Sub
#End Region
#Region "My Conversation Events"
    ''' <summary>
    ''' Mirrors the region above with the same signatures and only a "my" prefix on the trace text.
    ''' There are two differences: this region has no counterpart of ConversationsReplaced, and its
    ''' recording handler takes no Agent parameter.
    ''' </summary>
    Overridable Sub my_ConversationRegistered(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("my Conversation Added:", Conversation)
    End Sub
    Overridable Sub my_ConversationUnregistered(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("my Conversation Removed:", Conversation)
    End Sub
    Overridable Sub my_ConversationChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("my Conversation Changed:", Conversation)
    End Sub
    Overridable Sub my_ConversationStateChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousState As VellaTo.GeneralEnums.ConversationState, State As VellaTo.GeneralEnums.ConversationState)
        trace.Info("my Conversation State Changed:", Conversation, " State changed ", PreviousState.ToString, " -> ", State.ToString)
    End Sub
    Overridable Sub my_ConversationContactIDChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousContactID As String, ContactID As String)
        trace.Info("my Conversation ContactID changed:", Conversation, " from ", PreviousContactID, " to ", ContactID)
    End Sub
    Overridable Sub my_ConversationAgentChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Agent As VellaTo.GeneralDefinitions.Struct_Agent)
        trace.Info("my Conversation Agent changed:", Conversation, " to ", Agent)
    End Sub
    Overridable Sub my_ConversationSkillChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousSkill As VellaTo.GeneralDefinitions.Struct_Skill, Skill As VellaTo.GeneralDefinitions.Struct_Skill)
        trace.Info("my Conversation Skill changed:", Conversation, " from ", PreviousSkill, " to ", Skill)
    End Sub
    Overridable Sub my_ConversationAttachedDataElementAdded(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Element As VellaTo.GeneralDefinitions.ContactDataElement)
        trace.Info("my Conversation Attached Data added:", Conversation, " Data: ", Element)
    End Sub
    Overridable Sub my_ConversationAttachedDataElementRemoved(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Element As VellaTo.GeneralDefinitions.ContactDataElement)
        trace.Info("my Conversation Attached Data removed:", Conversation, " Data: ", Element)
    End Sub
    Overridable Sub my_ConversationAttachedDataReceived(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Elements As VellaTo.GeneralDefinitions.Struct_ConversationAttachedData)
        trace.Info("my Conversation Attached Data received:", Conversation, " Data: ", Elements)
    End Sub
    Overridable Sub my_ConversationContactClassChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, ConversationClass As VellaTo.GeneralDefinitions.Struct_ConversationClass)
        trace.Info("my Conversation Contact Class changed:", Conversation, " Class: ", ConversationClass)
    End Sub
    Overridable Sub my_ConversationLanguageChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Language As VellaTo.GeneralDefinitions.Struct_Language)
        trace.Info("my Conversation Language changed:", Conversation, " Language: ", Language)
    End Sub
    Overridable Sub my_ConversationPBXClusterMemberChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousPBXClusterMember As VellaTo.GeneralDefinitions.Struct_PBXClusterMember, PBXClusterMember As VellaTo.GeneralDefinitions.Struct_PBXClusterMember)
        trace.Info("my Conversation PBX Cluster Member changed:", Conversation, " Cluster Member from ", PreviousPBXClusterMember, " to ", PBXClusterMember)
    End Sub
    Overridable Sub my_ConversationPositionChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Position As Integer)
        trace.Info("my Conversation Position changed:", Conversation, " Position: ", Position)
    End Sub
    Overridable Sub my_ConversationQueueTimeChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Time As Date)
        trace.Info("my Conversation QueueTime changed:", Conversation, " Time: ", Time)
    End Sub
    Overridable Sub my_ConversationQuickPicked(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Agent As VellaTo.GeneralDefinitions.Struct_Agent)
        trace.Info("my Conversation QuickPicker changed:", Conversation, " Picker: ", Agent)
    End Sub
    Overridable Sub my_ConversationRecipientChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Recipient As String)
        trace.Info("my Conversation Recipient changed:", Conversation, " Recipient: ", Recipient)
    End Sub
    Overridable Sub my_ConversationRecordingPermissionReceived(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Permitted As Boolean)
        trace.Info("my Conversation Recording permission changed:", Conversation, " Permitted: ", Permitted)
    End Sub
    Overridable Sub my_ConversationSenderChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Sender As String)
        trace.Info("my Conversation Sender changed:", Conversation, " Sender: ", Sender)
    End Sub
    Overridable Sub my_ConversationStartTimeChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, Time As Date)
        trace.Info("my Conversation StartTime changed:", Conversation, " Time: ", Time)
    End Sub
    Overridable Sub my_ConversationTypeChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, PreviousType As VellaTo.ConversationType, Type As VellaTo.ConversationType)
        trace.Info("my Conversation Type changed:", Conversation, " From type ", PreviousType, " to ", Type)
    End Sub
    Overridable Sub my_ConversationVIPClassChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, VIPClass As VellaTo.GeneralDefinitions.Struct_VIPClass)
        trace.Info("my Conversation VIP Class changed:", Conversation, " Class: ", VIPClass)
    End Sub

    ''' <summary>
    ''' Same event as ConversationRecordingChanged but without the agent argument, so an override
    ''' cannot tell from the parameters which agent is recording.
    ''' </summary>
    Overridable Sub my_ConversationRecordingChanged(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, IsRecording As Boolean)
        trace.Info("my Conversation Recording changed:", Conversation, " Recording ", IsRecording)
    End Sub
#End Region
#Region "Agent Events"
    ''' <summary>
    ''' In this region each handler receives the affected agent as its first argument.
    ''' </summary>
    Overridable Sub AgentWrapupChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, State As Boolean)
        trace.Info("Wrapup Changed:", Agent, " state:", State)
    End Sub
    Overridable Sub AgentActivityChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, State As Boolean, ActivityType As VellaTo.GeneralDefinitions.Struct_Activity)
        trace.Info("Activity Changed:", Agent, " state:", State, " Activity:", ActivityType)
    End Sub
    ''' <summary>
    ''' UnregisterReason is used unqualified here, so it resolves through the imported namespaces
    ''' rather than the VellaTo prefix used elsewhere.
    ''' </summary>
    Overridable Sub AgentLogoff(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Reason As UnregisterReason)
        trace.Info("Agent logoff:", Agent, " Reason:", Reason)
    End Sub
    Overridable Sub AgentLogon(Agent As VellaTo.GeneralDefinitions.Struct_Agent)
        trace.Info("Agent logon:", Agent)
    End Sub
    Overridable Sub AgentLineStateChange(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Line As VellaTo.GeneralDefinitions.Line)
        trace.Info("Line state changed:", Agent, " line:", Line)
    End Sub
    Overridable Sub AgentConfigChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent)
        trace.Info("Agent config changed:", Agent)
    End Sub
    Overridable Sub AgentMicrophoneMuteChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, MuteState As Boolean)
        trace.Info("Agent microphone mute changed:", Agent, " state:", MuteState)
    End Sub
    Overridable Sub AgentPBXLoginModeChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, LoginMode As VellaTo.GeneralEnums.PBXLoginMode)
        trace.Info("Agent PBX loginmode changed:", Agent, " state:", LoginMode)
    End Sub
    Overridable Sub AgentCTIStateChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, CTIstate As VellaTo.GeneralEnums.CTIState)
        trace.Info("Agent CTI state changed:", Agent, " state:", CTIstate)
    End Sub
    Overridable Sub AgentChannelStateChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Channel As VellaTo.GeneralDefinitions.Struct_Channel)
        ' Channel.State is read while the trace arguments are built, so a Nothing channel throws
        ' here even though only logging is done.
        trace.Info("Agent Chanel state changed:", Agent, " channel:", Channel, " state:", Channel.State)
    End Sub
    Overridable Sub AgentChannelRemoved(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Channel As VellaTo.GeneralDefinitions.Struct_Channel)
        trace.Info("Agent Channel removed:", Agent, " Channel:", Channel)
    End Sub
    Overridable Sub AgentChannelAdded(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Channel As VellaTo.GeneralDefinitions.Struct_Channel)
        trace.Info("Agent Channel added:", Agent, " Channel:", Channel)
    End Sub
    Overridable Sub AgentWrapupUntil(Agent As VellaTo.GeneralDefinitions.Struct_Agent, Until As Date)
        trace.Info("Agent wrapup:", Agent, " until:", Until)
    End Sub
    Overridable Sub AgentWrapupTerminated(Agent As VellaTo.GeneralDefinitions.Struct_Agent)
        trace.Info("Agent wrapup terminated:", Agent)
    End Sub
    Overridable Sub AgentPBXChanged(Agent As VellaTo.GeneralDefinitions.Struct_Agent, PBX As String)
        trace.Info("Agent PBX changed:", Agent, " PBX: ", PBX)
    End Sub

#End Region
#Region "My Agent Events"
    ''' <summary>
    ''' Handlers in this region take no Agent argument, unlike the Agent Events region above.
    ''' </summary>
    Overridable Sub my_AgentIdleChanged(State As Boolean)
        trace.Info("my Idle Changed:", State)
    End Sub
    Overridable Sub my_AgentActivityChanged(State As Boolean, ActivityType As VellaTo.GeneralDefinitions.Struct_Activity)
        trace.Info("my Activity Changed:", State, " Activity:", ActivityType)
    End Sub
    Overridable Sub my_AgentWrapupChanged(State As Boolean)
        trace.Info("my Wrapup Changed state:", State)
    End Sub
    Overridable Sub my_AgentStatisticsReceived(Statistics As VellaTo.RealtimeAgentStatistics)
        trace.Info("my Agent statistics received:", Statistics)
    End Sub
    Overridable Sub my_AgentMicrophoneMuteChanged(MuteState As Boolean)
        trace.Info("my Agent microphone mute changed:", MuteState)
    End Sub
    Overridable Sub my_AgentPBXLoginModeChanged(LoginMode As VellaTo.GeneralEnums.PBXLoginMode)
        trace.Info("my Agent PBX loginmode changed:", LoginMode)
    End Sub
    Overridable Sub my_AgentCTIStateChanged(CTIstate As VellaTo.GeneralEnums.CTIState)
        trace.Info("my Agent CTI state changed:", CTIstate)
    End Sub
    Overridable Sub my_AgentConfigurationChanged()
        trace.Info("my Agent configuration changed:")
    End Sub
    Overridable Sub my_AgentError([Error] As VellaTo.GeneralEnums.AgentErrorType)
        ' The error enum is passed through ToString so the trace shows its name.
        trace.Info("my Agent error occurred:", [Error].ToString)
    End Sub
    Overridable Sub my_AgentDisconnected(Reason As UnregisterReason)
        trace.Info("my Disconnected:", Reason)
    End Sub
    Overridable Sub my_AgentConnected()
        trace.Info("my Connected:")
    End Sub
    Overridable Sub my_AgentActivityPermissionReceived(Permission As VellaTo.ConstraintReason)
        trace.Info("my Activity permission:", Permission)
    End Sub
    Overridable Sub my_AgentLogoffPermissionReceived(Permission As VellaTo.ConstraintReason)
        trace.Info("my Logoff permission:", Permission)
    End Sub
    Overridable Sub my_AgentLanguageChangePermissionReceived(Permission As VellaTo.ConstraintReason)
        trace.Info("my LanguageChange permission:", Permission)
    End Sub
    Overridable Sub my_AgentSkillChangePermissionReceived(Permission As VellaTo.ConstraintReason)
        trace.Info("my SkillChange permission:", Permission)
    End Sub
    Overridable Sub my_AgentWrapupPermissionReceived(Permission As VellaTo.ConstraintReason)
        trace.Info("my Wrapup permission:", Permission)
    End Sub
    Overridable Sub my_AgentChatFeedReceived(GUID As String, Feed As IEnumerable(Of VellaTo.ChatMessage))
        ' Feed.Count enumerates the whole sequence just to log its size, and a Nothing feed
        ' throws. An override that enumerates Feed again walks it a second time.
        trace.Info("my Feed received:", GUID, " containing ", Feed.Count, " entries")
    End Sub
    Overridable Sub my_AgentChatMessageReceived(GUID As String, Message As String)
        trace.Info("my Chat Message received:", GUID, " Text:", Message)
    End Sub
    Overridable Sub my_AgentLineStateChange(Line As VellaTo.GeneralDefinitions.Line)
        trace.Info("my Line state changed:", Line)
    End Sub
    Overridable Sub my_AgentLogoff(Reason As UnregisterReason)
        trace.Info("my Agent logoff Reason:", Reason)
    End Sub
    Overridable Sub my_AgentLogon()
        trace.Info("my Agent logon:")
    End Sub
    Overridable Sub my_AgentMimeMessageReceived(MimeMessage As MimeKit.MimeMessage)
        ' Only the subject is logged. A Nothing message throws when Subject is read.
        trace.Info("my Agent Mime Message:", MimeMessage.Subject)
    End Sub
    Overridable Sub my_AgentConversationDispatched(Contact As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("my Agent conversation dispatched:", Contact)
    End Sub
    Overridable Sub my_AgentInternalChatClosed(Peer As String)
        trace.Info("my Agent Internal Chat closed with peer:", Peer)
    End Sub
    Overridable Sub my_AgentInternalChatMessageReceived(Message As String, Peer As String)
        trace.Info("my Agent Internal Chat Message received:", Message, " from ", Peer)
    End Sub
    Overridable Sub my_AgentMaxHandlingTimeReached(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("my Agent Max Handling Time reached:", Conversation)
    End Sub
    ''' <summary>
    ''' RemainingTime is a TimeSpan handed to the handler, so an override can compare it against its
    ''' own limits.
    ''' </summary>
    Overridable Sub my_AgentWarnHandlingTimeReached(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation, RemainingTime As TimeSpan)
        trace.Info("my Agent Warn Handling Time reached:", Conversation, " remaining time:", RemainingTime)
    End Sub
    Overridable Sub my_AgentPOPUPMessageReceived(Head As String, Body As String)
        trace.Info("my Agent POP UP Message received:", Head, " Body:", Body)
    End Sub
    Overridable Sub my_AgentSkillLanguageMatrixChanged(Matrix As SkillLanguageTargetsClass.SkillLanguageTargets)
        trace.Info("my Agent Skill Language Matrix changed:", Matrix)
    End Sub
    Overridable Sub my_AgentChannelAdded(Channel As VellaTo.GeneralDefinitions.Struct_Channel)
        trace.Info("my Agent Channel added:", Channel)
    End Sub
    Overridable Sub my_AgentChannelRemoved(Channel As VellaTo.GeneralDefinitions.Struct_Channel)
        trace.Info("my Agent Channel remove:", Channel)
    End Sub
    Overridable Sub my_AgentChannelStateChanged(Channel As VellaTo.GeneralDefinitions.Struct_Channel)
        trace.Info("my Agent Channel state changed:", Channel)
    End Sub
    Overridable Sub my_AgentWrapupUntil(Until As Date)
        trace.Info("my Agent wrapup until:", Until)
    End Sub
    Overridable Sub my_AgentWrapupTerminated()
        trace.Info("my Agent wrapup terminated:")
    End Sub
    Overridable Sub my_AgentMaxWrapupTimeElapsed()
        trace.Info("my Agent max wrapup time elapsed:")
    End Sub
    Overridable Sub my_AgentPBXChanged(PBX As String)
        trace.Info("my Agent PBX changed PBX: ", PBX)
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Traces the URL and then passes it to the API unchanged, with no validation here.
    ''' </summary>
    Sub BrowseTo(URL As String)
        trace.Info("BrowseTo:", URL)
        _api.BrowseTo(URL)
    End Sub

    ''' <summary>
    ''' Forwards the conversation to the API as given. This method does not check the conversation's
    ''' state first.
    ''' </summary>
    Sub AcceptConversation(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("Accept Conversation:", Conversation)

        _api.AcceptConversation(Conversation)
    End Sub

    ''' <summary>
    ''' Does not log off directly. It only asks the API for logoff permission, and nothing in this
    ''' method acts on the answer.
    ''' </summary>
    Sub Logoff()
        trace.Info("Request Logoff", _api.Agent)
        _api.Request_Logoff_Permission()
    End Sub
    Sub TerminateDynamicWrapup()
        trace.Info("Request terminate Dynamic Warpup")
        ' Nothing here is the default value of the property's type, so the request is sent only
        ' when the value is above that default; for a TimeSpan, that means strictly greater than
        ' zero. Otherwise the method writes its trace line and does nothing else.
        If _api.Agent.WrapupTillTimeSpan > Nothing Then
            _api.Request_TerminateDynamicWrapup()
        End If
    End Sub


    ''' <summary>
    ''' Does nothing when the agent's current wrapup flag already equals State. Switching wrapup on
    ''' goes through a permission request; switching it off is requested directly.
    ''' </summary>
    Sub Wrapup(State As Boolean)
        trace.Info("Wrapup state:", State)
        If _api.Agent.Wrapup = State Then
            Return
        Else
            If State Then
                _api.Request_Wrapup_Permission()
            Else
                ' State is always False on this branch, so this only ever asks to end wrapup.
                _api.Request_Wrapup(State)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as Wrapup. It returns early when there is no change, switching on
    ''' asks for permission, and switching off is requested directly. It reads the flag through the
    ''' Agent property, which is the same object as _api.Agent.
    ''' </summary>
    Sub Activity(State As Boolean)
        trace.Info("Activity state:", State)
        If Me.Agent.Activity = State Then Return
        If State Then
            _api.Request_Activity_Permission()
        Else
            ' No activity type is supplied when switching activity off.
            _api.Request_Activity(State, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Forwards directly to the API with no state check or confirmation step.
    ''' </summary>
    Sub TerminateConversation(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        trace.Info("Terminate Conversation:", Conversation)
        _api.TerminateConversation(Conversation)
    End Sub

    ''' <summary>
    ''' Empty skill and language names make the lookup below fall back to the first private skill
    ''' and the first private language, unless some entry's name equals the empty string.
    ''' </summary>
    Sub Dial(Number As String)
        Me.Dial(Number, String.Empty, String.Empty)
    End Sub

    ''' <summary>
    ''' Resolves a skill by name in _api.Skills. If none matches, it takes the first skill flagged
    ''' IsPrivate and then looks up that skill's ACD by ID. The language is resolved the same way.
    ''' For example, Dial("123", "Sales", "") uses the Sales skill if one exists and otherwise the
    ''' first private skill. If neither a skill nor a private skill exists, the ACD stays Nothing
    ''' and DialTo receives Nothing.
    ''' </summary>
    Sub Dial(Number As String, Skill As String, Language As String)
        trace.Info("Dial to ", Number, " with Skill/Language ", Skill, "/", Language)
        ' A fresh line object is made for every call. It is bound to this API and only added to
        ' the agent's lines after dialing.
        Dim L As New ClientLine(_api)
        Dim AgentACD As Client.GeneralDefinitions.DisplayACD = Nothing
        ' The name match checks equality only. When several skills share a name, FirstOrDefault
        ' takes the first one in enumeration order.
        Dim myskill As VellaTo.GeneralDefinitions.Struct_Skill = (From SK In _api.Skills Where SK.Name = Skill).FirstOrDefault
        If myskill IsNot Nothing Then
            AgentACD = _api.ACDs.TryGetValue(myskill.ID)
        Else
            myskill = (From SK In _api.Skills.Values Where SK.IsPrivate).FirstOrDefault
            If myskill IsNot Nothing Then AgentACD = _api.ACDs.TryGetValue(myskill.ID)
        End If

        ' When neither a named nor a private language exists, myLanguage stays Nothing and is
        ' passed to DialTo as is.
        Dim myLanguage As VellaTo.GeneralDefinitions.Struct_Language = (From LG In _api.Languages Where LG.Name = Language).FirstOrDefault
        If myLanguage Is Nothing Then
            myLanguage = (From LG In _api.Languages.Values Where LG.IsPrivate).FirstOrDefault
        End If

        L.DialTo(Number, AgentACD, myLanguage)
        ' The line is registered in the agent's Lines only after DialTo has been called on it.
        ' Dial has no Try block, so an exception in either call reaches the caller.
        _api.Agent.Lines.AddOrUpdate(L)
    End Sub

    ''' <summary>
    ''' This overload passes empty skill and language names, so the conversation uses the
    ''' private-skill and private-language fallbacks in CreateConversation.
    ''' </summary>
    Sub CreateEMail(Subject As String, [To] As String)
        CreateConversation(VellaTo.GeneralEnums.ChannelType.email, Subject, [To], String.Empty, String.Empty)
    End Sub

    Sub CreateEMail(Subject As String, [To] As String, Skill As String, Language As String)
        CreateConversation(VellaTo.GeneralEnums.ChannelType.email, Subject, [To], Skill, Language)
    End Sub

    ''' <summary>
    ''' Same as CreateEMail but with the fax channel type, which CreateConversation maps to an
    ''' outbound fax conversation.
    ''' </summary>
    Sub CreateFax(Subject As String, [To] As String)
        CreateConversation(VellaTo.GeneralEnums.ChannelType.fax, Subject, [To], String.Empty, String.Empty)
    End Sub

    Sub CreateFax(Subject As String, [To] As String, Skill As String, Language As String)
        CreateConversation(VellaTo.GeneralEnums.ChannelType.fax, Subject, [To], Skill, Language)
    End Sub

    ''' <summary>
    ''' Resolves skill, ACD and language exactly as Dial does, then sends a request to create a
    ''' manual conversation instead of dialing a line. Every exception is traced and swallowed, so
    ''' callers get no sign of failure and nothing is retried. The ACD found here is computed but
    ''' not put into the message.
    ''' </summary>
    Private Sub CreateConversation(ChannelType As VellaTo.GeneralEnums.ChannelType, Subject As String, [To] As String, Skill As String, Language As String)
        Try
            trace.Info("Create Conversation(", ChannelType.ToString, ") Subject: ", Subject, " Skill: ", Skill, " Language: ", Language, " To: ", [To])
            Dim myskill As VellaTo.GeneralDefinitions.Struct_Skill = (From SK In _api.Skills Where SK.Name = Skill).FirstOrDefault
            Dim AgentACD As Client.GeneralDefinitions.DisplayACD = Nothing
            If myskill IsNot Nothing Then
                AgentACD = _api.ACDs.TryGetValue(myskill.ID)
            Else
                myskill = (From SK In _api.Skills.Values Where SK.IsPrivate).FirstOrDefault
                If myskill IsNot Nothing Then AgentACD = _api.ACDs.TryGetValue(myskill.ID)
            End If

            Dim myLanguage As VellaTo.GeneralDefinitions.Struct_Language = (From LG In _api.Languages Where LG.Name = Language).FirstOrDefault
            If myLanguage Is Nothing Then
                myLanguage = (From LG In _api.Languages.Values Where LG.IsPrivate).FirstOrDefault
            End If

            ' If no skill or language was resolved, the message carries Nothing for them. The
            ' recipient and subject are passed through without checks.
            Dim manualConversation As New VellaTo.AgentMessaging.MSG_Agent_TryCreateManualConversation With {
                .AgentID = _api.Agent.ID,
                .Language = myLanguage,
                .Skill = myskill,
                .Recipient = [To],
                .Subject = Subject,
                .ChannelID = Guid.NewGuid.ToString
                }
            ' Only fax and email are mapped. Any other channel type leaves ConversationType at the
            ' message's own default.
            If ChannelType = VellaTo.GeneralEnums.ChannelType.fax Then
                manualConversation.ConversationType = VellaTo.ConversationType.OutboundFax
            ElseIf ChannelType = VellaTo.GeneralEnums.ChannelType.email Then
                manualConversation.ConversationType = VellaTo.ConversationType.OutboundEMail
            End If
            ' Sends the request and returns without waiting, so the created conversation is not
            ' available when this method ends.
            _api.SendMessage(manualConversation)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Unlike the other actions, this writes no trace line. It always passes False and Nothing for
    ''' the API's last two parameters.
    ''' </summary>
    Sub SendMail(E_mail As MimeKit.MimeMessage, GUID As String)
        _api.Send_EMail(E_mail, GUID, False, Nothing)
    End Sub
    ''' <summary>
    ''' Only the conversation's ID is sent, so a Nothing conversation throws here. The message
    ''' itself is not returned by this method.
    ''' </summary>
    Sub Request_MimeMessage(Conversation As VellaTo.GeneralDefinitions.Struct_Conversation)
        _api.Request_Conversation_MimeMessage(Conversation.ID)
    End Sub

    ''' <summary>
    ''' Reports the API's current recording flag directly, without any caching or trace line.
    ''' </summary>
    Function CallRecordingState() As Boolean
        Return _api.PhoneManagerIsRecording
    End Function

    Sub StartCallRecording()
        trace.Info("Start call recording was called")
        ' Recording starts only when GetRecordingPermission returns exactly 1. Any other value is
        ' ignored silently, apart from the trace line above.
        If _api.GetRecordingPermission = 1 Then _api.StartCallRecording(Nothing)
    End Sub

    Sub StopCallRecording()
        trace.Info("Stop call recording was called")
        ' Unlike StartCallRecording, this checks no permission and calls the API every time.
        _api.StopCallRecording()
    End Sub


End Class
