''' <summary>
''' Members take their values from their position, starting at zero. Inserting or reordering a
''' reason changes the number of every later reason, so add new reasons at the end.
''' </summary>
Public Enum UnregisterReason
    Normal
    RequestByClient
    RequestByServer
    RequestByManager
    SecondLogin
    NoLicenseAvailable
    ServerStopped
    Failover
    VersionNotSupported
    ConnectionLost
    NotConfigured
    NoActivityPossible
    NoLines
    NoCallPick
    MaxActivityReached
    InSynchronisation
    RequestBySuperVisor
    PowerSaving
    SessionClosing
    SoftphoneShutdown
    RestoringBackup
    RegistrationTimeOut
    UsedByRootAdmin
    CloseAsAnsweredByAgent
    PrivateQueued
    NotAllowed
    CodecMismatch
    TicketDatabaseDown
    Banned
    NoPhoneNumber
    NoRecipient
    NoCallIdentifier
    ConvertedToVirtual
    Timeout
    MaxTimeInCallState
    ProcessingTimeExceeded
    DialtimeExceeded
    AcceptedAsVirtual
    TooLongBusy
    TooLongInitialized
    TooLongDialing
    TooLongAlerting
    TooLongAgentSearching
    TooLongDataAccepted
    TooLongDataSent
    TooLongCustomerConnected
    TooLongDialPending
    TooLongAgentAlerting
    TooLongAgentDialing
    TooManyAttempts
    AgentIsDummy
    PreviewConversationInitialized
    Rejected
    Transferred
    WrongNumber
    MasterStandbyDetach
End Enum
