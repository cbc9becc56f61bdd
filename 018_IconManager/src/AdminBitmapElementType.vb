''' <summary>
''' Fifty-three element kinds, numbered implicitly from myCC = 0 up to status_info = 52. Only the
''' first value is fixed, so inserting or reordering members shifts every later number. Where these
''' numbers are stored or mapped elsewhere, add new members only at the end.
''' </summary>
Public Enum AdminBitmapElementType
    myCC = 0
    Server
    ServerActive
    ServerPassive
    ServerSynchronizing
    ServerDown
    ServerAdminPause
    ServerAdminAnserRequests
    Administrators
    AdministratorProfiles
    GlobalElements
    Activities
    Holidays
    BoilerPlates
    Distionaries
    Skills
    Languages
    WallboardDisplays
    WallboardConfigurations
    Wallboard
    Qualifications
    SkillQualifications
    LanguageQualifications
    Groups
    SkillGroups
    LanguageGroups
    PerformanceMonitoring
    ClosedAlarms
    CurrentAlarms
    AlarmConfiguration
    Severities
    PerformanceIndicator
    VIPFilter
    VIPNode
    ContactNode
    ContactFilter
    Reports
    Campaigns
    ACDs
    UserProfileGroup
    Users
    Contacts
    PBXConnected
    PBXDisconnected
    [ADD]
    Copy
    Remove
    Supervisor
    RoutingGroup
    ServerUpdating
    GDPR
    KIARQ
    status_info
End Enum
