' Holds the state and event surface of an administrator client that inherits from ClientAPI. It
' keeps the signed-in administrator's identity and password, the licensing proxy endpoint, license
' limits, and keyed lists of configuration and runtime objects such as agents, skills, campaigns
' and alarms. It also tracks whether an update is in progress, and when it started, and keeps
' trace settings. The many public events let the hosting application react to each kind of server
' reply, including licensing results, database backups, ODBC lookups, synchronization progress and
' registration changes.
Imports PBXLinks
Imports wellevex.AdministratorMessaging
Imports wellevex.AgentMessaging
Imports wellevex.Messaging
Imports wellevex.Agent
Imports wellevex.Versioning
Imports wellevex.Messaging.Serializer
Imports System.Net.Sockets
Imports System.Timers
Imports wellevex.Tracing
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.LicensingFramework
Imports wellevex.Profiles
Imports wellevex.LicensingFramework.Messages
Imports wellevex.PerformanceIndicators
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AdministratorMessaging
Imports VellaTo.AlarmSystem

Partial Public Class AdminAPI
    Inherits ClientAPI

    ''' <summary>
    ''' Shared, so the version is read from the assembly once when the class's shared fields are
    ''' initialized, and every AdminAPI instance sees that same value.
    ''' </summary>
    Public Shared ADMINVERSION As VersionNumber = AssemblyChecker.GetAssemblyVersion

    ''' <summary>
    ''' Private backing store for the server name; unlike the public fields below, callers cannot
    ''' write it directly.
    ''' </summary>
    Private _ServerName As String

    Public AdminName As String
    Public AdminDomain As String

    ''' <summary>
    ''' Kept as a plain String field for the lifetime of the instance.
    ''' </summary>
    Public Password As String

    ''' <summary>
    ''' Host and port of a licensing proxy, kept as two separate public fields that callers set
    ''' together.
    ''' </summary>
    Public LicensingProxyName As String
    Public LicensingProxyPort As Integer

    Public PBXLink As PBXLink
    ''' <summary>
    ''' License quantities, kept alongside the licensing events declared further down.
    ''' </summary>
    Public Limits As LicenseQuantities
    Public Event SMTPServerConfigurationCheckResultReceived As EventHandler(Of SMTPServerConfigurationCheckResultReceivedEventArgs)
    Public Event POPServerConfigurationCheckResultReceived As EventHandler(Of POPServerConfigurationCheckResultReceivedEventArgs)

    ''' <summary>
    ''' The Boolean argument carries the new updating state, which is why it uses EventHandler(Of
    ''' Boolean) rather than an EventArgs subclass.
    ''' </summary>
    Public Event UpdatingStateChanged As EventHandler(Of Boolean)

    Public Event AdministratorCultureChanged As EventHandler(Of AdministratorCultureEventArgs)
    Public Event AgentLicensingExceptionReceived As EventHandler(Of AgentLicensingExceptionEventArgs)
    Public Event SynchronizationElementCountReceived As EventHandler(Of SynchronizationElementCountEventArgs)
    Public Event SynchronizationProceedReceive As EventHandler(Of SynchronizationProceedEventArgs)
    Public Event ConfigurationSynchronizationCompleted As EventHandler
    Public Event TrackingSynchronizationCompleted As EventHandler
    Public Event StandbyLicensingErrorReceived As EventHandler(Of StandbyLicensingErrorEventArgs)
    Public Event GeneralInfoReceived As EventHandler(Of GeneralInfoEventArgs)
    Public Event AdminErrorReceived As EventHandler(Of AdminErrorEventArgs)
    Public Event PowerDialerInfoReceived As EventHandler(Of PowerDialerInfoEventArgs)
    Public Event PowerDialerTestResultReceived As EventHandler(Of PowerDialerTestResultEventArgs)
    Public Event ODBCDataSourcesReceived As EventHandler(Of ODBCDataSourcesEventArgs)
    Public Event ODBCDataSourceTablesReceived As EventHandler(Of ODBCDataSourceTablesEventArgs)
    Public Event ODBCDataSourceTableFieldsReceived As EventHandler(Of ODBCDataSourceTableFieldsEventArgs)
    Public Event ODBCDataSourceCheckResultReceived As EventHandler(Of ODBCDataSourceCheckResultEventArgs)

    <Obsolete("Use ConversationClasses instead")>
    Public WithEvents ConversationClassFilters As KeyedList(Of Struct_ConversationClassFilter)
    <Obsolete("Use ConversationClassFilters instead")>
    Public WithEvents ClosedAlarms As KeyedList(Of Struct_Alarm)

    ''' <summary>
    ''' Describes the administrator currently logged in through this instance.
    ''' </summary>
    Public LoggedinAdministrator As Struct_Administrator

    Public LogWriter As LogWriter

    ''' <summary>
    ''' Public so the reason for an unregistration can be read after the Unregistered event fires.
    ''' </summary>
    Public UnregisterReason As UnregisterReason

    ''' <summary>
    ''' Private flag for whether this instance has been closed; it is not exposed to callers.
    ''' </summary>
    Private Closed As Boolean

    Public ServerConfiguration As Struct_ServerConfiguration

    Public RoutingGroups As KeyedList(Of struct_RoutingGroup)

    ''' <summary>
    ''' Private keyed caches, one per object type; the public RoutingGroups list above is the only
    ''' collection of this kind exposed as a public field.
    ''' </summary>
    Private _profileGroups As KeyedList(Of Struct_UserProfileGroup)
    Private _administrators As KeyedList(Of Struct_Administrator)
    Private _activities As KeyedList(Of Struct_Activity)
    Private _crystalReports As KeyedList(Of Struct_CrystalReport)
    Private _reportDesigns As KeyedList(Of Struct_ReportDesign)
    Private _reports As KeyedList(Of Struct_Report)
    Private _spellCheckerDictionaries As KeyedList(Of Struct_SpellCheckerDictionary)
    Private _boilerPlates As KeyedList(Of Struct_BoilerPlate)
    Private _agents As KeyedList(Of DisplayAgent)
    Private _conversations As KeyedList(Of Struct_Conversation)
    Private _skills As KeyedList(Of Struct_Skill)
    Private _skillQualifications As KeyedList(Of Struct_SkillQualification)
    Private _languages As KeyedList(Of Struct_Language)
    Private _languageQualifications As KeyedList(Of Struct_LanguageQualification)
    Private _acds As KeyedList(Of DisplayACD)
    Private _campaigns As KeyedList(Of DisplayCampaign)
    Private _alarms As KeyedList(Of Struct_Alarm)
    Private _skillGroups As KeyedList(Of Struct_SkillGroup)
    Private _languageGroups As KeyedList(Of Struct_LanguageGroup)
    ''' <summary>
    ''' Goes with _updateStartTime: the flag shows whether an update is running, and the time shows
    ''' when it began.
    ''' </summary>
    Private _isUpdating As Boolean
    Private _updateStartTime As DateTime

    Private Const Offset As Integer = 12
    ''' <summary>
    ''' Store typed to the admin trace-settings message, so it handles only that message type.
    ''' </summary>
    Private TraceSettingsHandler As TraceSettingsStore(Of MSG_Admin_TraceSettings)
    ''' <summary>
    ''' The trace-settings message currently in use, held separately from the store that manages it.
    ''' </summary>
    Private CurrentSettings As MSG_Admin_TraceSettings

    ''' <summary>
    ''' Pairs with the Registered event below and with the UnregisterReason field.
    ''' </summary>
    Public Event Unregistered As EventHandler(Of UnregisterEventArgs)
    Public Event SkillVIPClassFiltersReceived As EventHandler(Of SkillVIPClassFiltersEventArgs)
    Public Event SkillConversationClassFiltersReceived As EventHandler(Of SkillConversationClassFiltersEventArgs)
    Public Event AgentActivityRequestReceived As EventHandler(Of AgentActivityRequestEventArgs)
    Public Event AgentWrapupRequestReceived As EventHandler(Of AgentEventArgs)
    Public Event AgentGreetingFilesReceived As EventHandler(Of AgentGreetingFilesEventArgs)
    Public Event AgentLogoffRequestReceived As EventHandler(Of AgentEventArgs)
    Public Event CampaignExceptionReceived As EventHandler(Of CampaignExceptionEventArgs)
    Public Event InternalChatMessageReceived As EventHandler(Of InternalChatMessageEventArgs)
    Public Event InternalChatClosed As EventHandler(Of AgentEventArgs)
    Public Event ActivationRequestReceived As EventHandler(Of ActivationRequestEventArgs)
    Public Event AddLicenseResultReceived As EventHandler(Of AddLicenseResultEventArgs)
    Public Event ActivationKeyApplyResultReceived As EventHandler(Of ActivationKeyApplyResultEventArgs)
    Public Event AgentErrorReceived As EventHandler(Of AgentErrorEventArgs)
    ''' <summary>
    ''' These four backup events cover listing, creating, deleting and restoring backups; all but
    ''' the listing event pass a single-backup DatabaseBackupEventArgs.
    ''' </summary>
    Public Event AllDatabaseBackupsReceived As EventHandler(Of DatabaseBackupsEventArgs)
    Public Event DatabaseBackupCreated As EventHandler(Of DatabaseBackupEventArgs)
    Public Event DatabaseBackupDeleted As EventHandler(Of DatabaseBackupEventArgs)
    Public Event DatabaseBackupRestored As EventHandler(Of DatabaseBackupEventArgs)
    Public Event DatabaseCleanResultReceived As EventHandler(Of DatabaseCleanResultEventArgs)

    Public Event Registered As EventHandler(Of RegisterEventArgs)
    Public Event SkillProfileRelationsReceived As EventHandler(Of ProfileRelationEventArgs)
    Public Event ServerConfigurationReceived As EventHandler(Of ServerDataEventArgs)
    Public Event ServerFailoverEnabled As EventHandler(Of ServerFailoverEnabledEventArgs)
    ''' <summary>
    ''' These two events and the synchronization-completed events above use the plain EventHandler,
    ''' so their handlers receive no payload.
    ''' </summary>
    Public Event CampaignCacheUpdateReceived As EventHandler
    Public Event RoutingGroupsReceived As EventHandler

End Class
