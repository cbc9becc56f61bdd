' Declares the enums shared for queue modes, strategy kinds, conversation states, channels, agent
' actions and errors, CTI and PBX states, outbound dialing results, transfers, event IDs and
' logins. Nothing here holds state or runs code; each type only binds names to integers. A member
' without an explicit value takes the previous value plus one, so inserting a member shifts every
' later implicit value. The larger enums pin explicit starting numbers to open separate blocks.
' Several enums place a member at -1 or lower ahead of a zero-based run.
Namespace GeneralEnums
    Public Enum VirtualQueueMode
        ''' <summary>
        ''' NotVirtual is 0, so a default-initialized value reads as not virtual.
        ''' </summary>
        NotVirtual
        CallBack
        DialIn
        Transfer
    End Enum

    Public Enum StrategyType
        ''' <summary>
        ''' NotUsed, Inbound and Outbound take 0, 1 and 2, and Fax through WebChat are the powers of
        ''' two 4 to 32. Inbound and every later member therefore occupy a separate bit; Inbound Or
        ''' Fax gives 5.
        ''' </summary>
        NotUsed
        Inbound
        Outbound
        Fax = 4
        EMail = 8
        Activity = 16
        WebChat = 32
    End Enum

    Public Enum ManualCreateResult
        Success
        ErrorOccurred
        InternalMailboxAddressNoSupported
        EmailSentToAgent
    End Enum

    Public Enum PortState
        Closing
        Close
        Opening
        Open
    End Enum

    Public Enum MediastreamMode
        Mediastream
        Transfer
        CustomerDevice
        MEDIASTREAM_DIAL_PREVIEW
    End Enum

    Public Enum MediaTypes
        Application
        Image
        x_world
        audio
        video
        text
        drawing
        workbook
    End Enum

    Public Enum ConversationState
        ''' <summary>
        ''' Finalized is -1, so Initialized starts the run at 0; the labelled groups below are only
        ''' visual and numbering carries straight through them.
        ''' </summary>
        Finalized = -1
        Initialized
        Waiting
        Alerting
        Connected
        TimeOut
        TooManyWaiting
        TooLongWaiting
        NoAgent
        Closed

        'Closing States
        ManualClosed
        ''' <summary>
        ''' ManualClosed above is 9 and CalendarClosed 10, continuing from Closed at 8.
        ''' </summary>
        CalendarClosed
        HolidayClosed
        Transferred
        Disconnected

        'In Call States
        OnHold
        Dialing
        AgentSearching
        AgentDialing
        AgentAlerting
        Busy
        Knocking
        Presenting

        'Inbound Call States
        Voicemail
        Announcement
        TransferExternal
        TransferInternal
        NotAllowed

        Transferring
        DataSent
        DataAccepted
        DialPending
        CustomerConnected
        AgentConnected

        ''' <summary>
        ''' NoAgentAvailable is 33, after OnHold at 14 and AgentConnected at 32, and the run
        ''' continues without gaps to WaitingRoutingQueue at 166.
        ''' </summary>
        NoAgentAvailable
        Abandoned_by_Agent
        AbandonedByCaller
        Aborted
        AlertingConsult
        AlertingIn
        Broadcasting
        Call_Alerting
        Call_Destroy
        Call_Destroy_NoAnswer
        Call_Initiating_Callback_AgentClicksYes
        Call_Initiating_Callback_UserConfirmation
        Call_Queue_Callback_AgentDontAnswer
        Call_Queue_Callback_NoAnswer
        Call_Removed
        Call_Ringing_Agent
        Call_UnknownDialingEvent
        Call_Unregistered
        CallbackReminder
        Chat
        ClosedByMother
        Completed
        Conference
        Connecting
        Connection_Terminated_by_Agent
        Connection_Terminated_by_Caller
        Connection_Terminated_by_Supervisor
        Consultation
        ConsultFailed
        ConsultRejected
        ConversationAborted
        CustomerDidNotAnswer
        CustomerInvalidNumber
        DelayForIVR
        Delete
        DialerError
        DirectConnected
        Disconnect
        Disconnecting
        DistributionFailure
        DistributorConnect
        [End]
        [Error]
        Failed
        FaxRedirect
        Finished
        FinishedByAgent
        GetNewNumberFromDistributor
        GUIAbandoned
        Hangup
        HoldConnectedExternal
        IncomingCallWaiting
        InConsult
        InQueue
        Interruption
        IVR_Complete
        IVR_Connection_Terminated_by_IVR
        Monitoring
        NoAgentResponded
        NoAnswer
        NotAnsweredByCustomer
        NotAssigned
        NotOfferedConversation
        NoVideoSupport
        Offered
        Open
        Outbound
        OutboundQueued
        OutOfService
        Paused
        Predictive_Call_Initiating
        PresentedAtAgent_Outbound
        QuickPickActive
        ReAcceptedAndQueued
        Recording
        RedirectedToAgent
        Registered
        ReleasingConversation
        RemovedFromAgent
        RequestForClassification
        Rerouting
        Retrieving
        RingingAtAgent_Outbound
        Routing
        RoutingOnServer
        Scheduled
        SecondCallNicht
        ServerAborted
        SkillNotFound
        StateConstraint
        StateDeadline
        StateInCallbackWaiting
        StateInWaiting
        StateOriginator
        SupervisorScrapped
        Terminated
        TerminatedBecausePartyUnknown
        Transfered_to_Mailbox
        TransferRetrieve
        UnexpectedBehavior
        Unhandled
        UnrecoverableError
        WaitForBefehl
        WaitingForAgent
        WaitingPAR
        Waitingroom
        WaitingSuperwised
        WaitOrganizeConsult
        WebCallback_OnHook
        AgentDisconnected
        Unknown
        Accepted
        ActionClosed
        WaitForAgent_Reserved
        Setup
        ScheduledRingback
        InConnection
        CallQueueExit
        CallDispatched
        CallRouted
        CallIncoming
        Pickup
        IdleConnected
        DestinationSelected
        EmailRoutingQueueEnter
        EmailRoutingQueueExit
        INCOMING
        EMAIL_COMPOSE
        EMAIL_IDLE
        NoCallback
        PostCall
        PreCall
        RequestAsAgent
        WaitingRoutingQueue

        ''' <summary>
        ''' Banned jumps to 1000 and PostCallHandling follows at 1001, far above the 166 where the
        ''' implicit run ends.
        ''' </summary>
        Banned = 1000

        PostCallHandling = 1001

        VirtualCallBack = 2000
        VirtualDialIn = 2001

        SendingAnswer = 4000
        ''' <summary>
        ''' SendingAnswerPending counts on from 4000 as 4001, and DataTransferToServer reaches 4003.
        ''' </summary>
        SendingAnswerPending
        DataTransferToClient
        DataTransferToServer

        Rejected = 6000
        ''' <summary>
        ''' RejectTooBig through CodecMismatch count on from 6000 to 6003.
        ''' </summary>
        RejectTooBig
        InvalidRecipients
        CodecMismatch

        Park = 6100
        ''' <summary>
        ''' From Park at 6100 the block counts up to WrapUp_Offline at 6118; [Private] is bracketed
        ''' because Private is a keyword.
        ''' </summary>
        WaitingForReview
        WaitingForCorrections
        Reviewing
        Correcting
        WaitForInformation
        [Private]
        PBXPick
        PBXPush
        CCPick
        Drafted
        CONVERSATION_STATE_CANCELED
        IntrusionAndConsultation
        Originated
        Preview
        ACW_Finished
        ACW_Unfinished
        ACW_Unfinished_Offline
        WrapUp_Offline
    End Enum

    Public Enum SpecialActivity
        ''' <summary>
        ''' Default is 0 and every special case is negative, in blocks: -2 to -6, -100, -200 and
        ''' -201, and -300 to -302.
        ''' </summary>
        [Default] = 0
        AgentError = -2
        DisabledLine = -3
        NoCallPick = -4
        Screensaver = -5
        SessionLock = -6
        CTIError = -100
        RichPresence_DoNotDisturb = -200
        RichPresence_Away = -201
        DefaultForward = -300
        ForwardOnBusy = -301
        ForwardOnNoAnswer = -302
    End Enum

    Public Enum SpecialConversationAttachedDataType
        'Prefix for ConversationAttachedDataType "return" from private queue
        ReturnFromPrivateQueue
    End Enum

    Public Enum SpecialPhoneClass
        'Rules for hidden inbound class iws
        Hidden = -1
    End Enum

    Public Enum SpecialVIPClass
        'Rules for hidden inbound class iws
        Hidden = -1
        'Internal use when a Contact's Objectstate is "Private"
        PersonalQueue = -100
        'Internal use when a Contact is escalated
        PriorityEscalated = -101
    End Enum

    Public Enum CTIState
        NotUsed 'CTI Server not used in the Installation to control the CallCenter
        Required 'C3 requires the connection to the CTI Server
        PeerAbsend 'Problems with CTI Peer State (deactivated)
        Established 'Connection to Switch is available -> CTI is working
        Failure 'Connection C3 <-> CTI Server <-> Switch is not available
        ''' <summary>
        ''' Registered continues at 5 after Failure at 4, and AFTERCALLWORK ends the list at 14.
        ''' </summary>
        Registered
        ToRegister
        Available
        NotAvailableDirectAgentHostDown
        CTI_INVALID
        CTIMaster
        CTISlave
        Undefined
        Starting
        AFTERCALLWORK
    End Enum

    Public Enum InboundState
        Inactive
        Active
    End Enum

    Public Enum OutboundState
        Inactive
        Active
    End Enum

    Public Enum PickMode
        ''' <summary>
        ''' Undefined is -1, which puts MyCCPick at 0 and WithSkill at 5.
        ''' </summary>
        Undefined = -1
        MyCCPick
        PBXPick
        PBXPush
        AgentDispatch
        ManagerDispatch
        WithSkill
    End Enum

    Public Enum ChannelType
        ''' <summary>
        ''' Undefined is 0 and PhoneCall to WebChat take 1 to 4; Total and Max come after them as 7
        ''' and 8.
        ''' </summary>
        Undefined
        PhoneCall
        EMail
        Fax
        WebChat
        MAPI
        DoNotUse
        Total
        Max
    End Enum

    Public Enum RejectReason
        Undefined
        NoFaxNumber
        NoSenderAddress
        AgentReject
        ManagerReject
        SystemReject
        CloseAsAnswered
        PrivateNotProcessed
        OutboundNotProcessed
        PreviewTimeout
        Telephone
        InformProcess
        CloseUnanswered
    End Enum

    Public Enum AdminErrorType
        'ErrorType->Producer
        Port6007ConnectionFailed
        LineFailure
        ErrorMailSizeToBig
        RetreivingMailProtocolException
        RetreivingMailCommandException
        ParsingMail
        LicenseLimitSaveFailed
        FailureSynchronizingDispositionCodes
        NoSMTPInfo
        FailureSendingEMail
    End Enum

    Public Enum AdminSeverity
        [Error]
        Warning
        Info
    End Enum

    Public Enum ContactDatasourceType
        [ODBC]
        [Nipo]
        [None]
        PhoneLine
        TicketSystem
    End Enum

    Public Enum ServerStateChangeSource
        [ServerConnectionLost]
        [RequestByAdmin]
        [ServerStartup]
        [Dispatcher]
        [Replication]
        [Server]
        [LicensingRead]
    End Enum

    Public Enum AgentActionType
        [Pause]
        [Wrapup]
        [Logon]
        [Ring]
        [Alert]
        [Talk]
        [Hold]
        [Failed]
        [Idle]
    End Enum

    Public Enum ActionActivator
        ''' <summary>
        ''' Because each value is written out, moving these lines does not renumber them.
        ''' </summary>
        ByServer = 0
        ByAgent = 1
        ByManager = 2
        BySuperVisor = 3
        Unknown = 4
    End Enum

    Public Enum PermissionType
        Activity = 0
        Wrapup = 1
        Logoff = 2
        Skill = 3
        Language = 4
        CallForwardingPermission = 5
        DoNotDisturbPermission = 6
    End Enum

    Public Enum SkillQualificationType
        Undefined
        ''' <summary>
        ''' Brackets on InboundCall and VirtualCall have no effect, since neither is a keyword;
        ''' Undefined is 0 and Waiting ends the list at 14.
        ''' </summary>
        [InboundCall]
        [VirtualCall]
        Fax
        EMail
        WebChat
        WebCallback
        PredictiveCall
        PreviewCall
        CustomerServiceAssociation
        CustomerServiceAssociationFuture
        REVERSED
        Connected
        Held
        Waiting
    End Enum

    Public Enum OutboundContactState
        ''' <summary>
        ''' NotSet is -1, so Connected starts at 0 and the implicit run ends at
        ''' UNBEKANNT_NICHT_GEHALTEN with 41. Banned is pinned at 1000, the same number
        ''' ConversationState.Banned uses.
        ''' </summary>
        [NotSet] = -1
        Connected
        Busy
        Knocking
        Unreachable
        WrongNumber
        Incompatible
        Fax
        AnsweringMaschine
        NoLine
        ErrorOccurred
        NoAgent
        AgentTransfer
        AgentHangUp
        AlertingTimeout
        TransferTimeout
        Abandoned
        Rejected
        Transferred
        Appointment
        AUFGELEGT__unterbrochen
        AUSSERHALB_ZYKLUS_MAZ
        BackCall
        Callback
        CloseCampaign
        Connecting
        ContactAlreadyCalled
        Corrupted
        FinishedByStandardProcess
        Free
        Hungup
        Incorrect
        Interruption
        Invalid
        KEIN_ANRUF_MAZ
        LostConnection
        NoDialing
        NonOperatingNumber
        NotAvailableNow
        NotInterrested
        NotSolicited
        Rescheduled5
        UNBEKANNT_NICHT_GEHALTEN
        Banned = 1000
    End Enum

    Public Enum OutboundConversationSuccessState
        ''' <summary>
        ''' Unreachable is the only negative value; a default-initialized value is NotUsed.
        ''' </summary>
        Unreachable = -1
        NotUsed = 0
        Successful = 1
        NoSuccess = 2
        MarkedForDialing = 3
        NoAgentAvailable = 4
        [Partial] = 5
        UnknownConversation = 6
    End Enum

    Public Enum AgentErrorType
        ''' <summary>
        ''' None is 0, so a default-initialized value carries no error.
        ''' </summary>
        None
        Unspecific
        WrongExtension
        NoPermission
        NoNumberMapping
        Unreachable
        NoChannelAvailable
        SwyxControlOutboundCallFailure
        SwyxControlFatal
        EAgent
        CouldNotConnectInbound
        TargetLineBlocked
        CallerCanceled
        AfterCallWork
    End Enum

    Public Enum TableType
        Undefined
        Agent
        Conversation
        Alarm
        Skill
        Language
        TimeStamp
        ConversationType
        ConversationState
        Histogram
    End Enum

    ' SwyxServer's TransferStates.
    Public Enum TransferState
        ''' <summary>
        ''' Unknown is -1, so PBXSuccess takes 0, PBXFailure 1 and PBXTimeout 2; the blank lines do
        ''' not break the count.
        ''' </summary>
        Unknown = -1

        PBXSuccess
        PBXFailure
        PBXTimeout

        PBXCallTermNormalCallClearing
        PBXCallTermDestinationBusy
        PBXCallTermReject
        PBXCallTermCancelled
        PBXCallTermTransferred
        PBXCallTermJoinedConference
        PBXCallTermNoAnswer
        PBXCallTermToLate
        PBXCallTermDirectCallImpossible
        PBXCallTermWrongNumber
        PBXCallTermConnectToCallerImpossible
        PBXCallTermDestinationUnreachable
        PBXInvalidDTMFDigitReceived
        PBXCallTermRedirectionNotPossible
        PBXCallTermIgnoreCall
        PBXCallTermNoChannelAvailable
        PBXCallTermNetworkCongestion
        PBXCallTermIncompatibleDestination
        PBXCallTermNumberChanged
        PBXCallTermOriginatorDisconnected
        PBXDestinationScriptStarted
        PBXCallTermDeflected
        PBXCallTermPermissionDenied
        AutoDialInitiationError
        CalledAgentLocalApplicationDisconnected
        PartyAlerting
        PartyDisconnected
        PrepareFailure
        WaitClientTransfer
        ''' <summary>
        ''' WaitServerFurther closes the run at 32, counting on from PBXCallTermNormalCallClearing
        ''' at 3; the member after it is pinned at 1009.
        ''' </summary>
        WaitServerFurther

        'Problems with Installation
        PBXCallTermNoAnswerMapped = 1009
    End Enum

    Public Enum RichPresenceState
        DoNotDisturb
        Away
        Available
    End Enum

    Public Enum DummyType
        NoDummy
        Undefined
        ACD
        Transfer
        StandAlone
        EmailAgent
        gRPCAgent
        ExAgent
        ExternalParty
    End Enum

    ''' <summary>
    ''' PBXLoginMode
    ''' </summary>
    Public Enum PBXLoginMode
        Other
        PBXUser
        Windows
    End Enum

    Public Enum PbxType
        ''' <summary>
        ''' Undefined is -1, so Swyx_7 is 0 and ZAP ends the list at 19.
        ''' </summary>
        Undefined = -1
        Swyx_7
        Swyx_2011
        Swyx_2013
        Swyx_2015
        Swyx_11
        Swyx_12
        Ascotel
        Avaya
        Ericsson
        EricssonCTI
        Mitel
        Nortel
        PabxNec
        Panasonic
        Standard
        StandardCTI
        Suseo_Smartnode
        Tenovis_Integral33
        Tenovis_IntegralS
        ZAP
    End Enum

    Public Enum ServerState
        Active
        Passive
        Synchronisation
        Rendering_Node_Backlog
    End Enum

    Public Enum EventLogID
        ''' <summary>
        ''' Explicit values place the IDs in separate blocks: 1 to 5, 100 and 101, 500 to 508, 1000
        ''' to 1007, and single values at 10000, 20000 and 30000. A new ID needs its own unused
        ''' number.
        ''' </summary>
        [Default] = 0

        Starting = 1
        StartSuccess = 2
        ServerOnline = 3
        Stopping = 4
        StopSuccess = 5

        PowerDialerLoggedInSuccess = 100
        PowerDialerLoggedOffSuccess = 101

        PowerDialerLoggedInFailure = 500
        PowerDialerSoftphoneInstalled = 501
        PowerDialerSoftphoneLoggedOff = 502
        ODBCNotConfigured = 503

        ServerOffline = 504
        ServerPassive = 505
        ServerDown = 506

        SQLServerPerformanceLow = 507
        ODBCServerPerformanceLow = 508

        StartFailure = 1000
        RegularExpressionFailure = 1001
        SendLoggerMessageFailure = 1002

        DispatcherUnreachable = 1003
        ServerUnreachable = 1004

        EngineECRError = 1005
        SMTPSendFailure = 1006
        SQLServerFailure = 1007

        UnhandledException = 10000

        AlarmSystem = 20000

        Licensing = 30000
    End Enum

    Public Enum OSType
        ''' <summary>
        ''' Unsupported is 0 and the rest count up implicitly, so Windows2000 is 7 and
        ''' Windows2012R2_Windows81 is 13.
        ''' </summary>
        Unsupported = 0
        Windows31
        Windows95
        Windows98
        WindowsME
        WindowsNT351
        WindowsNT40

        Windows2000
        WindowsXP
        Windows2003

        Windows2008_Vista
        Windows2008R2_Windows7
        Windows2012_Windows8
        Windows2012R2_Windows81
    End Enum

    Public Enum LoginResult
        ''' <summary>
        ''' LoginOK is 0, so a default-initialized result reads as a successful login.
        ''' </summary>
        LoginOK
        LoginPartly
        NoLicense
        NotAllowed
        SecondaryLogin
        WrongUserOrPassword
        Restricted
    End Enum

    Public Enum IntrusionMode
        None
        Listen
        Whisper
        Conference
        Full
    End Enum

    Public Enum DTMFMode
        ''' <summary>
        ''' Undefined is -1, so InBand is 0 and RFC2833_OOB ends the list at 6.
        ''' </summary>
        Undefined = -1
        InBand
        SIP_INFO
        RFC2833
        Off
        Relative
        Absolute
        RFC2833_OOB
    End Enum


    Public Enum MCCChatType
        OneOnOne
        Supervised
    End Enum

    ''' <summary>
    ''' Unknown is the level of a skill without qualification, as KnowledgeLevel reads an unset type.
    ''' </summary>
    Public Enum SkillQualification
        Unknown = -1
    End Enum

End Namespace
