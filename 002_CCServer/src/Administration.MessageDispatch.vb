' Routes each message that reaches the administration module to a handler chosen by the message's
' type. Handle_Message first rejects a null message. It then writes a trace line, to the standby
' trace when localOnly is True and to the admin trace otherwise. It compares the message's exact
' runtime type against a long list of known types; a matching case casts the message and calls the
' HandleMessage overload for that type, forwarding localOnly to some of them. A few types go to
' GlobalMessageHandlers or GlobalElements instead, unmatched types and exceptions are only traced,
' and the function returns Nothing on every path.
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralMessaging
Imports VellaTo.SkillMessaging
Imports VellaTo.LanguageMessaging
Imports VellaTo.VIPMessaging
Imports VellaTo.Synchronisation
Imports VellaTo.AgentMessaging
Imports VellaTo.AlarmMessaging
Imports VellaTo.HolidayMessaging
Imports VellaTo.SeverityMessaging
Imports VellaTo.ReportMessaging
Imports VellaTo.WallboardMessaging
Imports VellaTo.ActivityMessaging
Imports VellaTo.ConversationClassMessaging
Imports VellaTo.AdministratorMessaging

Partial Public Class Administration
    Inherits Struct_Administrator
    Implements IHandleMessage


    ''' <summary>
    ''' This is the implementation of IHandleMessage.HandleMessage, so a caller holding the
    ''' interface reaches it under that name. It has no As clause, so its declared return type is
    ''' Object. localOnly defaults to False, and both trace lines below report its value under the
    ''' word Replication. The flag is forwarded only to the cases that pass it explicitly; the rest
    ''' call their handler with the message alone.
    ''' </summary>
    Public Function Handle_Message(Message As MessageBase, Optional localOnly As Boolean = False) Implements IHandleMessage.HandleMessage
        ' Handler to verarbeitet die Messages, die von anderen Modulen an das Admin-Modul gesendet werden


        Try
            ' Guards the Message.GetType call in the Select below. Without it, a null message
            ' would throw NullReferenceException and be logged by the Catch as an error, instead
            ' of producing the plain "Empty Message" info line.
            If IsNothing(Message) = False Then


                ' Here localOnly only chooses the trace sink: True goes to StandbyTrace as a
                ' replication message, False to AdminTrace. Both lines include TraceHead, the
                ' message object and the flag, so a log reader can tell traffic labelled as
                ' replication apart from direct traffic before any handler runs.
                If localOnly = True Then
                    StandbyTrace.Info(TraceHead, "Received Admin Replication Message: ", Message, " as Replication ", localOnly)
                Else
                    AdminTrace.Info(TraceHead, "Received Admin Message: ", Message, " as Replication ", localOnly)
                End If

                ' Select Case on a Type compares the runtime type for equality with each Case
                ' type, so only exact types match. A class derived from one of the listed messages
                ' does not reach its base's case and falls to Case Else. Cases are tested top to
                ' bottom and only the first match runs. Because a match is exact, the CType in
                ' each branch cannot fail. For example, an MSG_Save_Skill with localOnly True is
                ' traced to StandbyTrace, matches the MSG_Save_Skill case near the end, and is
                ' passed on as HandleMessage(message, True).
                Select Case Message.GetType

                    ' Both GDPR requests, anonymize and delete, forward localOnly, so their
                    ' overloads receive the same flag that the trace lines above reported.
                    Case GetType(VellaTo.GDPRMessages.MSG_AnonymizePersonalData)
                        HandleMessage(CType(Message, VellaTo.GDPRMessages.MSG_AnonymizePersonalData), localOnly)


                    Case GetType(VellaTo.GDPRMessages.MSG_DeletePersonalData)
                        HandleMessage(CType(Message, VellaTo.GDPRMessages.MSG_DeletePersonalData), localOnly)
                    ' The SMTP and POP settings checks call their overloads with the message only;
                    ' neither receives localOnly.
                    Case GetType(MSG_Check_SMTP_Settings)
                        HandleMessage(CType(Message, MSG_Check_SMTP_Settings))
                    Case GetType(MSG_Check_POP_Settings)
                        HandleMessage(CType(Message, MSG_Check_POP_Settings))
                    ' All three routing-group messages forward localOnly, including
                    ' MSG_Get_RoutingGroups. Types such as MSG_Agents, MSG_Languages or MSG_Skills
                    ' further down are called without the flag.
                    Case GetType(VellaTo.GeneralMessaging.MSG_Save_RoutingGroup)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Save_RoutingGroup), localOnly)
                    Case GetType(VellaTo.GeneralMessaging.MSG_Get_RoutingGroups)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Get_RoutingGroups), localOnly)
                    Case GetType(VellaTo.GeneralMessaging.MSG_Delete_RoutingGroup)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Delete_RoutingGroup), localOnly)
                    ' Both agent control layout messages, including the Save_ variant, are
                    ' dispatched without localOnly. The Save_ cases for agents, skills or
                    ' languages below do pass it.
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_ControlLayouts)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_ControlLayouts))
                    Case GetType(VellaTo.AgentMessaging.MSG_Save_Agent_ControlLayouts)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Save_Agent_ControlLayouts))
                    ' The seven licensing cases, MSG_LicensingProxy plus six types written with
                    ' their full wellevex.LicensingFramework.Messages namespace, call their
                    ' overloads with the message only; none of them receives localOnly.
                    Case GetType(MSG_LicensingProxy)
                        HandleMessage(CType(Message, MSG_LicensingProxy))
                    Case GetType(wellevex.LicensingFramework.Messages.MSG_LicenseLimits)
                        HandleMessage(CType(Message, wellevex.LicensingFramework.Messages.MSG_LicenseLimits))
                    Case GetType(wellevex.LicensingFramework.Messages.MSG_DeleteLicense)
                        HandleMessage(CType(Message, wellevex.LicensingFramework.Messages.MSG_DeleteLicense))
                    Case GetType(wellevex.LicensingFramework.Messages.MSG_ApplyActivationKey)
                        HandleMessage(CType(Message, wellevex.LicensingFramework.Messages.MSG_ApplyActivationKey))
                    Case GetType(wellevex.LicensingFramework.Messages.MSG_GetActivationRequest)
                        HandleMessage(CType(Message, wellevex.LicensingFramework.Messages.MSG_GetActivationRequest))
                    Case GetType(wellevex.LicensingFramework.Messages.MSG_AddLicense)
                        HandleMessage(CType(Message, wellevex.LicensingFramework.Messages.MSG_AddLicense))
                    Case GetType(wellevex.LicensingFramework.Messages.MSG_Licensing)
                        HandleMessage(CType(Message, wellevex.LicensingFramework.Messages.MSG_Licensing))
                    ' The seven MSG_Copy_ cases that follow, for language groups, skill groups,
                    ' user profile groups, campaigns, ACDs, agent configuration and agent layout,
                    ' are each called without localOnly.
                    Case GetType(VellaTo.LanguageMessaging.MSG_Copy_LanguageGroupSettings)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Copy_LanguageGroupSettings))
                    Case GetType(VellaTo.SkillMessaging.MSG_Copy_SkillGroupSettings)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Copy_SkillGroupSettings))
                    Case GetType(VellaTo.AgentMessaging.MSG_Copy_UserProfileGroupSettings)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Copy_UserProfileGroupSettings))

                    Case GetType(VellaTo.CampaignMessaging.MSG_Copy_CampaignSettings)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_Copy_CampaignSettings))
                    Case GetType(VellaTo.ACDMessaging.MSG_Copy_ACDSettings)
                        HandleMessage(CType(Message, VellaTo.ACDMessaging.MSG_Copy_ACDSettings))
                    Case GetType(VellaTo.AgentMessaging.MSG_Copy_AgentConfiguration)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Copy_AgentConfiguration))
                    Case GetType(VellaTo.AgentMessaging.MSG_Copy_AgentLayout)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Copy_AgentLayout))
                    ' In the report group, MSG_Save_Report, MSG_Delete_Report and
                    ' MSG_Delete_ReportDesign pass localOnly. MSG_Reports, MSG_Report,
                    ' MSG_ReportDesigns and MSG_ReportDesign are called with the message only.
                    Case GetType(VellaTo.ReportMessaging.MSG_Reports)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Reports))
                    Case GetType(VellaTo.ReportMessaging.MSG_Save_Report)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Save_Report), localOnly)
                    Case GetType(VellaTo.ReportMessaging.MSG_Report)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Report))
                    Case GetType(VellaTo.ReportMessaging.MSG_Delete_Report)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Delete_Report), localOnly)
                    Case GetType(VellaTo.ReportMessaging.MSG_ReportDesigns)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_ReportDesigns))
                    Case GetType(VellaTo.ReportMessaging.MSG_Save_ReportDesign)
                        ' This is the only case routed to GlobalMessageHandlers.HandleMessage
                        ' rather than to an overload reached through the bare HandleMessage name;
                        ' it still forwards localOnly.
                        GlobalMessageHandlers.HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Save_ReportDesign), localOnly)
                    Case GetType(VellaTo.ReportMessaging.MSG_ReportDesign)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_ReportDesign))
                    Case GetType(VellaTo.ReportMessaging.MSG_Delete_ReportDesign)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Delete_ReportDesign), localOnly)
                    ' The three agent permission messages, for wrapup, activity and logoff, are
                    ' dispatched without localOnly.
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Wrapup_Permission)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Wrapup_Permission))
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Activity_Permission)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Activity_Permission))
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Logoff_Permission)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Logoff_Permission))
                    ' Among the spell checker dictionary types, the four not prefixed Delete_ or
                    ' Save_ (without contents, single, by language, by ID) get the message only.
                    ' MSG_Delete_SpellCheckerDictionary and MSG_Save_SpellCheckerDictionary also
                    ' receive localOnly.
                    Case GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionaries_WithoutContents)
                        HandleMessage(CType(Message, VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionaries_WithoutContents))
                    Case GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary)
                        HandleMessage(CType(Message, VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary))
                    Case GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_Language)
                        HandleMessage(CType(Message, VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_Language))
                    Case GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_ID)
                        HandleMessage(CType(Message, VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_ID))
                    Case GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary)
                        HandleMessage(CType(Message, VellaTo.SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary), localOnly)
                    Case GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_Save_SpellCheckerDictionary)
                        HandleMessage(CType(Message, VellaTo.SpellCheckerDictionaryMessages.MSG_Save_SpellCheckerDictionary), localOnly)
                    ' Boilerplates follow the same split as the dictionaries: four types take the
                    ' message only, while MSG_Delete_BoilerPlate and MSG_Set_BoilerPlate take
                    ' localOnly as well.
                    Case GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlates_WithoutContents)
                        HandleMessage(CType(Message, VellaTo.BoilerPlateMessages.MSG_BoilerPlates_WithoutContents))
                    Case GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlate)
                        HandleMessage(CType(Message, VellaTo.BoilerPlateMessages.MSG_BoilerPlate))
                    Case GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlate_By_Language)
                        HandleMessage(CType(Message, VellaTo.BoilerPlateMessages.MSG_BoilerPlate_By_Language))
                    Case GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlate_By_ID)
                        HandleMessage(CType(Message, VellaTo.BoilerPlateMessages.MSG_BoilerPlate_By_ID))
                    Case GetType(VellaTo.BoilerPlateMessages.MSG_Delete_BoilerPlate)
                        HandleMessage(CType(Message, VellaTo.BoilerPlateMessages.MSG_Delete_BoilerPlate), localOnly)
                    Case GetType(VellaTo.BoilerPlateMessages.MSG_Set_BoilerPlate)
                        HandleMessage(CType(Message, VellaTo.BoilerPlateMessages.MSG_Set_BoilerPlate), localOnly)
                    ' MSG_Admin_Register here and MSG_Admin_Unregister near the end of the Select
                    ' are both called without localOnly.
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Admin_Register)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Admin_Register))
                    ' MSG_Clean_Database forwards localOnly. MSG_Synchronize_Servers and
                    ' MSG_Sync_Tracking_Count, which follow it, do not.
                    Case GetType(VellaTo.GeneralMessaging.MSG_Clean_Database)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Clean_Database), localOnly)
                    Case GetType(VellaTo.GeneralMessaging.MSG_Synchronize_Servers)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Synchronize_Servers))
                    Case GetType(VellaTo.Synchronisation.MSG_Sync_Tracking_Count)
                        HandleMessage(CType(Message, VellaTo.Synchronisation.MSG_Sync_Tracking_Count))
                    ' The campaign cases start here. The dialer logon test, the ODBC connect check
                    ' and the three MSG_All_ODBC listing types go out with the message only.
                    Case GetType(VellaTo.CampaignMessaging.MSG_PowerDialerLogonTest)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_PowerDialerLogonTest))
                    Case GetType(VellaTo.CampaignMessaging.MSG_ODBCSourceCheckConnect)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_ODBCSourceCheckConnect))
                    Case GetType(VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTableFields)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTableFields))
                    Case GetType(VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTables)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTables))
                    Case GetType(VellaTo.CampaignMessaging.MSG_All_ODBCDataSources)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_All_ODBCDataSources))
                    ' MSG_Delete_Campaign, MSG_Save_Campaign and MSG_Save_CampaignList receive
                    ' localOnly. The next three campaign types, MSG_Campaign_Dict,
                    ' MSG_Campaign_CachedData and MSG_Campaign_EffectiveOverdial, do not.
                    Case GetType(VellaTo.CampaignMessaging.MSG_Delete_Campaign)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_Delete_Campaign), localOnly)
                    Case GetType(VellaTo.CampaignMessaging.MSG_Save_Campaign)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_Save_Campaign), localOnly)
                    Case GetType(VellaTo.CampaignMessaging.MSG_Save_CampaignList)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_Save_CampaignList), localOnly)
                    Case GetType(VellaTo.CampaignMessaging.MSG_Campaign_Dict)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_Campaign_Dict))
                    Case GetType(VellaTo.CampaignMessaging.MSG_Campaign_CachedData)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_Campaign_CachedData))
                    Case GetType(VellaTo.CampaignMessaging.MSG_Campaign_EffectiveOverdial)
                        HandleMessage(CType(Message, VellaTo.CampaignMessaging.MSG_Campaign_EffectiveOverdial))
                    ' Of the three ACD types, only MSG_Save_ACD forwards localOnly; MSG_ACDs and
                    ' MSG_ACD are called with the message alone.
                    Case GetType(VellaTo.ACDMessaging.MSG_Save_ACD)
                        HandleMessage(CType(Message, VellaTo.ACDMessaging.MSG_Save_ACD), localOnly)
                    Case GetType(VellaTo.ACDMessaging.MSG_ACDs)
                        HandleMessage(CType(Message, VellaTo.ACDMessaging.MSG_ACDs))
                    Case GetType(VellaTo.ACDMessaging.MSG_ACD)
                        HandleMessage(CType(Message, VellaTo.ACDMessaging.MSG_ACD))
                    ' MSG_Conversation_Terminate and MSG_Conversations go to the bare
                    ' HandleMessage overloads. Every other ConversationMessaging type in this
                    ' Select is sent to GlobalElements.HandleMessage instead.
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_Terminate)
                        HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_Terminate))
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversations)
                        HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversations))
                    ' MSG_Agent_Logoff, MSG_Agent_Wrapup and MSG_Agent_Activity are called without
                    ' localOnly.
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Logoff)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Logoff))
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Wrapup)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Wrapup))
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Activity)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Activity))
                    ' The agent Delete_ and Save_ types forward localOnly in both their dictionary
                    ' and single forms, and so does MSG_Agent_GreetingFiles.
                    ' MSG_Agent_Request_GreetingFiles, MSG_Request_Agent, MSG_Agents and
                    ' MSG_AgentProfileGroups do not.
                    Case GetType(VellaTo.AgentMessaging.MSG_Delete_AgentDict)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Delete_AgentDict), localOnly)
                    Case GetType(VellaTo.AgentMessaging.MSG_Delete_Agent)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Delete_Agent), localOnly)
                    Case GetType(VellaTo.AgentMessaging.MSG_Save_AgentDict)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Save_AgentDict), localOnly)
                    Case GetType(VellaTo.AgentMessaging.MSG_Save_Agent)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Save_Agent), localOnly)
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_GreetingFiles)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_GreetingFiles), localOnly)
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Request_GreetingFiles)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Request_GreetingFiles))
                    Case GetType(VellaTo.AgentMessaging.MSG_Request_Agent)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Request_Agent))
                    Case GetType(VellaTo.AgentMessaging.MSG_Agents)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agents))
                    Case GetType(VellaTo.AgentMessaging.MSG_AgentProfileGroups)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_AgentProfileGroups))
                    ' MSG_Delete_AgentProfileGroup and MSG_Save_UserProfileGroup both forward
                    ' localOnly.
                    Case GetType(VellaTo.AgentMessaging.MSG_Delete_AgentProfileGroup)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Delete_AgentProfileGroup), localOnly)
                    Case GetType(VellaTo.AgentMessaging.MSG_Save_UserProfileGroup)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Save_UserProfileGroup), localOnly)
                    ' For language groups and skill groups alike, the Delete_ and Save_ types
                    ' forward localOnly, while MSG_LanguageGroups and MSG_All_SkillGroups carry
                    ' the message only.
                    Case GetType(VellaTo.LanguageMessaging.MSG_Delete_LanguageGroup)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Delete_LanguageGroup), localOnly)
                    Case GetType(VellaTo.LanguageMessaging.MSG_Save_LanguageGroup)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Save_LanguageGroup), localOnly)
                    Case GetType(VellaTo.LanguageMessaging.MSG_LanguageGroups)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_LanguageGroups))
                    Case GetType(VellaTo.SkillMessaging.MSG_Delete_SkillGroup)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Delete_SkillGroup), localOnly)
                    Case GetType(VellaTo.SkillMessaging.MSG_Save_SkillGroup)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Save_SkillGroup), localOnly)
                    Case GetType(VellaTo.SkillMessaging.MSG_All_SkillGroups)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_All_SkillGroups))
                    ' Skill conversation class filters, conversation classes and conversation
                    ' class filters each follow the same pattern: Delete_ and Save_ forward
                    ' localOnly, and the plural type is called without it.
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_Delete_SkillConversationClassFilter)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_Delete_SkillConversationClassFilter), localOnly)
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_Save_SkillConversationClassFilter)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_Save_SkillConversationClassFilter), localOnly)
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_SkillConversationClassFilters)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_SkillConversationClassFilters))

                    Case GetType(VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClass)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClass), localOnly)
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_Save_ConversationClass)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_Save_ConversationClass), localOnly)
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_ConversationClasses)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_ConversationClasses))
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClassFilter)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClassFilter), localOnly)
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_Save_ConversationClassFilter)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_Save_ConversationClassFilter), localOnly)
                    Case GetType(VellaTo.ConversationClassMessaging.MSG_ConversationClassFilters)
                        HandleMessage(CType(Message, VellaTo.ConversationClassMessaging.MSG_ConversationClassFilters))
                    ' The VIP types repeat that pattern three times, for skill VIPs, VIP classes
                    ' and VIPs. In each, Delete_ and Save_ forward localOnly, and the plural type
                    ' (MSG_SkillVIPClassFilters, MSG_VIPClasses, MSG_VIPClassFilters) is called
                    ' without it.
                    Case GetType(VellaTo.VIPMessaging.MSG_Delete_SkillVIP)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_Delete_SkillVIP), localOnly)
                    Case GetType(VellaTo.VIPMessaging.MSG_Save_SkillVIP)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_Save_SkillVIP), localOnly)
                    Case GetType(VellaTo.VIPMessaging.MSG_SkillVIPClassFilters)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_SkillVIPClassFilters))

                    Case GetType(VellaTo.VIPMessaging.MSG_Delete_VIPClass)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_Delete_VIPClass), localOnly)
                    Case GetType(VellaTo.VIPMessaging.MSG_Save_VIPClass)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_Save_VIPClass), localOnly)
                    Case GetType(VellaTo.VIPMessaging.MSG_VIPClasses)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_VIPClasses))
                    Case GetType(VellaTo.VIPMessaging.MSG_Delete_VIP)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_Delete_VIP), localOnly)
                    Case GetType(VellaTo.VIPMessaging.MSG_Save_VIP)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_Save_VIP), localOnly)
                    Case GetType(VellaTo.VIPMessaging.MSG_VIPClassFilters)
                        HandleMessage(CType(Message, VellaTo.VIPMessaging.MSG_VIPClassFilters))
                    ' Activities and holidays forward localOnly on their Save_ and Delete_ types
                    ' only; MSG_All_Activities and MSG_Holiday_Dict are called with the message
                    ' alone.
                    Case GetType(VellaTo.ActivityMessaging.MSG_Save_Activity)
                        HandleMessage(CType(Message, VellaTo.ActivityMessaging.MSG_Save_Activity), localOnly)
                    Case GetType(VellaTo.ActivityMessaging.MSG_Delete_Activity)
                        HandleMessage(CType(Message, VellaTo.ActivityMessaging.MSG_Delete_Activity), localOnly)
                    Case GetType(VellaTo.ActivityMessaging.MSG_All_Activities)
                        HandleMessage(CType(Message, VellaTo.ActivityMessaging.MSG_All_Activities))
                    Case GetType(VellaTo.HolidayMessaging.MSG_Delete_Holiday)
                        HandleMessage(CType(Message, VellaTo.HolidayMessaging.MSG_Delete_Holiday), localOnly)
                    Case GetType(VellaTo.HolidayMessaging.MSG_Save_Holiday)
                        HandleMessage(CType(Message, VellaTo.HolidayMessaging.MSG_Save_Holiday), localOnly)
                    Case GetType(VellaTo.HolidayMessaging.MSG_Holiday_Dict)
                        HandleMessage(CType(Message, VellaTo.HolidayMessaging.MSG_Holiday_Dict))
                    ' MSG_AdministratorProfileRelations2 forwards localOnly.
                    ' MSG_Administrator_SkillProfileRelations does not, and neither does
                    ' MSG_SkillProfileRelations near the end of the Select. These are three
                    ' distinct types, each with its own case.
                    Case GetType(VellaTo.AdministratorMessaging.MSG_AdministratorProfileRelations2)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_AdministratorProfileRelations2), localOnly)
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Administrator_SkillProfileRelations)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Administrator_SkillProfileRelations))
                    ' Administrator profiles and administrators forward localOnly on Delete_ and
                    ' Save_, while MSG_All_AdministratorProfiles and MSG_Admins are called without
                    ' it.
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Delete_Profile)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Delete_Profile), localOnly)
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Save_Profile)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Save_Profile), localOnly)
                    Case GetType(VellaTo.AdministratorMessaging.MSG_All_AdministratorProfiles)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_All_AdministratorProfiles))
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Delete_Admin)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Delete_Admin), localOnly)
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Save_Admin)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Save_Admin), localOnly)
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Admins)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Admins))
                    ' Language qualifications have both a singular and a plural Save_ type, each
                    ' with its own case and each forwarding localOnly. Languages follow with the
                    ' same Delete_/Save_ versus plural split.
                    Case GetType(VellaTo.LanguageMessaging.MSG_Delete_LanguageQualification)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Delete_LanguageQualification), localOnly)
                    Case GetType(VellaTo.LanguageMessaging.MSG_Save_LanguageQualifications)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Save_LanguageQualifications), localOnly)
                    Case GetType(VellaTo.LanguageMessaging.MSG_Save_LanguageQualification)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Save_LanguageQualification), localOnly)
                    Case GetType(VellaTo.LanguageMessaging.MSG_LanguageQualifications)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_LanguageQualifications))
                    Case GetType(VellaTo.LanguageMessaging.MSG_Delete_Language)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Delete_Language), localOnly)
                    Case GetType(VellaTo.LanguageMessaging.MSG_Save_Language)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Save_Language), localOnly)
                    Case GetType(VellaTo.LanguageMessaging.MSG_Languages)
                        HandleMessage(CType(Message, VellaTo.LanguageMessaging.MSG_Languages))
                    ' MSG_Dispatcher_ServerState and MSG_Sync_RealtimeStatistics are called with
                    ' the message alone.
                    Case GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_ServerState)
                        HandleMessage(CType(Message, VellaTo.DispatcherMessaging.MSG_Dispatcher_ServerState))
                    Case GetType(VellaTo.Synchronisation.MSG_Sync_RealtimeStatistics)
                        HandleMessage(CType(Message, VellaTo.Synchronisation.MSG_Sync_RealtimeStatistics))
                    ' For severity mappings, the plural type is called without localOnly and the
                    ' Save_ and Delete_ types with it; the severity cases further down use the
                    ' same split.
                    Case GetType(VellaTo.SeverityMessaging.MSG_SeverityMappings)
                        HandleMessage(CType(Message, VellaTo.SeverityMessaging.MSG_SeverityMappings))
                    Case GetType(VellaTo.SeverityMessaging.MSG_Save_SeverityMapping)
                        HandleMessage(CType(Message, VellaTo.SeverityMessaging.MSG_Save_SeverityMapping), localOnly)
                    Case GetType(VellaTo.SeverityMessaging.MSG_Delete_SeverityMapping)
                        HandleMessage(CType(Message, VellaTo.SeverityMessaging.MSG_Delete_SeverityMapping), localOnly)
                    ' The performance indicator types are written with their full
                    ' wellevex.PerformanceIndicators namespace. Their Save_ and Delete_ types
                    ' forward localOnly, and MSG_PerformanceIndicators does not.
                    Case GetType(wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_Save_PerformanceIndicator)
                        HandleMessage(CType(Message, wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_Save_PerformanceIndicator), localOnly)
                    Case GetType(wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_Delete_PerformanceIndicator)
                        HandleMessage(CType(Message, wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_Delete_PerformanceIndicator), localOnly)
                    Case GetType(wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_PerformanceIndicators)
                        HandleMessage(CType(Message, wellevex.PerformanceIndicators.PerformanceIndicatorMessaging.MSG_PerformanceIndicators))
                    ' These five conversation routing messages go to GlobalElements.HandleMessage
                    ' rather than to the bare HandleMessage overloads, and none of them receives
                    ' localOnly.
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToArbitraryTarget)
                        GlobalElements.HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_DispatchToArbitraryTarget))
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_MoveToPosition)
                        GlobalElements.HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_MoveToPosition))
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToQueue)
                        GlobalElements.HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_DispatchToQueue))
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToLanguage)
                        GlobalElements.HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_DispatchToLanguage))
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToAgent)
                        ' This is the only case in the Select that passes an argument other than
                        ' the message and localOnly: PickMode.ManagerDispatch is handed to
                        ' GlobalElements along with the dispatch-to-agent message.
                        GlobalElements.HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_DispatchToAgent), PickMode.ManagerDispatch)
                    ' The three alarm messages, close, open list and closed list, are called
                    ' without localOnly.
                    Case GetType(VellaTo.AlarmMessaging.MSG_Alarm_Close)
                        HandleMessage(CType(Message, VellaTo.AlarmMessaging.MSG_Alarm_Close))
                    Case GetType(VellaTo.AlarmMessaging.MSG_Alarms)
                        HandleMessage(CType(Message, VellaTo.AlarmMessaging.MSG_Alarms))
                    Case GetType(VellaTo.AlarmMessaging.MSG_Closed_Alarms)
                        HandleMessage(CType(Message, VellaTo.AlarmMessaging.MSG_Closed_Alarms))
                    Case GetType(VellaTo.SeverityMessaging.MSG_Severities)
                        HandleMessage(CType(Message, VellaTo.SeverityMessaging.MSG_Severities))
                    Case GetType(VellaTo.SeverityMessaging.MSG_Save_Severity)
                        HandleMessage(CType(Message, VellaTo.SeverityMessaging.MSG_Save_Severity), localOnly)
                    Case GetType(VellaTo.SeverityMessaging.MSG_Delete_Severity)
                        HandleMessage(CType(Message, VellaTo.SeverityMessaging.MSG_Delete_Severity), localOnly)
                    ' The four backup messages, get, create, restore and delete, are all
                    ' dispatched with the message only.
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Admin_GetBackups)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Admin_GetBackups))
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Admin_Create_Backup)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Admin_Create_Backup))
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Admin_Restore_Backup)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Admin_Restore_Backup))
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Admin_Delete_Backup)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Admin_Delete_Backup))
                    ' Wallboard configurations and displays each have Save_ and Delete_ types that
                    ' forward localOnly and a plural type called without it.
                    Case GetType(VellaTo.WallboardMessaging.MSG_Save_Wallboard_Configuration)
                        HandleMessage(CType(Message, VellaTo.WallboardMessaging.MSG_Save_Wallboard_Configuration), localOnly)
                    Case GetType(VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Configuration)
                        HandleMessage(CType(Message, VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Configuration), localOnly)
                    Case GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Configurations)
                        HandleMessage(CType(Message, VellaTo.WallboardMessaging.MSG_Wallboard_Configurations))
                    Case GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Displays)
                        HandleMessage(CType(Message, VellaTo.WallboardMessaging.MSG_Wallboard_Displays))
                    Case GetType(VellaTo.WallboardMessaging.MSG_Save_Wallboard_Display)
                        HandleMessage(CType(Message, VellaTo.WallboardMessaging.MSG_Save_Wallboard_Display), localOnly)
                    Case GetType(VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Display)
                        HandleMessage(CType(Message, VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Display), localOnly)
                    ' The Crystal report Save_ and Delete_ types forward localOnly;
                    ' MSG_CrystalReports does not.
                    Case GetType(VellaTo.ReportMessaging.MSG_Save_CrystalReport)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Save_CrystalReport), localOnly)
                    Case GetType(VellaTo.ReportMessaging.MSG_Delete_CrystalReport)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_Delete_CrystalReport), localOnly)
                    Case GetType(VellaTo.ReportMessaging.MSG_CrystalReports)
                        HandleMessage(CType(Message, VellaTo.ReportMessaging.MSG_CrystalReports))
                    ' Start and stop recording also go to GlobalElements.HandleMessage, with the
                    ' message only.
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_StartRecording)
                        GlobalElements.HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_StartRecording))
                    Case GetType(VellaTo.ConversationMessaging.MSG_Conversation_StopRecording)
                        GlobalElements.HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_Conversation_StopRecording))
                    ' The five chat messages, covering manager and supervisor sends and closes
                    ' plus a plain close, are all called without localOnly.
                    Case GetType(VellaTo.ChatMessaging.MSG_SendManagerChatMessage)
                        HandleMessage(CType(Message, VellaTo.ChatMessaging.MSG_SendManagerChatMessage))
                    Case GetType(VellaTo.ChatMessaging.MSG_SendSupervisorChatMessage)
                        HandleMessage(CType(Message, VellaTo.ChatMessaging.MSG_SendSupervisorChatMessage))
                    Case GetType(VellaTo.ChatMessaging.MSG_CloseManagerChat)
                        HandleMessage(CType(Message, VellaTo.ChatMessaging.MSG_CloseManagerChat))
                    Case GetType(VellaTo.ChatMessaging.MSG_CloseSupervisorChat)
                        HandleMessage(CType(Message, VellaTo.ChatMessaging.MSG_CloseSupervisorChat))
                    Case GetType(VellaTo.ChatMessaging.MSG_CloseChat)
                        HandleMessage(CType(Message, VellaTo.ChatMessaging.MSG_CloseChat))
                    ' The request-permission messages for activity and wrapup are dispatched with
                    ' the message only.
                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Request_Activity_Permission)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Request_Activity_Permission))

                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Request_Wrapup_Permission)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Request_Wrapup_Permission))

                    Case GetType(VellaTo.AgentMessaging.MSG_Agent_Logoff_Permission)
                        HandleMessage(CType(Message, VellaTo.AgentMessaging.MSG_Agent_Logoff_Permission))

                    ' MSG_Request_Server_Time, MSG_SkillProfileRelations and MSG_Admin_Unregister
                    ' get the message only.
                    Case GetType(VellaTo.GeneralMessaging.MSG_Request_Server_Time)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Request_Server_Time))
                    Case GetType(VellaTo.AdministratorMessaging.MSG_SkillProfileRelations)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_SkillProfileRelations))
                    Case GetType(VellaTo.AdministratorMessaging.MSG_Admin_Unregister)
                        HandleMessage(CType(Message, VellaTo.AdministratorMessaging.MSG_Admin_Unregister))
                    ' MSG_ServerConfiguration is called without localOnly.
                    ' MSG_Save_ServerConfiguration and MSG_Run_DatabaseMaintenance, just below,
                    ' forward it.
                    Case GetType(VellaTo.GeneralMessaging.MSG_ServerConfiguration)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_ServerConfiguration))
                    Case GetType(VellaTo.GeneralMessaging.MSG_Save_ServerConfiguration)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Save_ServerConfiguration), localOnly)
                    Case GetType(VellaTo.GeneralMessaging.MSG_Run_DatabaseMaintenance)
                        HandleMessage(CType(Message, VellaTo.GeneralMessaging.MSG_Run_DatabaseMaintenance), localOnly)
                    ' The skill cases close the list. MSG_Skills and MSG_SkillQualifications carry
                    ' the message only; MSG_Save_Skill, MSG_Delete_Skill, both Save_ qualification
                    ' forms and MSG_Delete_SkillQualification forward localOnly.
                    Case GetType(VellaTo.SkillMessaging.MSG_Skills)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Skills))
                    Case GetType(VellaTo.SkillMessaging.MSG_Save_Skill)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Save_Skill), localOnly)
                    Case GetType(VellaTo.SkillMessaging.MSG_Delete_Skill)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Delete_Skill), localOnly)
                    Case GetType(VellaTo.SkillMessaging.MSG_SkillQualifications)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_SkillQualifications))
                    Case GetType(VellaTo.SkillMessaging.MSG_Save_SkillQualification)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Save_SkillQualification), localOnly)
                    Case GetType(VellaTo.SkillMessaging.MSG_Save_SkillQualifications)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Save_SkillQualifications), localOnly)
                    Case GetType(VellaTo.SkillMessaging.MSG_Delete_SkillQualification)
                        HandleMessage(CType(Message, VellaTo.SkillMessaging.MSG_Delete_SkillQualification), localOnly)
                    ' A type with no Case is neither sent back nor thrown. This info line is the
                    ' only effect, and control then falls through to Return Nothing.
                    Case Else
                        AdminTrace.Info("Unknown Message ", Message.GetType)
                End Select

            Else
                ' A null message is logged at info level, and this path also returns Nothing.
                AdminTrace.Info("Empty Message")
            End If
        Catch ex As Exception
            ' Any exception raised inside the Try, whether by a handler, a GlobalElements or
            ' GlobalMessageHandlers call or a trace call, is caught here. It is logged as an error
            ' with TraceHead and not rethrown, so the caller still gets Nothing.
            AdminTrace.Error(TraceHead, ex)
        End Try


        ' Every path ends here, so callers cannot use the return value to tell a handled message,
        ' an unknown type, a null message or a caught exception apart; only the trace output
        ' distinguishes them.
        Return Nothing
    End Function

End Class
