''' <summary>
''' Holds the shared catalogue of package contents, every entry being for package version 9. The
''' From initializer calls the list's Add with each version, package and feature array. Within each
''' product line, every tier is a superset of the tier below it. Agent tiers grow from 2 features in
''' Entry to 4, 8, 15 and then 18 in PremiumPlus, which adds RunReports, Supervisor and
''' FaxAnswering. Wallboard tiers grow 1, 2, 3, 5. Some features appear in no package, for example
''' AGENT_DesignReports, WALLBOARD_PictureElements and every SERVER or ADMINISTRATION member.
''' </summary>
Public Class PackageMappings
    Public Shared ReadOnly Property Mappings As PackageMappingList = New PackageMappingList() From
    {
        {9, PackageType.Agent_Entry, New FeatureType() {FeatureType.AGENT_InboundCallAnswering,
                                                        FeatureType.AGENT_GraphicalUserInterface}},
        {9, PackageType.Agent_Basic, New FeatureType() {FeatureType.AGENT_InboundCallAnswering,
                                                        FeatureType.AGENT_GraphicalUserInterface,
                                                        FeatureType.AGENT_QuickPick,
                                                        FeatureType.AGENT_Classifiers}},
        {9, PackageType.Agent_Professional, New FeatureType() {FeatureType.AGENT_InboundCallAnswering,
                                                               FeatureType.AGENT_GraphicalUserInterface,
                                                               FeatureType.AGENT_QuickPick,
                                                               FeatureType.AGENT_Classifiers,
                                                               FeatureType.AGENT_ManualConversationCreation,
                                                               FeatureType.AGENT_VirtualQueuedCallAnswering,
                                                               FeatureType.AGENT_Scripting,
                                                               FeatureType.AGENT_InternalSoftphone}},
        {9, PackageType.Agent_Premium, New FeatureType() {FeatureType.AGENT_Browser,
                                                          FeatureType.AGENT_InboundCallAnswering,
                                                          FeatureType.AGENT_GraphicalUserInterface,
                                                          FeatureType.AGENT_QuickPick,
                                                          FeatureType.AGENT_Classifiers,
                                                          FeatureType.AGENT_ManualConversationCreation,
                                                          FeatureType.AGENT_VirtualQueuedCallAnswering,
                                                          FeatureType.AGENT_Scripting,
                                                          FeatureType.AGENT_InternalSoftphone,
                                                          FeatureType.AGENT_EMailAnswering,
                                                          FeatureType.AGENT_WebChatAnswering,
                                                          FeatureType.AGENT_WebCallbackAnswering,
                                                          FeatureType.AGENT_SearchModule,
                                                          FeatureType.AGENT_StatisticsChart,
                                                          FeatureType.AGENT_CallRecording}},
        {9, PackageType.Agent_PremiumPlus, New FeatureType() {FeatureType.AGENT_Browser,
                                                              FeatureType.AGENT_InboundCallAnswering,
                                                              FeatureType.AGENT_GraphicalUserInterface,
                                                              FeatureType.AGENT_QuickPick,
                                                              FeatureType.AGENT_Classifiers,
                                                              FeatureType.AGENT_ManualConversationCreation,
                                                              FeatureType.AGENT_VirtualQueuedCallAnswering,
                                                              FeatureType.AGENT_Scripting,
                                                              FeatureType.AGENT_InternalSoftphone,
                                                              FeatureType.AGENT_EMailAnswering,
                                                              FeatureType.AGENT_WebChatAnswering,
                                                              FeatureType.AGENT_WebCallbackAnswering,
                                                              FeatureType.AGENT_SearchModule,
                                                              FeatureType.AGENT_StatisticsChart,
                                                              FeatureType.AGENT_CallRecording,
                                                              FeatureType.AGENT_RunReports,
                                                              FeatureType.AGENT_Supervisor,
                                                              FeatureType.AGENT_FaxAnswering}},
        {9, PackageType.Wallboard_Entry, New FeatureType() {FeatureType.WALLBOARD_TextElements}},
        {9, PackageType.Wallboard_Basic, New FeatureType() {FeatureType.WALLBOARD_TextElements,
                                                            FeatureType.WALLBOARD_TableElements}},
        {9, PackageType.Wallboard_Professional, New FeatureType() {FeatureType.WALLBOARD_TextElements,
                                                                   FeatureType.WALLBOARD_TableElements,
                                                                   FeatureType.WALLBOARD_GaugeElements}},
        {9, PackageType.Wallboard_Premium, New FeatureType() {FeatureType.WALLBOARD_TextElements,
                                                              FeatureType.WALLBOARD_TableElements,
                                                              FeatureType.WALLBOARD_GaugeElements,
                                                              FeatureType.WALLBOARD_ChartElements,
                                                              FeatureType.WALLBOARD_MultiDisplays}}
    }
End Class
