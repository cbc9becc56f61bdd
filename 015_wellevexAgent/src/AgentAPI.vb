' Holds the agent client's state on top of Client.ClientAPI and publishes that state to the user
' interface through events. Fields keep cached lookup lists, logging and registry helpers, message
' senders and trace settings. The events carry agent, conversation, permission and chat changes
' out to subscribers. Connection-related properties read the inherited ClientServerConnection and
' fall back to UseDefault or Nothing when it is absent. Greeting files pass from their setter into
' the agent object and then to CreateAudioFiles, so an agent must exist before they are read or
' assigned, and the form reports its current layout button through TransmitButtonSelection, which
' keeps only the button's name.
Partial Public Class AgentAPI
    Inherits Client.ClientAPI
#Region ":: Declarations"
    ''' <summary>
    ''' Declared without New, so it is Nothing until something assigns it; any use before that
    ''' throws.
    ''' </summary>
    Private ScriptHandler As ScriptHandler
    ''' <summary>
    ''' Folder root for the greeting audio files; it must hold a usable path before GreetingFiles is
    ''' assigned, because the setter immediately triggers file creation.
    ''' </summary>
    Private GreetingFilesPath As String

    ''' <summary>
    ''' Registry helper field; like the other helper fields it starts as Nothing and needs an
    ''' assignment before use.
    ''' </summary>
    Private Reg As VellaTo.RegistryManager

    'General Variable Definitions
    Private Const AgentTracingRegKey = "Software\wellevex Limited\myContactCenter\Agent\Current\Tracing"
    ''' <summary>
    ''' Destination for trace output; the tracing registry key above names the location its settings
    ''' are kept under.
    ''' </summary>
    Private LogWriter As wellevex.Tracing.LogWriter


    ''' <summary>
    ''' Compile-time constant, so changing it requires a rebuild rather than a configuration change.
    ''' </summary>
    Private Const PortToUse As Integer = 6000
    ''' <summary>
    ''' Also a compile-time constant, and separate from PortToUse so that each of the two ports can
    ''' be changed on its own.
    ''' </summary>
    Private Const TicketServicePort As Integer = 6009
    ''' <summary>
    ''' Several senders can exist at once, so the list, not a single field, owns them; the list
    ''' itself is Nothing until created.
    ''' </summary>
    Private SingleMessageSenders As List(Of wellevex.Messaging.SingleMessageSender)
    ''' <summary>
    ''' Ticket writer backing field; the underscore marks it for use only through members of this
    ''' class.
    ''' </summary>
    Private _fileSystemWriter As Tickets.FileSystemWriter

#End Region

#Region "EventRaiser"
    ''' <summary>
    ''' Visual Basic lets RaiseEvent fire these events only from inside this class, including its
    ''' other partial declarations, so outside code can subscribe but never raise them.
    ''' </summary>
    Public Event my_AgentAlternativeRegistrationPoint As EventHandler
    ''' <summary>
    ''' Uses its own delegate type rather than EventHandler(Of T), so handlers must match that
    ''' delegate's signature instead of the usual (sender, e) pair.
    ''' </summary>
    Public Event my_AgentControlLayoutsReceived As my_AgentControlLayoutsReceivedEventHandler

    Public Event my_VisibilityChanged As EventHandler(Of Client.AgentEventArgs)
    Public Event my_ResponsabilityChanged As EventHandler(Of Client.AgentEventArgs)

    Public Event my_ConversationVisibilityChanged As EventHandler(Of Client.ConversationEventArgs)
    Public Event my_ConversationResponsabilityChanged As EventHandler(Of Client.ConversationEventArgs)

    Public Event my_AgentSkillChangePermissionReceived As EventHandler(Of VellaTo.ConstraintReason)
    Public Event my_AgentLanguageChangePermissionReceived As EventHandler(Of VellaTo.ConstraintReason)
    Public Event my_AgentMicrophoneMutChanged As EventHandler(Of Client.AgentMicrophoneMuteChangeEventArgs)
    Public Event my_AgentCTIStateChanged As EventHandler(Of Client.AgentCTIStateEventArgs)
    Public Event my_AgentOutgoingNumberSuppressStateChanged As EventHandler(Of Client.AgentOutgoingNumberSuppressStateEventArgs)
    Public Event my_AgentPBXLoginModeChanged As EventHandler(Of Client.AgentPBXLoginModeChangeEventArgs)
    Public Event my_AgentLineStateChanged As EventHandler(Of Client.AgentLineStateChangeEventArgs)
    Public Event my_AgentLogoffPermissionReceived As EventHandler(Of AgentLogoffPermissionEventArgs)
    Public Event my_AgentLoggedOff As EventHandler(Of Client.AgentLogoffEventArgs)
    Public Event my_AgentLoggedOn As EventHandler(Of Client.AgentLogonEventArgs)
    Public Event my_AgentErrorReceived As EventHandler(Of AgentErrorEventArgs)
    Public Event my_AgentActivityPermissionReceived As EventHandler(Of AgentActivityPermissionEventArgs)
    Public Event my_AgentActivityChanged As EventHandler(Of Client.ActivityEventArgs)
    Public Event my_AgentIdleChanged As EventHandler(Of Client.IdleEventArgs)
    Public Event my_AgentWrapupPermissionReceived As EventHandler(Of AgentWrapupPermissionEventArgs)
    Public Event my_AgentWrapupChanged As EventHandler(Of Client.AgentWrapupEventArgs)
    Public Event my_AgentWrapupDurationReceived As EventHandler(Of Client.AgentWrapupDurationEventArgs)
    Public Event my_AgentConfigChanged As EventHandler(Of Client.AgentEventArgs)

    Public Event my_AgentFinishTransferConversationToSkillLanguage As EventHandler(Of AgentTransferConversationEventArgs)

    Public Event my_AgentPBXChanged As EventHandler(Of Client.AgentPBXEventArgs)
    Public Event my_AgentMimeMessageReceived As EventHandler(Of AgentMimeMessageReceivedEventArgs)
    Public Event my_AgentOriginalMimeMessageReceived As EventHandler(Of AgentMimeMessageReceivedEventArgs)
    Public Event my_AgentMimeMessageByMessageIDReceived As EventHandler(Of AgentGetMimeMessageEventArgs)

    Public Event my_RealtimeAgentStatisticsReceived As EventHandler(Of Client.RealtimeAgentStatisticsEventArgs)

    'locally triggered events
    Public Event my_AgentMaxWrapupTimeElapsed As EventHandler(Of AgentMaxWrapupTimeElapsedEventArgs)

    ''' <summary>
    ''' Declared alongside the locally triggered wrapup timeout, but it carries the Client library's
    ''' own event-args type.
    ''' </summary>
    Public Event my_AgentWrapupTerminated As EventHandler(Of Client.AgentWrapupTerminatedEventArgs)

    Public Event my_AgentChatMessageReceived As EventHandler(Of Client.AgentWebChatMessageReceivedEventArgs)
    Public Event my_AgentChatFeedReceived As EventHandler(Of Client.AgentWebChatFeedReceivedEventArgs)
    Public Event my_AgentInternalChatClosed As EventHandler(Of AgentInternalChatCloseEventArgs)
    Public Event my_AgentInternalChatMessageReceived As EventHandler(Of AgentInternalChatMessageEventArgs)

    Public Event my_AgentMaxHandlingTimeReached As EventHandler(Of AgentMaxHandlingTimeEventArgs)

    Public Event my_AgentWarnHandlingTimeReached As EventHandler(Of AgentWarnHandlingTimeEventArgs)

    Public Event my_AgentSkillLanguageTargetsChanged As EventHandler(Of AgentSkillLanguagTargetsEventArgs)

    Public Event my_AgentChannelAdded As EventHandler(Of Client.AgentChannelAddEventArgs)
    Public Event my_AgentChannelRemoved As EventHandler(Of Client.AgentChannelRemoveEventArgs)
    Public Event my_AgentChannelStateChanged As EventHandler(Of Client.AgentChannelStateEventArgs)

    Public Event my_AgentUnavailableForPhoneCallUntilChanged As EventHandler(Of Client.AgentUnavailableForPhoneCallUntilEventArgs)
    Public Event my_AgentUnavailableForPhoneCallTimeElapsed As EventHandler(Of Client.AgentUnavailableForPhoneCallTimeElapsedEventArgs)

    Public Event my_AgentConversationDispatched As EventHandler(Of Client.ConversationEventArgs)

    ''' <summary>
    ''' Unlike its neighbours it has no my_ prefix, so subscribers must use this exact name.
    ''' </summary>
    Public Event AgentTraceSettingsReceived As EventHandler(Of AgentTraceSettingsEventArgs)

    Public Event my_AgentIsEMailSupervisedChanged As EventHandler(Of Client.AgentIsEMailSupervisedEventArgs)
    Public Event my_AgentManualCreateResultReceived As EventHandler(Of ManualCreateConversationResultReceivedEventArgs)
#End Region

#Region "Conversation Events"
    ''' <summary>
    ''' Plain EventHandler with empty arguments: handlers learn only that visibility changed and
    ''' must read the current conversation state themselves.
    ''' </summary>
    Public Event ConversationsVisibilityChanged As EventHandler

    Public Event my_ConversationRegistered As EventHandler(Of Client.ConversationEventArgs)
    Public Event my_ConversationUnregistered As EventHandler(Of Client.ConversationEventArgs)
    Public Event my_ConversationStateChanged As EventHandler(Of Client.ConversationStateChangedEventArgs)
    Public Event my_ConversationAgentChanged As EventHandler(Of Client.ConversationAgentEventArgs)
    Public Event my_ConversationContactIDChanged As EventHandler(Of Client.ConversationContactIDEventArgs)
    Public Event my_ConversationSkillChanged As EventHandler(Of Client.ConversationSkillChangedEventArgs)
    Public Event my_ConversationRecordingPermissionReceived As EventHandler(Of Client.ConversationRecordingPermissionEventArgs)
    Public Event my_ConversationQuickPicked As EventHandler(Of Client.ConversationQuickPickEventArgs)
    Public Event my_ConversationRecipientChanged As EventHandler(Of Client.ConversationRecipientEventArgs)
    Public Event my_ConversationQueueTimeChanged As EventHandler(Of Client.ConversationQueueTimeEventArgs)
    Public Event my_ConversationStartTimeChanged As EventHandler(Of Client.ConversationStartTimeEventArgs)
    Public Event my_ConversationTypeChanged As EventHandler(Of Client.ConversationTypeEventArgs)
    Public Event my_ConversationPBXClusterMemberChanged As EventHandler(Of Client.ConversationPBXClusterMemberEventArgs)

    Public Event my_ConversationAttachedDataReceived As EventHandler(Of Client.ConversationAttachedDataEventArgs)
    Public Event my_ConversationAttachedDataElementRemoved As EventHandler(Of Client.ConversationAttachedDataElementRemoveEventArgs)
    Public Event my_ConversationAttachedDataElementAdded As EventHandler(Of Client.ConversationAttachedDataElementAddEventArgs)

    Public Event my_ConversationLanguageChanged As EventHandler(Of Client.ConversationLanguageEventArgs)
    Public Event my_ConversationSenderChanged As EventHandler(Of Client.ConversationSenderEventArgs)
    Public Event my_ConversationVIPClassChanged As EventHandler(Of Client.ConversationVIPClassEventArgs)
    Public Event my_ConversationContactClassChanged As EventHandler(Of Client.ConversationContactClassEventArgs)
    Public Event my_ConversationPositionChanged As EventHandler(Of Client.ConversationPositionEventArgs)
    Public Event my_ConversationRecordingChanged As EventHandler(Of Client.ConversationRecordingEventArgs)
    Public Event my_ConversationIsSupervisedChanged As EventHandler(Of Client.ConversationIsSupervisedEventArgs)
    Public Event my_ConversationInSupervisorReviewChanged As EventHandler(Of Client.ConversationInSupervisorReviewEventArgs)

    Public Event my_RealtimeConversationStatisticsReceived As EventHandler(Of Client.RealtimeConversationStatisticsEventArgs)
    Public Event MyAgent_ConversationRecipientNotReachableError As EventHandler(Of Client.ConversationAgentEventArgs)
    Public Event My_MailRecipients As EventHandler(Of Client.ConversationMailRecipientsEventArgs)
#End Region

    ''' <summary>
    ''' These three request events, together with the permission-received events above, let the UI
    ''' take part in deciding wrapup, activity and logoff changes.
    ''' </summary>
    Public Event WrapupPermissionRequested As EventHandler(Of WrapupPermissionRequestEventArgs)

    Public Event ActivityPermissionRequested As EventHandler(Of ActivityPermissionRequestEventArgs)

    Public Event LogoffPermissionRequested As EventHandler(Of LogoffPermissionRequestEventArgs)

    ''' <summary>
    ''' Carries no data; a handler has to fetch whatever transfer data it needs on its own.
    ''' </summary>
    Public Event OnTransferDataRequest As EventHandler

    ''' <summary>
    ''' Backing field for the displayed agent; it holds the client-side display form of the agent.
    ''' </summary>
    Private _agent As Client.GeneralDefinitions.DisplayAgent
    ''' <summary>
    ''' Public field, so any caller may overwrite it without notification; no event fires on change.
    ''' </summary>
    Public PBX As String
    Public HelpLocation As String

    ''' <summary>
    ''' Each KeyedList caches one kind of record for lookup by key; all of these lists are declared
    ''' without New and stay Nothing until filled.
    ''' </summary>
    Private _Reports As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_CrystalReport)
    Private _Agents As VellaTo.KeyedList(Of Client.GeneralDefinitions.DisplayAgent)
    Private _Contacts As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Conversation)
    Private _Skills As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Skill)
    Private _SkillQualifications As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_SkillQualification)
    Private _Languages As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Language)
    Private _LanguageQualifications As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_LanguageQualification)
    Private _ACDs As VellaTo.KeyedList(Of Client.GeneralDefinitions.DisplayACD)
    Private _Campaigns As VellaTo.KeyedList(Of Client.GeneralDefinitions.DisplayCampaign)
    Private _Alarms As VellaTo.KeyedList(Of VellaTo.AlarmSystem.Struct_Alarm)

#Region "Default template event"
    ''' <summary>
    ''' Fires event that default template has been received.
    ''' </summary>
Public Event DefaultTemplateReceived As EventHandler(Of DefaultTemplateReceivedEventArgs)
#End Region

''' <summary>
''' Both recording events pass the affected phone line itself as the argument, so handlers act on
''' that line object directly.
''' </summary>
Public Event OnStartRecording As EventHandler(Of wellevex.PhoneManager.BasePhoneManagerLine)
Public Event OnStopRecording As EventHandler(Of wellevex.PhoneManager.BasePhoneManagerLine)
Public Event InvokeClassifier As EventHandler(Of InvokeClassifierSelectorEventArgs)
''' <summary>
''' The three request flags each start as False, the default for a Boolean field.
''' </summary>
Private wrapupRequested As Boolean
Private activityRequested As Boolean
    ''' <summary>
    ''' Created with the instance, so the field is never Nothing unless reassigned; the concurrent
    ''' dictionary lets several threads add or read entries without extra locking.
    ''' </summary>
    Public CommentedCorrespondingMimeMessages As New Concurrent.ConcurrentDictionary(Of String, CommentedMimeMessage)
    Public CommentedOriginalMimeMessges As New Concurrent.ConcurrentDictionary(Of String, CommentedMimeMessage)
Private logoffRequested As Boolean
    ''' <summary>
    ''' Public and declared without New, so it is Nothing until assigned.
    ''' </summary>
    Public SkillLanguageTargets As SkillLanguageTargetsClass.SkillLanguageTargets
    ''' <summary>
    ''' The argument is the target as a plain String; there is no dedicated event-args type.
    ''' </summary>
    Public Event OnBrowseTo As EventHandler(Of String)

    ''' <summary>
    ''' Created with the instance and typed to the agent trace-settings message, while
    ''' CurrentSettings stays Nothing until settings are stored in it.
    ''' </summary>
    Private TraceSettingsHandler As New VellaTo.TraceSettingsStore(Of VellaTo.AgentMessaging.MSG_Agent_TraceSettings)
    Private CurrentSettings As VellaTo.AgentMessaging.MSG_Agent_TraceSettings

    ''' <summary>
    ''' Whether the connection to the server is up: UseDefault while no connection was made yet.
    ''' </summary>
    Public ReadOnly Property IsMCCConnected As TriState
        Get
            ' Testing for the connection object first means IsConnected is consulted only when one
            ' exists; for example, no object gives UseDefault, and an object whose IsConnected is
            ' False gives TriState.False.
            If ClientServerConnection Is Nothing Then Return TriState.UseDefault
            ' An existing but dropped connection reports False rather than UseDefault, so callers
            ' can tell the state "never connected" apart from the state "disconnected".
            Return If(IsConnected, TriState.True, TriState.False)
        End Get
    End Property

    ''' <summary>
    ''' The dispatcher of the server connection; single message senders (port 6007) hand their
    ''' answers to it. Nothing while no connection exists.
    ''' </summary>
    Public ReadOnly Property MessageDispatcher As wellevex.Messaging.MessageDispatcher
        Get
            ' The null-conditional operator turns a missing connection into Nothing instead of an
            ' exception, so subscribers must check for Nothing before attaching handlers.
            Return ClientServerConnection?.MessageDispatcher
        End Get
    End Property

    ''' <summary>
    ''' The agent's greeting audio files as the server sent them; setting them stores them on the
    ''' agent and writes them below GreetingFilesPath.
    ''' </summary>
    Private Property GreetingFiles As List(Of VellaTo.GeneralDefinitions.AudioFile)
        Get
            ' Requires Agent to be set; reading this before an agent exists throws a
            ' NullReferenceException.
            Return Agent.GreetingAudioFiles
        End Get
        Set(value As List(Of VellaTo.GeneralDefinitions.AudioFile))
            ' The list is stored on the agent before CreateAudioFiles is called, so anything
            ' reading Agent.GreetingAudioFiles during that call already sees the new value.
            Agent.GreetingAudioFiles = value
            ' Runs on every assignment, including one that assigns the same list again, so files
            ' are rewritten each time.
            CreateAudioFiles()
        End Set
    End Property

    ''' <summary>
    ''' The name of the layout button the agent's form reported as the one in use (Nothing for none).
    ''' </summary>
    Public Property SelectedButton As String

    ''' <summary>
    ''' The agent's form reports the layout button in use.
    ''' </summary>
    Public Sub TransmitButtonSelection(Button As System.Windows.Forms.Control)
        ' Only the name is kept, not the control, so no reference to the form's control is held; a
        ' Nothing button clears the selection through the null-conditional operator, and a button
        ' named btnA stores "btnA".
        SelectedButton = Button?.Name
    End Sub

End Class
