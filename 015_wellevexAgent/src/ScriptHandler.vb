' Forwards an AgentAPI's events to a customer script object. Each handled event becomes a closure
' posted to an action block, and the block later invokes the matching myCCAgentScript method. The
' current script is chosen through the Code property: it compiles the text with ScriptCompiler
' when the agent profile permits scripting, and otherwise installs a default myCCAgentScript. In
' both cases the script receives the API through SetAPI. Posted closures read _customerScript only
' when they run, so a script swapped in meanwhile receives events queued before the swap. Code has
' to be set once after construction, and Close is passed on to the block.
Imports wellevex.Tracing
Imports wellevex.Client
Imports wellevex.Versioning
Imports VellaTo.GeneralDefinitions
Imports wellevex.Report.Short.Agent

Public Class ScriptHandler
    ''' <summary>
    ''' Trace output for this handler. The constructor fills in its Head, and the same instance is
    ''' handed to the action block as its Trace, so both write lines with the same prefix.
    ''' </summary>
    Private ReadOnly trace As New Trace(TraceFacilities.ScriptTraceFacility, TraceSwitches.ScriptTraceSwitch, AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' No handler below calls the script directly. Each posts a closure here, and the block runs it
    ''' by invoking it. The closure reads _customerScript and the event args only at that point, so
    ''' the script that is current at run time gets the call, not the one current at post time.
    ''' </summary>
    Private ReadOnly _actionBlock As New DataFlow.ActionBlock(Of Action)(Sub(Action) Action.Invoke())

    ''' <summary>
    ''' Because the field is WithEvents, assigning it in the constructor attaches every Handles
    ''' clause in this class to the given API. When it is Nothing, no handler is attached and none
    ''' ever fires.
    ''' </summary>
    Private WithEvents _api As AgentAPI
    ''' <summary>
    ''' Receives every forwarded event. Only the Code setter and createScript assign it, and
    ''' createScript needs a non-empty _code, which only the setter stores. So it stays Nothing
    ''' until Code is first set, and a closure run before then fails with a NullReferenceException
    ''' inside the block.
    ''' </summary>
    Private _customerScript As myCCAgentScript
    ''' <summary>
    ''' Text last accepted by the Code setter, and empty while a default script is installed. The
    ''' setter compares against it to skip unchanged text, and my_AgentConfigChanged recompiles it.
    ''' </summary>
    Private _code As String = String.Empty

    Public Sub New(agentApi As AgentAPI)
        _api = agentApi
        ' Prefix for every trace line. With no API it is the type name, giving "ScriptHandler: ".
        ' Otherwise Trace.CreateString joins the agent name, the ID in parentheses, and then ": ".
        trace.Head = If(Me._api Is Nothing, Me.GetType().Name, Tracing.Trace.CreateString(agentApi.Name, " (", agentApi.ID, ")")) & ": "
        ' The block shares this trace object, so the Head must be set before this assignment for
        ' the block to use the same prefix.
        Me._actionBlock.Trace = trace
    End Sub
    ''' <summary>
    ''' Only the block is closed here. _api is not cleared, so the handlers stay attached and keep
    ''' posting; what a Post after Close does is up to the block.
    ''' </summary>
    Public Sub Close()
        _actionBlock.Close()
    End Sub

    ''' <summary>
    ''' Reading returns the accepted text, and setting decides which script is current. For example,
    ''' with permission, setting "X" compiles it and stores "X". Setting "X" again does nothing.
    ''' Setting "" installs a default script and stores "". Setting "X" after that compiles again,
    ''' because _code no longer matches.
    ''' </summary>
    Public Property Code As String
        Get
            Return Me._code
        End Get
        Set(Value As String)
            Try
                ' Empty text, or a profile without scripting permission, installs a new default
                ' myCCAgentScript every time and clears _code. This line
                ' reads _api.Agent, so with no _api it throws, the error is traced below, and no
                ' script is set.
                If Not String.IsNullOrEmpty(Value) AndAlso Me._api.Agent.EffectiveAgentProfile.PermitAgentScripting Then
                    ' Only changed text is compiled. createScript traces its own errors and
                    ' returns normally, so _code takes Value even when compilation fails. The
                    ' earlier script then stays current, and setting the same text again will not
                    ' retry.
                    If Me._code <> Value Then
                        createScript(Value)
                        Me._code = Value
                    End If
                Else
                    ' Default script with no customer code, so queued closures find an object to
                    ' call. A new one is created on every such set, even when a default script is
                    ' already current.
                    Me._customerScript = New myCCAgentScript
                    ' Here the script becomes current before SetAPI runs, the reverse of
                    ' createScript. If SetAPI throws, this script stays current and _code keeps
                    ' its old text.
                    Me._customerScript.SetAPI(Me._api)
                    Me._code = String.Empty
                End If
            Catch ex As Exception
                ' Failures from the permission check, compilation or SetAPI end here. They are
                ' only traced, and the caller of the setter never sees them.
                Me.trace.Error(ex)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Compiles Code into a new script and makes it current. It repeats the setter's empty and
    ''' permission checks because my_AgentConfigChanged calls it directly. When a check fails, the
    ''' current script is left untouched rather than replaced with a default. Exceptions from
    ''' compiling, reading sc.Script or SetAPI are traced and swallowed, so the previous script
    ''' remains current.
    ''' </summary>
    Private Sub createScript(Code As String)
        Try
            If Not String.IsNullOrEmpty(Code) AndAlso Me._api.Agent.EffectiveAgentProfile.PermitAgentScripting Then
                Dim sc As New ScriptCompiler
                ' The compiler builds the script from the text, and the result is then taken from
                ' its Script property.
                sc.CreateScriptFromCode(Code)
                ' SetAPI runs before the compiled script becomes current, so a script whose
                ' SetAPI throws is never assigned.
                Dim script As myCCAgentScript = sc.Script
                script.SetAPI(Me._api)
                Me._customerScript = script
            End If
        Catch ex As Exception
            Me.trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler's name does not match the event it handles, ConversationSkillChanged. Like
    ''' every forwarding handler, it returns as soon as it has posted, and it passes the previous
    ''' skill before the new one.
    ''' </summary>
    Private Sub API_ConversationACDsChanged(sender As Object, e As ConversationSkillChangedEventArgs) Handles _api.ConversationSkillChanged
        _actionBlock.Post(Sub() _customerScript.ConversationSkillChanged(e.Conversation, e.PreviousSkill, e.Skill))
    End Sub

    Private Sub API_ConversationAttachedDataElementAdded(sender As Object, e As ConversationAttachedDataElementAddEventArgs) Handles _api.ConversationAttachedDataElementAdded
        _actionBlock.Post(Sub() _customerScript.ConversationAttachedDataElementAdded(e.Conversation, e.Element))
    End Sub

    Private Sub API_ConversationAttachedDataElementRemoved(sender As Object, e As ConversationAttachedDataElementRemoveEventArgs) Handles _api.ConversationAttachedDataElementRemoved
        _actionBlock.Post(Sub() _customerScript.ConversationAttachedDataElementRemoved(e.Conversation, e.Element))
    End Sub

    Private Sub API_ConversationAttachedDataReceived(sender As Object, e As ConversationAttachedDataEventArgs) Handles _api.ConversationAttachedDataReceived
        _actionBlock.Post(Sub() _customerScript.ConversationAttachedDataReceived(e.Conversation, e.AttachedData))
    End Sub

    ''' <summary>
    ''' Contact-class and VIP-class changes both read e.Class, each from its own event-args type.
    ''' </summary>
    Private Sub API_ConversationContactClassChanged(sender As Object, e As ConversationContactClassEventArgs) Handles _api.ConversationContactClassChanged
        _actionBlock.Post(Sub() _customerScript.ConversationContactClassChanged(e.Conversation, e.Class))
    End Sub

    Private Sub API_ConversationLanguageChanged(sender As Object, e As ConversationLanguageEventArgs) Handles _api.ConversationLanguageChanged
        _actionBlock.Post(Sub() _customerScript.ConversationLanguageChanged(e.Conversation, e.Language))
    End Sub

    ''' <summary>
    ''' Cluster-member changes pass the previous member before the new one, in the same order as the
    ''' skill, type and contact-ID handlers.
    ''' </summary>
    Private Sub API_ConversationPBXClusterMemberChanged(sender As Object, e As ConversationPBXClusterMemberEventArgs) Handles _api.ConversationPBXClusterMemberChanged
        _actionBlock.Post(Sub() _customerScript.ConversationPBXClusterMemberChanged(e.Conversation, e.PreviousPBXClusterMember, e.PBXClusterMember))
    End Sub

    Private Sub API_ConversationPositionChanged(sender As Object, e As ConversationPositionEventArgs) Handles _api.ConversationPositionChanged
        _actionBlock.Post(Sub() _customerScript.ConversationPositionChanged(e.Conversation, e.Position))
    End Sub

    Private Sub API_ConversationQueueTimeChanged(sender As Object, e As ConversationQueueTimeEventArgs) Handles _api.ConversationQueueTimeChanged
        _actionBlock.Post(Sub() _customerScript.ConversationQueueTimeChanged(e.Conversation, e.QueueTime))
    End Sub

    Private Sub API_ConversationQuickPicked(sender As Object, e As ConversationQuickPickEventArgs) Handles _api.ConversationQuickPicked
        _actionBlock.Post(Sub() _customerScript.ConversationQuickPicked(e.Conversation, e.PickingAgent))
    End Sub

    Private Sub API_ConversationRecipientChanged(sender As Object, e As ConversationRecipientEventArgs) Handles _api.ConversationRecipientChanged
        _actionBlock.Post(Sub() _customerScript.ConversationRecipientChanged(e.Conversation, e.Recipient))
    End Sub

    Private Sub API_ConversationRecordingPermissionReceived(sender As Object, e As ConversationRecordingPermissionEventArgs) Handles _api.ConversationRecordingPermissionReceived
        _actionBlock.Post(Sub() _customerScript.ConversationRecordingPermissionReceived(e.Conversation, e.Permitted))
    End Sub

    Private Sub API_ConversationSenderChanged(sender As Object, e As ConversationSenderEventArgs) Handles _api.ConversationSenderChanged
        _actionBlock.Post(Sub() _customerScript.ConversationSenderChanged(e.Conversation, e.Sender))
    End Sub

    ''' <summary>
    ''' ConversationsReplaced passes nothing from e, so the script is told only that the replacement
    ''' happened.
    ''' </summary>
    Private Sub API_ConversationsReplaced(sender As Object, e As ConversationsReplacedEventArgs) Handles _api.ConversationsReplaced
        _actionBlock.Post(Sub() _customerScript.ConversationsReplaced())
    End Sub

    Private Sub API_ConversationStartTimeChanged(sender As Object, e As ConversationStartTimeEventArgs) Handles _api.ConversationStartTimeChanged
        _actionBlock.Post(Sub() _customerScript.ConversationStartTimeChanged(e.Conversation, e.StartTime))
    End Sub

    Private Sub API_ConversationTypeChanged(sender As Object, e As ConversationTypeEventArgs) Handles _api.ConversationTypeChanged
        _actionBlock.Post(Sub() _customerScript.ConversationTypeChanged(e.Conversation, e.PreviousType, e.Type))
    End Sub

    Private Sub API_ConversationVIPClassChanged(sender As Object, e As ConversationVIPClassEventArgs) Handles _api.ConversationVIPClassChanged
        _actionBlock.Post(Sub() _customerScript.ConversationVIPClassChanged(e.Conversation, e.Class))
    End Sub

    Private Sub API_ConversationAgentChanged(sender As Object, e As ConversationAgentEventArgs) Handles _api.ConversationAgentChanged
        _actionBlock.Post(Sub() _customerScript.ConversationAgentChanged(e.Conversation, e.Agent))
    End Sub

    Private Sub API_ConversationContactIDChanged(sender As Object, e As ConversationContactIDEventArgs) Handles _api.ConversationContactIDChanged
        _actionBlock.Post(Sub() _customerScript.ConversationContactIDChanged(e.Conversation, e.PreviousContactID, e.ContactID))
    End Sub

    ''' <summary>
    ''' These three handlers lack the API_ prefix but forward in the same way. The state change
    ''' passes the previous state, then the new one.
    ''' </summary>
    Private Sub ConversationRegistered(sender As Object, e As ConversationEventArgs) Handles _api.ConversationRegistered
        _actionBlock.Post(Sub() _customerScript.ConversationRegistered(e.Conversation))
    End Sub

    Private Sub ConversationUnregistered(sender As Object, e As ConversationEventArgs) Handles _api.ConversationUnregistered
        _actionBlock.Post(Sub() _customerScript.ConversationUnregistered(e.Conversation))
    End Sub

    Private Sub ConversationChanged(sender As Object, e As ConversationStateChangedEventArgs) Handles _api.ConversationStateChanged
        _actionBlock.Post(Sub() _customerScript.ConversationStateChanged(e.Conversation, e.PreviousState, e.State))
    End Sub

    Private Sub API_ConversationRecordingChanged(sender As Object, e As ConversationRecordingEventArgs) Handles _api.ConversationRecordingChanged
        ' The recording change passes the agent first, then the conversation and the flag. The my_
        ' version at the end drops the agent.
        _actionBlock.Post(Sub() _customerScript.ConversationRecordingChanged(e.Agent, e.Conversation, e.IsRecording))
    End Sub

    ''' <summary>
    ''' Events without the my_ prefix pass e.Agent as the first argument. Their my_ counterparts
    ''' further down call the my_-named script method with the same data, minus the agent.
    ''' </summary>
    Private Sub API_AgentWrapupTerminated(sender As Object, e As AgentWrapupTerminatedEventArgs) Handles _api.AgentWrapupTerminated
        _actionBlock.Post(Sub() _customerScript.AgentWrapupTerminated(e.Agent))
    End Sub


    ''' <summary>
    ''' The wrapup duration event reaches the script as AgentWrapupUntil, carrying the end time from
    ''' e.WrapupUntil.
    ''' </summary>
    Private Sub API_AgentWrapupDurationReceived(sender As Object, e As AgentWrapupDurationEventArgs) Handles _api.AgentWrapupDurationReceived
        _actionBlock.Post(Sub() _customerScript.AgentWrapupUntil(e.Agent, e.WrapupUntil))
    End Sub

    ''' <summary>
    ''' Passes agent, state and activity type. my_AgentActivityChanged below takes the same
    ''' ActivityEventArgs type but leaves out the agent.
    ''' </summary>
    Private Sub API_ActivityChanged(sender As Object, e As ActivityEventArgs) Handles _api.AgentActivityChanged
        _actionBlock.Post(Sub() _customerScript.AgentActivityChanged(e.Agent, e.State, e.ActivityType))
    End Sub

    Private Sub API_AgentLogOff(sender As Object, e As AgentLogoffEventArgs) Handles _api.AgentLoggedOff
        _actionBlock.Post(Sub() _customerScript.AgentLogoff(e.Agent, e.Reason))
    End Sub

    Private Sub API_AgentLogOn(sender As Object, e As AgentLogonEventArgs) Handles _api.AgentLoggedOn
        _actionBlock.Post(Sub() _customerScript.AgentLogon(e.Agent))
    End Sub

    Private Sub API_AgentConfigChanged(sender As Object, e As AgentEventArgs) Handles _api.AgentConfigChanged
        _actionBlock.Post(Sub() _customerScript.AgentConfigChanged(e.Agent))
    End Sub

    Private Sub API_LineStateChanged(sender As Object, e As AgentLineStateChangeEventArgs) Handles _api.AgentLineStateChanged
        _actionBlock.Post(Sub() _customerScript.AgentLineStateChange(e.Agent, e.line))
    End Sub

    Private Sub API_WrapupChanged(sender As Object, e As AgentWrapupEventArgs) Handles _api.AgentWrapupChanged
        _actionBlock.Post(Sub() _customerScript.AgentWrapupChanged(e.Agent, e.State))
    End Sub

    Private Sub API_AgentMicrophoneMutChanged(sender As Object, e As AgentMicrophoneMuteChangeEventArgs) Handles _api.AgentMicrophoneMuteChanged
        _actionBlock.Post(Sub() _customerScript.AgentMicrophoneMuteChanged(e.Agent, e.Muted))
    End Sub

    Private Sub API_AgentPBXLoginModeChanged(sender As Object, e As AgentPBXLoginModeChangeEventArgs) Handles _api.AgentPBXLoginModeChanged
        _actionBlock.Post(Sub() _customerScript.AgentPBXLoginModeChanged(e.Agent, e.PBXLoginMode))
    End Sub

    Private Sub API_AgentCTIStateChanged(sender As Object, e As AgentCTIStateEventArgs) Handles _api.AgentCTIStateChanged
        _actionBlock.Post(Sub() _customerScript.AgentCTIStateChanged(e.Agent, e.CTIState))
    End Sub

    Private Sub API_AgentChannelRemoved(sender As Object, e As AgentChannelRemoveEventArgs) Handles _api.AgentChannelRemoved
        _actionBlock.Post(Sub() _customerScript.AgentChannelRemoved(e.Agent, e.Channel))
    End Sub

    Private Sub API_AgentChannelStateChanged(sender As Object, e As AgentChannelStateEventArgs) Handles _api.AgentChannelStateChanged
        _actionBlock.Post(Sub() _customerScript.AgentChannelStateChanged(e.Agent, e.Channel))
    End Sub

    Private Sub API_AgentChannelAdded(sender As Object, e As AgentChannelAddEventArgs) Handles _api.AgentChannelAdded
        _actionBlock.Post(Sub() _customerScript.AgentChannelAdded(e.Agent, e.Channel))
    End Sub

    Private Sub API_AgentPBXChanged(sender As Object, e As AgentPBXEventArgs) Handles _api.AgentPBXChanged
        _actionBlock.Post(Sub() _customerScript.AgentPBXChanged(e.Agent, e.PBX))
    End Sub

    ''' <summary>
    ''' The statistics arrive as one object and are passed to the script unchanged.
    ''' </summary>
    Private Sub API_my_AgentStatisticsReceived(sender As Object, e As RealtimeAgentStatisticsEventArgs) Handles _api.my_RealtimeAgentStatisticsReceived
        _actionBlock.Post(Sub() _customerScript.my_AgentStatisticsReceived(e.RealtimeAgentStatistics))
    End Sub

    Private Sub API_my_AgentActivityChanged(sender As Object, e As ActivityEventArgs) Handles _api.my_AgentActivityChanged
        _actionBlock.Post(Sub() _customerScript.my_AgentActivityChanged(e.State, e.ActivityType))
    End Sub

    Private Sub API_my_AgentIdleChanged(sender As Object, e As IdleEventArgs) Handles _api.my_AgentIdleChanged
        _actionBlock.Post(Sub() _customerScript.my_AgentIdleChanged(e.State))
    End Sub

    ''' <summary>
    ''' The recompile runs synchronously on the raising thread, before the notice is posted. By the
    ''' time the closure runs, it therefore reads the newly compiled script, as do closures already
    ''' queued. There is no change check, so _code is compiled again every time. If scripting is no
    ''' longer permitted or _code is empty, createScript does nothing and the previous script keeps
    ''' receiving events.
    ''' </summary>
    Private Sub API_my_AgentConfigChanged(sender As Object, e As AgentEventArgs) Handles _api.my_AgentConfigChanged
        Me.createScript(Me._code)
        _actionBlock.Post(Sub() _customerScript.my_AgentConfigurationChanged())
    End Sub

    ''' <summary>
    ''' Only the error type is passed on, not the event args.
    ''' </summary>
    Private Sub API_my_AgentError(sender As Object, e As AgentErrorEventArgs) Handles _api.my_AgentErrorReceived
        _actionBlock.Post(Sub() _customerScript.my_AgentError(e.ErrorType))
    End Sub

    Private Sub API_my_AgentWrapupChanged(sender As Object, e As AgentWrapupEventArgs) Handles _api.my_AgentWrapupChanged
        _actionBlock.Post(Sub() _customerScript.my_AgentWrapupChanged(e.State))
    End Sub

    Private Sub API_my_AgentMicrophoneMutChanged(sender As Object, e As AgentMicrophoneMuteChangeEventArgs) Handles _api.my_AgentMicrophoneMutChanged

        _actionBlock.Post(Sub() _customerScript.my_AgentMicrophoneMuteChanged(e.Muted))
    End Sub

    Private Sub API_my_AgentPBXLoginModeChanged(sender As Object, e As AgentPBXLoginModeChangeEventArgs) Handles _api.my_AgentPBXLoginModeChanged

        _actionBlock.Post(Sub() _customerScript.my_AgentPBXLoginModeChanged(e.PBXLoginMode))
    End Sub

    Private Sub API_my_AgentCTIStateChanged(sender As Object, e As AgentCTIStateEventArgs) Handles _api.my_AgentCTIStateChanged

        _actionBlock.Post(Sub() _customerScript.my_AgentCTIStateChanged(e.CTIState))
    End Sub

    ''' <summary>
    ''' The API's connection events carry no my_ prefix, yet they reach the script as
    ''' my_AgentDisconnected, with the reason, and my_AgentConnected, with no arguments.
    ''' </summary>
    Private Sub API_Disconnected(sender As Object, e As DisconnectEventArgs) Handles _api.Disconnected

        _actionBlock.Post(Sub() _customerScript.my_AgentDisconnected(e.Reason))
    End Sub
    Private Sub API_Connected(sender As Object, e As EventArgs) Handles _api.Connected

        _actionBlock.Post(Sub() _customerScript.my_AgentConnected())
    End Sub

    Private Sub API_my_AgentActivityPermissionReceived(sender As Object, e As AgentActivityPermissionEventArgs) Handles _api.my_AgentActivityPermissionReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentActivityPermissionReceived(e.ConstraintReason))
    End Sub

    Private Sub API_my_AgentChatFeedReceived(sender As Object, e As AgentWebChatFeedReceivedEventArgs) Handles _api.my_AgentChatFeedReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentChatFeedReceived(e.GUID, e.Feed))
    End Sub

    ''' <summary>
    ''' Only the HTML text is passed, read from e.Message when the closure runs. A Nothing Message
    ''' would therefore fail inside the block, not here.
    ''' </summary>
    Private Sub API_my_AgentChatMessageReceived(sender As Object, e As AgentWebChatMessageReceivedEventArgs) Handles _api.my_AgentChatMessageReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentChatMessageReceived(e.GUID, e.Message.HtmlMessage))
    End Sub

    Private Sub API_my_AgentLineStateChanged(sender As Object, e As AgentLineStateChangeEventArgs) Handles _api.my_AgentLineStateChanged

        _actionBlock.Post(Sub() _customerScript.my_AgentLineStateChange(e.line))
    End Sub

    Private Sub API_my_AgentWrapupPermissionReceived(sender As Object, e As AgentWrapupPermissionEventArgs) Handles _api.my_AgentWrapupPermissionReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentWrapupPermissionReceived(e.ConstraintReason))
    End Sub

    ''' <summary>
    ''' These two events deliver a VellaTo.ConstraintReason as the event argument itself, and it is
    ''' forwarded as is.
    ''' </summary>
    Private Sub API_my_AgentLanguageChangePermissionReceived(sender As Object, e As VellaTo.ConstraintReason) Handles _api.my_AgentLanguageChangePermissionReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentLanguageChangePermissionReceived(e))
    End Sub
    Private Sub API_my_AgentSkillChangePermissionReceived(sender As Object, e As VellaTo.ConstraintReason) Handles _api.my_AgentSkillChangePermissionReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentSkillChangePermissionReceived(e))
    End Sub


    Private Sub API_my_AgentLogoffPermissionReceived(sender As Object, e As AgentLogoffPermissionEventArgs) Handles _api.my_AgentLogoffPermissionReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentLogoffPermissionReceived(e.ConstraintReason))
    End Sub

    Private Sub API_my_AgentLoggedOff(sender As Object, e As AgentLogoffEventArgs) Handles _api.my_AgentLoggedOff

        _actionBlock.Post(Sub() _customerScript.my_AgentLogoff(e.Reason))
    End Sub

    Private Sub API_my_AgentLoggedOn(sender As Object, e As AgentEventArgs) Handles _api.my_AgentLoggedOn

        _actionBlock.Post(Sub() _customerScript.my_AgentLogon())
    End Sub

    Private Sub API_my_AgentMimeMessageReceived(sender As Object, e As AgentMimeMessageReceivedEventArgs) Handles _api.my_AgentMimeMessageReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentMimeMessageReceived(e.CommentedMimeMessage))
    End Sub

    Private Sub API_my_AgentConversationDispatched(sender As Object, e As ConversationEventArgs) Handles _api.my_AgentConversationDispatched

        _actionBlock.Post(Sub() _customerScript.my_AgentConversationDispatched(e.Conversation))
    End Sub

    ''' <summary>
    ''' This and the next five events are handled but not forwarded, so the script cannot learn of
    ''' them through this class.
    ''' </summary>
    Private Sub API_my_ConversationVisibilityChanged(sender As Object, e As ConversationEventArgs) Handles _api.my_ConversationVisibilityChanged
        'do nothing
    End Sub

    Private Sub API_my_ConversationResponsabilityChanged(sender As Object, e As ConversationEventArgs) Handles _api.my_ConversationResponsabilityChanged
        'do nothing
    End Sub

    Private Sub API_my_ControlLayoutsReceived(sender As Object, e As AgentControlLayoutEventArgs) Handles _api.my_AgentControlLayoutsReceived
        'do nothing
    End Sub

    Private Sub API_my_OnFinishTransferConversationToSkillLanguage(sender As Object, e As AgentTransferConversationEventArgs) Handles _api.my_AgentFinishTransferConversationToSkillLanguage
        'do nothing
    End Sub

    Private Sub API_my_ResponsabilityChanged(sender As Object, e As AgentEventArgs) Handles _api.my_ResponsabilityChanged
        'do nothing
    End Sub

    Private Sub API_my_VisibilityChanged(sender As Object, e As AgentEventArgs) Handles _api.my_VisibilityChanged
        'do nothing
    End Sub

    ''' <summary>
    ''' The peer of the internal chat is passed; the message handler below passes message and peer
    ''' in that order.
    ''' </summary>
    Private Sub API_my_AgentInternalChatClosed(sender As Object, e As AgentInternalChatCloseEventArgs) Handles _api.my_AgentInternalChatClosed

        _actionBlock.Post(Sub() _customerScript.my_AgentInternalChatClosed(e.Peer))
    End Sub

    Private Sub API_my_AgentInternalChatMessageReceived(sender As Object, e As AgentInternalChatMessageEventArgs) Handles _api.my_AgentInternalChatMessageReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentInternalChatMessageReceived(e.Message, e.Peer))
    End Sub

    ''' <summary>
    ''' Handling-time limits: the maximum passes only the conversation, while the warning also
    ''' passes the remaining time.
    ''' </summary>
    Private Sub API_my_AgentMaxHandlingTimeReached(sender As Object, e As AgentMaxHandlingTimeEventArgs) Handles _api.my_AgentMaxHandlingTimeReached

        _actionBlock.Post(Sub() _customerScript.my_AgentMaxHandlingTimeReached(e.Conversation))
    End Sub

    Private Sub API_my_AgentWarnHandlingTimeReached(sender As Object, e As AgentWarnHandlingTimeEventArgs) Handles _api.my_AgentWarnHandlingTimeReached

        _actionBlock.Post(Sub() _customerScript.my_AgentWarnHandlingTimeReached(e.Conversation, e.RemainingTime))
    End Sub

    ''' <summary>
    ''' Popup events come without the my_ prefix but reach the script as
    ''' my_AgentPOPUPMessageReceived, with head and body.
    ''' </summary>
    Private Sub API_PopupMessageReceived(sender As Object, e As PopupMessageEventArgs) Handles _api.PopupMessageReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentPOPUPMessageReceived(e.PopupHead, e.PopupBody))
    End Sub

    ''' <summary>
    ''' The API's skill-language targets event is given to the script as
    ''' my_AgentSkillLanguageMatrixChanged, with the targets from e.
    ''' </summary>
    Private Sub API_my_AgentSkillLanguageMatrixChanged(sender As Object, e As AgentSkillLanguagTargetsEventArgs) Handles _api.my_AgentSkillLanguageTargetsChanged

        _actionBlock.Post(Sub() _customerScript.my_AgentSkillLanguageMatrixChanged(e.SkillLanguageTargets))
    End Sub

    Private Sub API_my_AgentChannelAdded(sender As Object, e As AgentChannelAddEventArgs) Handles _api.my_AgentChannelAdded

        _actionBlock.Post(Sub() _customerScript.my_AgentChannelAdded(e.Channel))
    End Sub

    Private Sub API_my_AgentChannelRemoved(sender As Object, e As AgentChannelRemoveEventArgs) Handles _api.my_AgentChannelRemoved

        _actionBlock.Post(Sub() _customerScript.my_AgentChannelRemoved(e.Channel))
    End Sub

    Private Sub API_my_AgentChannelStateChanged(sender As Object, e As AgentChannelStateEventArgs) Handles _api.my_AgentChannelStateChanged

        _actionBlock.Post(Sub() _customerScript.my_AgentChannelStateChanged(e.Channel))
    End Sub

    ''' <summary>
    ''' As with the agent variant, the duration event maps to my_AgentWrapupUntil, this time without
    ''' the agent.
    ''' </summary>
    Private Sub API_my_AgentWrapupDurationReceived(sender As Object, e As AgentWrapupDurationEventArgs) Handles _api.my_AgentWrapupDurationReceived

        _actionBlock.Post(Sub() _customerScript.my_AgentWrapupUntil(e.WrapupUntil))
    End Sub

    Private Sub API_my_AgentWrapupTerminated(sender As Object, e As AgentWrapupTerminatedEventArgs) Handles _api.my_AgentWrapupTerminated

        _actionBlock.Post(Sub() _customerScript.my_AgentWrapupTerminated())
    End Sub

    ''' <summary>
    ''' The max-wrapup-time event is forwarded with no arguments.
    ''' </summary>
    Private Sub API_my_AgentMaxWrapupTimeElapsed(sender As Object, e As AgentMaxWrapupTimeElapsedEventArgs) Handles _api.my_AgentMaxWrapupTimeElapsed

        _actionBlock.Post(Sub() _customerScript.my_AgentMaxWrapupTimeElapsed())
    End Sub

    Private Sub API_my_AgentPBXChanged(sender As Object, e As AgentPBXEventArgs) Handles _api.my_AgentPBXChanged

        _actionBlock.Post(Sub() _customerScript.my_AgentPBXChanged(e.PBX))
    End Sub

    ''' <summary>
    ''' From here on, the my_ conversation events mirror the conversation handlers at the top. Each
    ''' calls the my_-prefixed script method with the same arguments.
    ''' </summary>
    Private Sub API_my_ConversationSkillChanged(sender As Object, e As ConversationSkillChangedEventArgs) Handles _api.my_ConversationSkillChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationSkillChanged(e.Conversation, e.PreviousSkill, e.Skill))
    End Sub

    Private Sub API_my_ConversationAttachedDataElementAdded(sender As Object, e As ConversationAttachedDataElementAddEventArgs) Handles _api.my_ConversationAttachedDataElementAdded

        _actionBlock.Post(Sub() _customerScript.my_ConversationAttachedDataElementAdded(e.Conversation, e.Element))
    End Sub

    Private Sub API_my_ConversationAttachedDataElementRemoved(sender As Object, e As ConversationAttachedDataElementRemoveEventArgs) Handles _api.my_ConversationAttachedDataElementRemoved

        _actionBlock.Post(Sub() _customerScript.my_ConversationAttachedDataElementRemoved(e.Conversation, e.Element))
    End Sub

    Private Sub API_my_ConversationAttachedDataReceived(sender As Object, e As ConversationAttachedDataEventArgs) Handles _api.my_ConversationAttachedDataReceived

        _actionBlock.Post(Sub() _customerScript.my_ConversationAttachedDataReceived(e.Conversation, e.AttachedData))
    End Sub

    Private Sub API_my_ConversationContactClassChanged(sender As Object, e As ConversationContactClassEventArgs) Handles _api.my_ConversationContactClassChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationContactClassChanged(e.Conversation, e.Class))
    End Sub

    Private Sub API_my_ConversationLanguageChanged(sender As Object, e As ConversationLanguageEventArgs) Handles _api.my_ConversationLanguageChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationLanguageChanged(e.Conversation, e.Language))
    End Sub

    Private Sub API_my_ConversationPBXClusterMemberChanged(sender As Object, e As ConversationPBXClusterMemberEventArgs) Handles _api.my_ConversationPBXClusterMemberChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationPBXClusterMemberChanged(e.Conversation, e.PreviousPBXClusterMember, e.PBXClusterMember))
    End Sub

    Private Sub API_my_ConversationPositionChanged(sender As Object, e As ConversationPositionEventArgs) Handles _api.my_ConversationPositionChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationPositionChanged(e.Conversation, e.Position))
    End Sub

    Private Sub API_my_ConversationQueueTimeChanged(sender As Object, e As ConversationQueueTimeEventArgs) Handles _api.my_ConversationQueueTimeChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationQueueTimeChanged(e.Conversation, e.QueueTime))
    End Sub

    Private Sub API_my_ConversationQuickPicked(sender As Object, e As ConversationQuickPickEventArgs) Handles _api.my_ConversationQuickPicked

        _actionBlock.Post(Sub() _customerScript.my_ConversationQuickPicked(e.Conversation, e.PickingAgent))
    End Sub

    Private Sub API_my_ConversationRecipientChanged(sender As Object, e As ConversationRecipientEventArgs) Handles _api.my_ConversationRecipientChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationRecipientChanged(e.Conversation, e.Recipient))
    End Sub

    Private Sub API_my_ConversationRecordingPermissionReceived(sender As Object, e As ConversationRecordingPermissionEventArgs) Handles _api.my_ConversationRecordingPermissionReceived

        _actionBlock.Post(Sub() _customerScript.my_ConversationRecordingPermissionReceived(e.Conversation, e.Permitted))
    End Sub

    Private Sub API_my_ConversationSenderChanged(sender As Object, e As ConversationSenderEventArgs) Handles _api.my_ConversationSenderChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationSenderChanged(e.Conversation, e.Sender))
    End Sub

    Private Sub API_my_ConversationStartTimeChanged(sender As Object, e As ConversationStartTimeEventArgs) Handles _api.my_ConversationStartTimeChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationStartTimeChanged(e.Conversation, e.StartTime))
    End Sub

    Private Sub API_my_ConversationTypeChanged(sender As Object, e As ConversationTypeEventArgs) Handles _api.my_ConversationTypeChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationTypeChanged(e.Conversation, e.PreviousType, e.Type))
    End Sub

    Private Sub API_my_ConversationVIPClassChanged(sender As Object, e As ConversationVIPClassEventArgs) Handles _api.my_ConversationVIPClassChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationVIPClassChanged(e.Conversation, e.Class))
    End Sub

    Private Sub API_my_ConversationAgentChanged(sender As Object, e As ConversationAgentEventArgs) Handles _api.my_ConversationAgentChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationAgentChanged(e.Conversation, e.Agent))
    End Sub

    Private Sub API_my_ConversationContactIDChanged(sender As Object, e As ConversationContactIDEventArgs) Handles _api.my_ConversationContactIDChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationContactIDChanged(e.Conversation, e.PreviousContactID, e.ContactID))
    End Sub

    ''' <summary>
    ''' As with their counterparts at the top, these three handlers have no API_ prefix.
    ''' </summary>
    Private Sub my_ConversationRegistered(sender As Object, e As ConversationEventArgs) Handles _api.my_ConversationRegistered

        _actionBlock.Post(Sub() _customerScript.my_ConversationRegistered(e.Conversation))
    End Sub

    Private Sub my_ConversationUnregistered(sender As Object, e As ConversationEventArgs) Handles _api.my_ConversationUnregistered

        _actionBlock.Post(Sub() _customerScript.my_ConversationUnregistered(e.Conversation))
    End Sub

    Private Sub my_ConversationChanged(sender As Object, e As ConversationStateChangedEventArgs) Handles _api.my_ConversationStateChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationStateChanged(e.Conversation, e.PreviousState, e.State))
    End Sub

    ''' <summary>
    ''' Unlike ConversationRecordingChanged, this handler drops the agent and passes only the
    ''' conversation and the recording flag.
    ''' </summary>
    Private Sub API_my_ConversationRecordingChanged(sender As Object, e As ConversationRecordingEventArgs) Handles _api.my_ConversationRecordingChanged

        _actionBlock.Post(Sub() _customerScript.my_ConversationRecordingChanged(e.Conversation, e.IsRecording))
    End Sub

End Class
