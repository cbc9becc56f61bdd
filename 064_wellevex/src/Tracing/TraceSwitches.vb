' Shared TraceSwitch instances, one per trace category, created when the module is first touched.
' A Trace is given one of these together with a facility and checks its level before writing
' Verbose, Info, Warning or Error lines. The fields are ReadOnly, so the instances cannot be
' replaced, but each switch's Level can still be changed at run time, and every Trace holding that
' instance sees the change on its next call.
Namespace Tracing
''' <summary>
''' System.Diagnostics matches switch settings in configuration by these display names, so renaming
''' one loses its configured level. Several names break the "...Tracing" pattern: ReportTracing,
''' SoftPhone, DBAccess, TicketService, TicketServiceMessaging. The default value "1" is
''' TraceLevel.Error; a switch set in configuration takes its configured level instead. At Error only
''' Error and Always output passes. Warning, Info and Verbose lines need the level raised.
''' </summary>
Public Module TraceSwitches
    ''' <summary>
    ''' Display name and description receive the same string, and only the display name serves as
    ''' the configuration key. DefaultTraceSwitch feeds TraceObjects.DefaultTrace, so its configured
    ''' level governs that shared trace.
    ''' </summary>
    Public ReadOnly DefaultTraceSwitch As New TraceSwitch("DefaultTracing", "DefaultTracing", "1")
    Public ReadOnly WallboardTraceSwitch As New TraceSwitch("WallboardTracing", "WallboardTracing", "1")
    Public ReadOnly StatisticsTraceSwitch As New TraceSwitch("StatisticsTracing", "StatisticsTracing", "1")
    Public ReadOnly LicensingTraceSwitch As New TraceSwitch("LicensingTracing", "LicensingTracing", "1")
    Public ReadOnly DataTraceSwitch As New TraceSwitch("DataTracing", "DataTracing", "1")
    Public ReadOnly AlarmTraceSwitch As New TraceSwitch("AlarmTracing", "AlarmTracing", "1")
    Public ReadOnly PowerDialerTraceSwitch As New TraceSwitch("PowerDialerTracing", "PowerDialerTracing", "1")
    Public ReadOnly StandbyTraceSwitch As New TraceSwitch("StandbyTracing", "StandbyTracing", "1")
    Public ReadOnly ServerTraceSwitch As New TraceSwitch("ServerTracing", "ServerTracing", "1")
    Public ReadOnly ACDTraceSwitch As New TraceSwitch("ACDTracing", "ACDTracing", "1")
    Public ReadOnly AdminTraceSwitch As New TraceSwitch("AdminTracing", "AdminTracing", "1")
    Public ReadOnly AgentTraceSwitch As New TraceSwitch("AgentTracing", "AgentTracing", "1")
    Public ReadOnly PreviewDialerTraceSwitch As New TraceSwitch("PreviewDialerTracing", "PreviewDialerTracing", "1")
    Public ReadOnly CampaignTraceSwitch As New TraceSwitch("CampaignTracing", "CampaignTracing", "1")
    Public ReadOnly LineTraceSwitch As New TraceSwitch("LineTracing", "LineTracing", "1")
    Public ReadOnly ScriptTraceSwitch As New TraceSwitch("ScriptTracing", "ScriptTracing", "1")
    ''' <summary>
    ''' The field name pairs with CallTraceFacility, whose printed label is ECR:, so the
    ''' configuration key CallTracing and the label seen in the log differ.
    ''' </summary>
    Public ReadOnly CallTraceSwitch As New TraceSwitch("CallTracing", "CallTracing", "1")
    Public ReadOnly DispatcherTraceSwitch As New TraceSwitch("DispatcherTracing", "DispatcherTracing", "1")
    Public ReadOnly DispatcherFailoverTraceSwitch As New TraceSwitch("DispatcherFailoverTracing", "DispatcherFailoverTracing", "1")
    Public ReadOnly GeneralTraceSwitch As New TraceSwitch("GeneralTracing", "GeneralTracing", "1")
    ''' <summary>
    ''' AgentMessaging and AdminMessaging have same-named facilities labelled MSG-Agent: and
    ''' MSG-Admin:. WallboardMessaging, ACDMessaging, DispatcherMessaging, StandbyMessaging and
    ''' GeneralMessaging below have no same-named facility in TraceFacilities.
    ''' </summary>
    Public ReadOnly AgentMessagingTraceSwitch As New TraceSwitch("AgentMessagingTracing", "AgentMessagingTracing", "1")
    Public ReadOnly AdminMessagingTraceSwitch As New TraceSwitch("AdminMessagingTracing", "AdminMessagingTracing", "1")
    Public ReadOnly WallboardMessagingTraceSwitch As New TraceSwitch("WallboardMessagingTracing", "WallboardMessagingTracing", "1")
    Public ReadOnly ACDMessagingTraceSwitch As New TraceSwitch("ACDMessagingTracing", "ACDMessagingTracing", "1")
    Public ReadOnly DispatcherMessagingTraceSwitch As New TraceSwitch("DispatcherMessagingTracing", "DispatcherMessagingTracing", "1")
    Public ReadOnly StandbyMessagingTraceSwitch As New TraceSwitch("StandbyMessagingTracing", "StandbyMessagingTracing", "1")
    Public ReadOnly GeneralMessagingTraceSwitch As New TraceSwitch("GeneralMessagingTracing", "GeneralMessagingTracing", "1")
    Public ReadOnly SNMPTraceSwitch As New TraceSwitch("SNMPTracing", "SNMPTracing", "1")
    Public ReadOnly ReportingTraceSwitch As New TraceSwitch("ReportTracing", "ReportTracing", "1")
    Public ReadOnly SoftPhoneTraceSwitch As New TraceSwitch("SoftPhone", "SoftPhone", "1")
    Public ReadOnly DatabaseAccessTraceSwitch As New TraceSwitch("DBAccess", "DBAccess", "1")
    ''' <summary>
    ''' These two pair by field name with the facilities labelled Ticket: and MSG-Ticket:, while
    ''' their configuration keys use TicketService.
    ''' </summary>
    Public ReadOnly TicketTraceSwitch As New TraceSwitch("TicketService", "TicketService", "1")
    Public ReadOnly TicketMessagingTraceSwitch As New TraceSwitch("TicketServiceMessaging", "TicketServiceMessaging", "1")
End Module
End Namespace
