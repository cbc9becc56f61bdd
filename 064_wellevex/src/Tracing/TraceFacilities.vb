' Shared TraceFacility objects whose names are the labels printed in the facility column of each
' trace line. A Trace is built with one of them and a TraceSwitch, as TraceObjects pairs the
' default facility with the default switch. The fields are ReadOnly, but Name stays settable, so
' changing it alters the label for every Trace sharing that instance.
Namespace Tracing
Public Module TraceFacilities
    Public ReadOnly GeneralTraceFacility As New TraceFacility("General:")
    Public ReadOnly WallboardTraceFacility As New TraceFacility("Wallboard:")
    Public ReadOnly StatisticsTraceFacility As New TraceFacility("Statistics:")
    Public ReadOnly DataTraceFacility As New TraceFacility("Data:")
    Public ReadOnly LicensingTraceFacility As New TraceFacility("Licensing:")
    Public ReadOnly DefaultTraceFacility As New TraceFacility("Default:")
    ''' <summary>
    ''' ALARM: is the only all-capital label.
    ''' </summary>
    Public ReadOnly AlarmTraceFacility As New TraceFacility("ALARM:")
    Public ReadOnly PowerDialerTraceFacility As New TraceFacility("PowerDialer:")
    Public ReadOnly StandbyTraceFacility As New TraceFacility("Standby:")
    Public ReadOnly ServerTraceFacility As New TraceFacility("Server:")
    Public ReadOnly ACDTraceFacility As New TraceFacility("ACD:")
    Public ReadOnly AdminTraceFacility As New TraceFacility("Admin:")
    ''' <summary>
    ''' Messaging facilities use a MSG- prefix rather than a Messaging suffix.
    ''' </summary>
    Public ReadOnly AdminMessagingTraceFacility As New TraceFacility("MSG-Admin:")
    Public ReadOnly AgentTraceFacility As New TraceFacility("Agent:")
    Public ReadOnly AgentMessagingTraceFacility As New TraceFacility("MSG-Agent:")
    Public ReadOnly PreviewDialerTraceFacility As New TraceFacility("PreviewDialer:")
    Public ReadOnly CampaignTraceFacility As New TraceFacility("Campaign:")
    Public ReadOnly LineTraceFacility As New TraceFacility("Line:")
    Public ReadOnly ScriptTraceFacility As New TraceFacility("Script:")
    ''' <summary>
    ''' CallTraceFacility prints as ECR:, not Call:, so log searches need that label.
    ''' </summary>
    Public ReadOnly CallTraceFacility As New TraceFacility("ECR:")
    ''' <summary>
    ''' Dispatcher labels are shortened to Disp: and Disp-F:.
    ''' </summary>
    Public ReadOnly DispatcherTraceFacility As New TraceFacility("Disp:")
    Public ReadOnly DispatcherFailoverTraceFacility As New TraceFacility("Disp-F:")
    Public ReadOnly SNMPTraceFacility As New TraceFacility("SNMP:")
    Public ReadOnly ReportingTraceFacility As New TraceFacility("Reporting:")
    Public ReadOnly SoftPhoneTraceFacility As New TraceFacility("SoftPhone:")
    Public ReadOnly DatabaseAccessTraceFacility As New TraceFacility("DBAccess:")
    Public ReadOnly TicketTraceFacility As New TraceFacility("Ticket:")
    Public ReadOnly TicketMessagingTraceFacility As New TraceFacility("MSG-Ticket:")
End Module
End Namespace
