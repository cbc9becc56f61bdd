''' <summary>
''' Declares the named value sets the program shares, grouped by subject. They cover recording and
''' list actions, database kinds, control types for rights, registry locations, report and series
''' kinds, thresholds, transfer results and conversation types. Namespaced groups add alarm, SNMP,
''' e-mail and telephony line, channel, disconnect and registration values. No member carries logic
''' or state; each enum only binds names to integers. A member without an explicit value takes the
''' previous value plus one, starting at 0, so inserting or reordering a member shifts every later
''' implicit value.
''' </summary>
Public Enum RecordingState
    isRecording
    RecordingPossible
    RecordingImpossible
End Enum

Public Enum ThreadSaveListAction
    Insert
    Update
    Delete
    Clear
End Enum

Public Enum DatabaseType
    ''' <summary>
    ''' NotDefined is -1, so MsSql takes 0, PostgreSql 1 and MySql 2, keeping the first real
    ''' database type at zero.
    ''' </summary>
    NotDefined = -1
    MsSql
    PostgreSql
    MySql
End Enum

'Control-Type is not allowed to exceed 255 ... as rights-definitions are ORed as byte
Public Enum ControlTypes
    ''' <summary>
    ''' Members take 0 to 37 in declaration order, inside the byte limit above. Inserting a
    ''' member in the middle shifts every value after it.
    ''' </summary>
    Reporting
    ''' <summary>
    ''' Counting from Reporting at 0, Softphone is 1, Recording 24, BTN_MicroMute 38 and Delete 39.
    ''' </summary>
    Softphone
    SwitchBoard
    Configuration
    Userinterface
    LanguageSet
    SkillSet
    Alarm
    Browser
    StatisticsShort
    Statistics
    Contacts
    Agents
    AttachedData
    TerminateContact
    RemoveContact
    Dispatch
    Move
    MoveDown
    MoveUp
    Wrapup
    Activity
    Logoff
    CTI
    Recording
    InternalChat
    Disk
    Duplicate
    Find
    PlayRecording
    PauseRecording
    PlayToAll
    PlayToMe
    IsSupervised
    SuppressedOutgoingNumber
    Recent
    RelatedOutboundConversation
    SwitchDialogMode
    BTN_MicroMute
    Delete
    Properties
    SkillRecycling
    Button
    AgentLayout
    ACD
    ACDManualOpenClose
    ActiveDirectory
    AssociatedContextMenu
    ClassificationEditor
    Edit
    Form
    List_Errors
    MoveToPosition
    OK
    PerformanceIndicators
    SNMP
    Severity
    SpellCheckerDictionary
    UserProfile
    ''' <summary>
    ''' VIPClassFilter takes 59, the highest value here and still within the byte the rights
    ''' definitions are ORed into.
    ''' </summary>
    VIPClassFilter
End Enum

Public Enum RegistryPath
    Agent
    Server
    Wallboard
    Dispatcher
    Administration
    MCC
    UserRoot
    UserExtendedSetting
End Enum

''' <summary>States in which the administration holds a campaign.</summary>
Public Enum CampaignState
    InConfiguration
End Enum

Public Enum ReportType
    Administrator
    Supervisor
    Freezed
    Predefined
End Enum

Public Enum ConstraintPermission
    ''' <summary>
    ''' Permitted is 0, so a default-initialized value reads as permitted.
    ''' </summary>
    Permitted
    Warning
    Deny
End Enum

Public Enum PerformanceIndicatorState
    Initialized
    Invalid
    NotLicensed
    ''' <summary>
    ''' Stopped is 3; the alias after it reuses Initialized's 0 rather than taking 4, so a
    ''' comparison cannot tell Active and Initialized apart and converting that value to text yields
    ''' only one of the two names.
    ''' </summary>
    Stopped
    ' A compiled and licensed indicator is the one the evaluators run.
    Active = Initialized
End Enum

Public Enum AutoRunState
    Disabled
    Enabled
    NoLicense
    NotUsed
End Enum

Public Enum TemplateType
    ''' <summary>
    ''' Default is bracketed because it is a Visual Basic keyword; it takes 0 and TimeoutReached
    ''' ends the list at 9.
    ''' </summary>
    [Default]
    OutOfBusiness
    HolidayClosed
    ManualClosed
    NoAgent
    Acknowledge
    WebChatBye
    TooLongWaiting
    TooManyWaiting
    TimeoutReached
End Enum

Public Enum SeriesType
    ''' <summary>
    ''' Square brackets around a name that is not a keyword change nothing, so [WrapupTime] is plain
    ''' WrapupTime with value 0; blank lines do not break the count either.
    ''' </summary>
    [WrapupTime]
    ActivityTime
    [InboundCallTime]
    InboundFaxTime
    InboundEMailTime
    [OutboundPreviewTime]
    OutboundPredictiveTime
    [OutboundFaxTime]
    OutboundEMailTime
    ManualOutboundCallTime
    WebChatTime

    ''' <summary>
    ''' ConnectedInboundCalls is 11, right after WebChatTime at 10.
    ''' </summary>
    ConnectedInboundCalls
    ConnectedInboundFaxes
    ConnectedInboundEMails
    ConnectedManualOutboundCalls
    ConnectedOutboundEMails
    ConnectedOutboundFaxes
    ConnectedPredictiveCalls
    ConnectedPreviewCalls
    ConnectedWebChats

    ''' <summary>
    ''' PresentedInboundCalls is 20; counting on, Calls is 29 and ChatCount ends the list at 63.
    ''' </summary>
    PresentedInboundCalls
    PresentedInboundFaxes
    PresentedInboundEMails
    PresentedManualOutboundCalls
    PresentedOutboundEMails
    PresentedOutboundFaxes
    PresentedPredictiveCalls
    PresentedPreviewCalls
    PresentedWebChats
    Calls
    VoiceMail
    Callback
    OutboundService
    WindowsWorkItem
    Faxes
    eMails
    Chat
    CallCount
    CallDuration
    CallDurationPercent
    CallDurationPerCall
    CallDelayInSeconds
    CallDelayInSecondsPercent
    CallDelayInSecondsPerCall
    CallsPerHour
    Transfer_finished
    TerminationReason
    EMailDuration
    EMailDurationPerItem
    EMailDurationPer
    EMailsPerHour
    FaxDuration
    FaxDurationPerItem
    FaxDurationPer
    FaxesPerHour
    PhoneCall_Average_Satisfactionlevel
    SteppedCallDurationSeries
    SteppedCallDelay
    SteppedCallsPerLocation
    SteppedCallSatisfactionDistribution
    QoSP2MOS
    QoSP2MOSSteppedSeries
    ChatDurationPerUser
    ChatCount
End Enum

Public Enum ThresholdType
    AvailableAgents
    CallRate
    AverageCallWaitTime
    WebChatRate
    AverageWebChatWaitTime
    EMailRate
    AverageEMailWaitTime
    FaxRate
    AverageFaxWaitTime
End Enum

Public Enum ChannelTransferResult
    ''' <summary>
    ''' Two negative values sit below zero, so InCallTransfer takes 0, Failed 4 and Successfull 5,
    ''' and the run ends at NotRegistered with 9.
    ''' </summary>
    Undefined = -2
    NoTransferPossible = -1
    InCallTransfer
    DirectTransfer
    DirectTransferFinalizer
    PrivateQueueTransfer
    Failed
    Successfull
    NotCompleted
    TransferDialing
    IsInProgress
    NotRegistered
End Enum

Public Enum OverlayIconType
    ''' <summary>
    ''' Values step by five from 5 to 20 and leave 0 unassigned, so a default-initialized
    ''' OverlayIconType matches no member.
    ''' </summary>
    DynamicActivity = 5
    StaticActivity = 10
    DynamicWrapup = 15
    StaticWrapup = 20
End Enum

Public Enum SenderType
    Customer
    Agent
    Supervisor
End Enum

Public Enum MonitorPowerState
    ''' <summary>
    ''' PowerDown is -1, which makes LowPopwer 0 and ShutOff 1.
    ''' </summary>
    PowerDown = -1
    LowPopwer
    ShutOff
End Enum

'Uses two bits
Public Enum RegistrationState
    ''' <summary>
    ''' Normal through PrivateQueue occupy 0 to 3, the four values two bits can hold; UnKnown is -1
    ''' and not among them.
    ''' </summary>
    UnKnown = -1
    Normal = 0
    VirtualQueued = 1
    SkillLanguageTransfer = 2
    PrivateQueue = 3
End Enum

Public Enum ParticipantType
    Unknown
    Agent
    Customer
    System 'Actually used for progress in NICE-Objects
    Supervisor
End Enum

Public Enum ConversationType
    ''' <summary>
    ''' Undefined takes 0 and each later member one more, so InternalCall is 29 and the ct-prefixed
    ''' members run from ctActiveInbound at 39 to ctEMailActive at 50.
    ''' </summary>
    Undefined
    InboundCall
    PreviewDialer
    PredictiveDialer
    PredictiveBroadcast
    OutboundCall
    InboundEMail
    OutboundEMail
    InboundFax
    OutboundFax
    CallBack
    DialIn
    WebCallBack
    WebChat
    Facebook
    InternalSMS
    InternalTicketComment
    PreviewCallCallback
    SMS
    TWITTER
    VoiceMail
    WhatsApp
    YouTubeComment
    InfoAccessProgram
    Action
    Undeliverable
    eSocialMedia
    eVideoCall
    ContentProvider
    InternalCall
    Consultation
    OutboundService
    Fax2Service
    InboundFixedNumber
    OutboundCallback
    OutboundFixedNumber
    OutboundPredictiveFixedNumber
    InternalEMail
    SMSOutboundMassDispatch
    ctActiveInbound
    ctPendingInbound
    ctParkedInbound
    ctOpenQueue
    ctPredictiveCall
    ctOutbound
    ctFaxPending
    ctEMailPending
    ctWebChatPending
    ctInternalCall
    ctEMailActive
    ctFaxActive
End Enum


#Region "AlarmSystem"

Namespace AlarmSystem

Public Enum PerformanceIndicatorType
    General
    Agent
    Contact
    ACD
    Campaign
End Enum

Public Enum AlarmState
    Raised
    Changed
    ClosedManually
    Closed
End Enum

Public Enum AlarmConsumer
    Agent
    Administrator
    Wallboard
End Enum

Public Enum ValueOrder
    Unordered
    Ascending
    Descending
End Enum

Public Enum EventLogType
    ''' <summary>
    ''' Error takes 1 and Warning 2 implicitly, so from Error on each member is a distinct power of
    ''' two, with NoWriting at 0 outside that set.
    ''' </summary>
    NoWriting = 0
    [Error]
    Warning
    Information = 4
    AuditSuccess = 8
    AuditFailure = 16
End Enum

End Namespace

#End Region 'AlarmSystem

#Region "SNMP"

Namespace SNMP
Public Enum SNMPAccessLevel
    read_create
    read_write
    read_only
    accessible_for_notify
    not_accessible
End Enum

Public Enum SNMPObjectStatus
    current ' : Definition is current
End Enum

Public Enum SNMPObjectType
    Integer32        '32bit
    OCTETTSTRING    'AnsiString
    Counter32        'UInt32
    Integer64        'Int64
    Gauge32          'UInt32
End Enum

Public Enum SNMPVersion
    V1
    V2
    V3
End Enum
End Namespace

#End Region 'SNMP

#Region "EMail"

Namespace EMail

Public Enum ReceiverType
    Normal
    CarbonCopy
    BlindCarbonCopy
End Enum

End Namespace

#End Region 'EMail

#Region "SwyxWareRelated"

Namespace SwyxWareRelated

Public Enum LineMessage
    ''' <summary>
    ''' LineStateChangedMessage is 0 and the list runs without gaps to ProviderLinePoolingFired at
    ''' 36.
    ''' </summary>
    LineStateChangedMessage
    LineSelectionChangedMessage
    LineDetailsChangedMessage
    UserDataChangedMessage
    CallDetailsMessage
    ServerDownMessage
    ServerUpMessage
    WaveDeviceChanged
    GroupCallNotificationMessage
    NameKeyStateChangedMessage
    NumberOfLinesChangedMessage
    ClientShutDownRequest
    PowerSuspendMessage
    PowerResumeMessage
    HandsetStateChangedMessage
    SkinPhoneCommandMessage
    SkinActionAreaStateChangedMessage
    SkinInfoDetailChangedMessage
    CallbackOnBusyNotification
    AsyncMessage
    CtiPairingStateChanged
    ChatMessage
    ChatMessageAck
    RecordingError
    VolumeChanged
    AudioModeChanged
    MicAdjustLevelMeter
    MicAdjustProceedMeter
    LineStateChangedMessageEx
    PlaySoundFileDxProceedMeter
    SIPRegistrationStateChanged
    WaveFilePlayed
    FirstDataReceived
    RegisteredSipDeviceListChanged
    DialerStartCallResult
    LineStateChangedMessageEx2
    ProviderLinePoolingFired
End Enum

Public Enum ChannelState
    ''' <summary>
    ''' Unknown sits at -1 and members 0 to 59 run without gaps, the blank lines only grouping them.
    ''' After SupervisorIncoming the values jump to sparse blocks at 1000, 2002, 3000, 3100 and 5000
    ''' to 5030.
    ''' </summary>
    Unknown = -1

    Inactive = 0
    HookOffInternal = 1
    HookOffExternal = 2

    Ringing = 3
    Dialing = 4
    Alerting = 5
    Knocking = 6

    Busy = 7
    Active = 8
    OnHold = 9
    ConferenceActive = 10
    ConferenceOnHold = 11

    Terminated = 12
    Transferring = 13
    Disabled = 14
    [DirectCall] = 15

    WaitingForConnect = 16
    WaitingForConnectDirectCall = 17

    WaitingForDisconnect = 18
    WaitingForOnHold = 19
    WaitingForConferenceHold = 20
    WaitingForConferenceActive = 21

    WaitingForTransfer = 22
    WaitingForDialAcknowledge = 23
    WaitingForOnHoldTransfer = 24
    ActiveAlerting = 25
    ActiveAlertingDirectCall = 26
    Activating = 27
    Calling = 28
    ChannelState_Memo = 29
    Connecting = 30
    CorrectedIncoming = 31
    CTIReady = 32
    Dialed = 33
    Dialing1 = 34
    LinestateHookOffOnSecondPhone = 35
    LinestateInactiveOnSecondPhone = 36
    LinestateMW = 37
    LinestateSuspended = 38
    Pending = 39
    PreCall = 40
    QueuedOnServer = 41
    ReviewedOutgoing = 42
    RoutingOnServer = 43
    Transferred = 44
    Unused = 45
    Wrapup = 46
    Accepted = 47
    Consulting = 48
    Invalid = 49
    Muted = 50
    PARTNER_AVAILABLE = 51
    PendingSupervisionReady = 52
    Preview = 53
    ready = 54
    Released = 55
    SignalledInSupervisionGroup = 56
    SupervisionReadyBusy = 57
    SupervisorActive = 58
    SupervisorIncoming = 59

    ActiveOnSecondPhone = 1000
    Sending = 2002
    Rejected = 3000
    RejectTooBig = 3001
    ActiveReviewing = 3100
    ActiveCorrecting = 3101
    EmailHandled = 5000
    ContactClosedByAgent = 5001
    ContactClosedByMCC = 5002
    EmailInProcess = 5003
    Offering = 5004
    EmailOrdered = 5005
    IncommingEmailBlockedByBusinessHours = 5006
    ContactSeen = 5007
    EmailRevoked = 5008
    ContactTransderedAsFax = 5009
    EmailLostAndRemovedFromMCC = 5010
    EmailError_SwyxServerReturnError = 5011
    FaxHandled = 5012
    FaxInProcess = 5013
    FaxOrdered = 5014
    IncommingFaxBlockedByBusinessHours = 5015
    FaxRevoked = 5016
    FaxLostAndRemovedFromMCC = 5017
    FaxError_SwyxServerReturnedError = 5018
    SMSHandled = 5019
    SMSInProcess = 5020
    SMSOrdered = 5021
    SMSError_SwyxServerReturnedError = 5022
    BusyTone = 5023
    CallRingXTimesToAgent = 5024
    RingingBack = 5025
    SuperVisorListen = 5026
    SuperVisorWhisper = 5027
    SuperVisorBarge = 5028
    NoErreichbar_Ziel = 5029
    SwitchToHoldAnother = 5030
End Enum

''' <summary>
''' Describes the reason why the connection was closed
''' </summary>
Public Enum DisconnectReason
    ''' <summary>
    ''' NoReason is -1, values 0 to 20 are contiguous, and PostCallHandling stands alone at 1000.
    ''' </summary>
    NoReason = -1
    Normal = 0
    Busy = 1
    Rejected = 2
    Cancelled = 3
    Transferred = 4
    JoinedConference = 5
    NoAnswer = 6
    TooLate = 7
    DirectCallImpossible = 8
    WrongNumber = 9
    Unreachable = 10
    CallDiverted = 11
    CallRoutingFailed = 12
    PermissionDenied = 13
    NetworkCongestion = 14
    NoChannelAvailable = 15
    NumberChanged = 16
    IncompatibleDestination = 17
    BadAddressFormat = 18
    SecurityNegotiationFailed = 19
    SubstituteNumberDenied = 20

    PostCallHandling = 1000

    DatabaseError = &H7D0 ' 2000
    ''' <summary>
    ''' Counting on from DatabaseError, RELEASEDBYMANAGER is 2001 and SendCommandFailed ends the run
    ''' at 2020.
    ''' </summary>
    RELEASEDBYMANAGER
    ClientlineBusyBusy
    VoiceLineBusyBusy
    RingingTimeoutBusy
    ErrorNoConnection
    Resetted
    TargetlineBlocked
    Picked
    DividedDestNotSat
    SeizeQueueExpired
    SeizeQueueFull
    NoInternalRoute
    NoConfiguredES
    ConfiguredESUnreachable
    ESBusyOrOverbooked
    ESResourceFailure
    ClientCallFail
    RemoteMessageError
    CTIReady
    SendCommandFailed
End Enum

Public Enum CTIPairingState
    ''' <summary>
    ''' Unpaired, Pairing and LostPeer take 0 to 2; Paired skips to 4, leaving 3 unassigned.
    ''' </summary>
    Unpaired
    Pairing
    LostPeer
    Paired = 4
End Enum

Public Enum SipRegistrationState
    ''' <summary>
    ''' &amp;H100 is 256 and &amp;H200 is 512; all three states leave the low eight bits at zero.
    ''' </summary>
    Registered = &H0
    Unregistered = &H100
    Lost = &H200
End Enum

End Namespace

#End Region 'SwyxWareRelated
