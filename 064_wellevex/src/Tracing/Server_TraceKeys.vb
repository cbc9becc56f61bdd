' Enums listing trace categories, one enum per component group: agent, dispatcher, administration,
' wallboard, server and PBX script.
Namespace Tracing
Public Enum Agent_TraceKeys
    Agent
    Data
    Line
    Messaging
    Script
    Reporting
End Enum

Public Enum Dispatcher_TraceKeys
    Dispatcher
    DispatcherFailover
    Messaging
End Enum

Public Enum Administration_TraceKeys
    Admin
    Messaging
    Reporting
End Enum

Public Enum Wallboard_TraceKeys
    Data
    Messaging
    Statistics
    Wallboard
End Enum

''' <summary>
''' Member order sets the underlying values (ACD is 0, then upward), so inserting a member mid-list
''' renumbers every member after it.
''' </summary>
Public Enum Server_TraceKeys
    ACD
    ACDMessaging
    Admin
    AdminMessaging
    Agent
    AgentMessaging
    Alarm
    Campaign
    DispatcherMessaging
    General
    GeneralMessaging
    Licensing
    PowerDialer
    PreviewDialer
    Server
    Standby
    StandbyMessaging
    Statistics
    TCP
    Wallboard
    WallboardMessaging
    SNMP
    Reporting
    DataBaseAccess
End Enum

Public Enum PBXScript_TraceKeys
    Calls
    Messaging
End Enum
End Namespace
