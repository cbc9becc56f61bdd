' Licensable features, grouped by numeric range so that each area can grow without shifting the
' others: AGENT members run 0 to 20, WALLBOARD members run 1000 to 1006, SERVER members run 2000
' to 2004, and ADMINISTRATION members run 3000 to 3002.
Imports ProtoBuf

<ProtoContract(EnumPassthru:=True)> Public Enum FeatureType
    AGENT_EMailAnswering
    AGENT_FaxAnswering
    AGENT_InboundCallAnswering
    AGENT_PreviewCallAnswering
    AGENT_PredictiveCallAnswering
    AGENT_VirtualQueuedCallAnswering
    AGENT_WebChatAnswering
    AGENT_WebCallbackAnswering
    AGENT_ManualConversationCreation
    AGENT_GraphicalUserInterface
    AGENT_SearchModule
    AGENT_Scripting
    AGENT_InternalSoftphone
    AGENT_StatisticsChart
    AGENT_Supervisor
    AGENT_CallRecording
    AGENT_RunReports
    AGENT_DesignReports
    AGENT_QuickPick
    AGENT_Classifiers
    AGENT_Browser
    ''' <summary>
    ''' The explicit value restarts counting here, so WALLBOARD_PictureElements is 1006.
    ''' </summary>
    WALLBOARD_TextElements = 1000
    WALLBOARD_GaugeElements
    WALLBOARD_ChartElements
    WALLBOARD_TableElements
    WALLBOARD_MultiDisplays
    WALLBOARD_BrowserElements
    WALLBOARD_PictureElements
    ''' <summary>
    ''' SERVER_Alarms becomes 2004.
    ''' </summary>
    SERVER_Key = 2000
    SERVER_BroadcastChannel
    SERVER_ScheduledReports
    SERVER_SNMP
    SERVER_Alarms
    ADMINISTRATION_Key = 3000
    ADMINISTRATION_ReportModule
    ADMINISTRATION_OEMConfiguration
End Enum
