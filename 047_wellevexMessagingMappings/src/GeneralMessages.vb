' Builds one table that pairs numeric message codes with the .NET Type of the message class each
' code stands for, covering dispatcher, skill, language, holiday, call, administration, agent,
' general, conversation, ACD, campaign, alarm, severity, boilerplate and spell-checker dictionary
' messages. All of the work happens in the module's Sub New, which fills the public
' GeneralMessageMapping list by calling add once per entry with a code and a GetType result. Codes
' are grouped by subject into numeric bands, such as 1000 for dispatcher, 1100 for skills, 6000
' for agents and 12350 for spell-checker dictionaries. Each band has its own gaps. Entries are
' added in rising code order, and in the listing no code is used twice. Nothing else in the module
' changes the list, so after construction its contents are exactly these pairs.
Imports VellaTo.AgentMessaging
Imports VellaTo.DispatcherMessaging
Imports VellaTo.GeneralMessaging
Imports VellaTo.SkillMessaging
Imports VellaTo.LanguageMessaging
Imports VellaTo.CampaignMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.ACDMessaging
Imports VellaTo.HolidayMessaging
Imports VellaTo.ConversationClassMessaging
Imports VellaTo.VIPMessaging
Imports VellaTo.Synchronisation
Imports VellaTo.AdministratorMessaging
Imports VellaTo.ActivityMessaging
Imports VellaTo.CallMessaging
Imports VellaTo.AlarmMessaging
Imports VellaTo.ReportMessaging
Imports wellevex.EMail.Messages
Imports VellaTo.ChatMessaging
Imports SkillLanguageTargetsClass.Messages
Imports VellaTo.SeverityMessaging
Imports VellaTo.BoilerPlateMessages
Imports wellevex.Tickets.Messages
Imports VellaTo.SpellCheckerDictionaryMessages

''' <summary>
''' As a Module, GeneralMessages has only shared members. There is one GeneralMessageMapping per
''' application domain, it is reached without creating an instance, and every reader sees the
''' entries that Sub New added.
''' </summary>
Public Module GeneralMessages
	''' <summary>
	''' The New List comes from the field initializer, which runs ahead of the Sub New body inside
	''' the module's type initializer. That order is why the first add call finds an existing, empty
	''' list rather than Nothing. The field is Public and not ReadOnly, so code outside the module
	''' can reach both the reference and the list's contents.
	''' </summary>
	Public GeneralMessageMapping As New List(Of MessageMapping)

	''' <summary>
	''' In a Module, Sub New is the shared constructor. The runtime runs it once, before the first
	''' use of any module member, and never again, so every entry here is in place before any reader
	''' sees the list. If one add call throws, the runtime reports a TypeInitializationException on
	''' that access and on every later one. Each call passes two arguments, a code and a Type.
	''' List(Of T)'s own Add takes a single item, so this two-argument add is a separate member that
	''' accepts the pair. GetType only fetches the Type object and creates no message instance.
	''' </summary>
	Sub New()
		' The dispatcher band starts at 1000. Codes 1001, 1003 and 1004 get no entry, so only
		' 1000, 1002 and 1005 through 1009 have a type in this band.
		GeneralMessageMapping.add(1000, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_Server))
		GeneralMessageMapping.add(1002, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_ServerState))
		GeneralMessageMapping.add(1005, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_CurrentActiveServer))
		GeneralMessageMapping.add(1006, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_TraceSettings))
		GeneralMessageMapping.add(1007, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_PBXOffset))
		GeneralMessageMapping.add(1008, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_Get_ServerState))
    ' 1009 closes the dispatcher band. The next entry is 1101, so nothing from 1010 through 1100
    ' is mapped.
    GeneralMessageMapping.add(1009, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_FailoverEnabled))

    ' The skill band runs from 1101 to 1111 with no gaps. Several codes line up with the language
    ' band 100 higher: 1101/1201 are the plain lists, 1105/1205 delete a qualification, 1106/1206
    ' and 1107/1207 save qualifications, and 1111/1211 copy group settings. The offset is not a
    ' rule, since 1104 maps to skill qualifications while 1204 maps to language groups.
    GeneralMessageMapping.add(1101, GetType(VellaTo.SkillMessaging.MSG_Skills))
		GeneralMessageMapping.add(1102, GetType(VellaTo.SkillMessaging.MSG_Delete_Skill))
		GeneralMessageMapping.add(1103, GetType(VellaTo.SkillMessaging.MSG_Save_Skill))
		GeneralMessageMapping.add(1104, GetType(VellaTo.SkillMessaging.MSG_SkillQualifications))
    GeneralMessageMapping.add(1105, GetType(VellaTo.SkillMessaging.MSG_Delete_SkillQualification))
		GeneralMessageMapping.add(1106, GetType(VellaTo.SkillMessaging.MSG_Save_SkillQualifications))
		GeneralMessageMapping.add(1107, GetType(VellaTo.SkillMessaging.MSG_Save_SkillQualification))
    GeneralMessageMapping.add(1108, GetType(VellaTo.SkillMessaging.MSG_All_SkillGroups))
    GeneralMessageMapping.add(1109, GetType(VellaTo.SkillMessaging.MSG_Delete_SkillGroup))
    GeneralMessageMapping.add(1110, GetType(VellaTo.SkillMessaging.MSG_Save_SkillGroup))
    GeneralMessageMapping.add(1111, GetType(VellaTo.SkillMessaging.MSG_Copy_SkillGroupSettings))

    ' The language band runs from 1201 to 1211 with no gaps. It begins at 1201 rather than 1200,
    ' just as the skill band begins at 1101.
    GeneralMessageMapping.add(1201, GetType(VellaTo.LanguageMessaging.MSG_Languages))
		GeneralMessageMapping.add(1202, GetType(VellaTo.LanguageMessaging.MSG_Delete_LanguageGroup))
		GeneralMessageMapping.add(1203, GetType(VellaTo.LanguageMessaging.MSG_Save_LanguageGroup))
		GeneralMessageMapping.add(1204, GetType(VellaTo.LanguageMessaging.MSG_LanguageGroups))
		GeneralMessageMapping.add(1205, GetType(VellaTo.LanguageMessaging.MSG_Delete_LanguageQualification))
		GeneralMessageMapping.add(1206, GetType(VellaTo.LanguageMessaging.MSG_Save_LanguageQualifications))
		GeneralMessageMapping.add(1207, GetType(VellaTo.LanguageMessaging.MSG_Save_LanguageQualification))
    GeneralMessageMapping.add(1208, GetType(VellaTo.LanguageMessaging.MSG_LanguageQualifications))
    GeneralMessageMapping.add(1209, GetType(VellaTo.LanguageMessaging.MSG_Delete_Language))
    GeneralMessageMapping.add(1210, GetType(VellaTo.LanguageMessaging.MSG_Save_Language))
    GeneralMessageMapping.add(1211, GetType(VellaTo.LanguageMessaging.MSG_Copy_LanguageGroupSettings))

    ' The holiday band uses 1300 through 1303 and starts at the round hundred. 1303 maps to a
    ' dictionary-style type next to the single holiday at 1302.
    GeneralMessageMapping.add(1300, GetType(VellaTo.HolidayMessaging.MSG_Delete_Holiday))
    GeneralMessageMapping.add(1301, GetType(VellaTo.HolidayMessaging.MSG_Save_Holiday))
    GeneralMessageMapping.add(1302, GetType(VellaTo.HolidayMessaging.MSG_Holiday))
    GeneralMessageMapping.add(1303, GetType(VellaTo.HolidayMessaging.MSG_Holiday_Dict))

    ' The conversation-class band runs from 1400 to 1408 with no gaps. Save and delete of the
    ' skill conversation-class filter sit at the two ends, 1400 and 1408, with the plain class and
    ' filter types between them. Codes here do not follow a fixed delete, save, list pattern.
    GeneralMessageMapping.add(1400, GetType(VellaTo.ConversationClassMessaging.MSG_Save_SkillConversationClassFilter))
    GeneralMessageMapping.add(1401, GetType(VellaTo.ConversationClassMessaging.MSG_SkillConversationClassFilters))
    GeneralMessageMapping.add(1402, GetType(VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClass))
    GeneralMessageMapping.add(1403, GetType(VellaTo.ConversationClassMessaging.MSG_Save_ConversationClass))
    GeneralMessageMapping.add(1404, GetType(VellaTo.ConversationClassMessaging.MSG_ConversationClasses))
    GeneralMessageMapping.add(1405, GetType(VellaTo.ConversationClassMessaging.MSG_Delete_ConversationClassFilter))
    GeneralMessageMapping.add(1406, GetType(VellaTo.ConversationClassMessaging.MSG_Save_ConversationClassFilter))
    GeneralMessageMapping.add(1407, GetType(VellaTo.ConversationClassMessaging.MSG_ConversationClassFilters))
    GeneralMessageMapping.add(1408, GetType(VellaTo.ConversationClassMessaging.MSG_Delete_SkillConversationClassFilter))

    ' The VIP band runs from 1500 to 1508 with no gaps. Like the conversation-class band, it mixes
    ' skill-level, class-level and filter types in one run.
    GeneralMessageMapping.add(1500, GetType(VellaTo.VIPMessaging.MSG_Delete_SkillVIP))
    GeneralMessageMapping.add(1501, GetType(VellaTo.VIPMessaging.MSG_Save_SkillVIP))
    GeneralMessageMapping.add(1502, GetType(VellaTo.VIPMessaging.MSG_SkillVIPClassFilters))
    GeneralMessageMapping.add(1503, GetType(VellaTo.VIPMessaging.MSG_Delete_VIPClass))
    GeneralMessageMapping.add(1504, GetType(VellaTo.VIPMessaging.MSG_Save_VIPClass))
    GeneralMessageMapping.add(1505, GetType(VellaTo.VIPMessaging.MSG_VIPClasses))
    GeneralMessageMapping.add(1506, GetType(VellaTo.VIPMessaging.MSG_Delete_VIP))
    GeneralMessageMapping.add(1507, GetType(VellaTo.VIPMessaging.MSG_Save_VIP))
		GeneralMessageMapping.add(1508, GetType(VellaTo.VIPMessaging.MSG_VIPClassFilters))

    ' Activities take 1600 to 1602: save, delete, then the full list.
    GeneralMessageMapping.add(1600, GetType(VellaTo.ActivityMessaging.MSG_Save_Activity))
		GeneralMessageMapping.add(1601, GetType(VellaTo.ActivityMessaging.MSG_Delete_Activity))
    GeneralMessageMapping.add(1602, GetType(VellaTo.ActivityMessaging.MSG_All_Activities))

    ' 1700 Chat
    GeneralMessageMapping.add(1700, GetType(VellaTo.ChatMessaging.MSG_CloseChat))
    ' Chat codes run from 1700 to 1706 without gaps. Close messages sit at 1700, 1705 and 1706,
    ' and send messages at 1701, 1703 and 1704.
    GeneralMessageMapping.add(1701, GetType(VellaTo.ChatMessaging.MSG_SendChatMessage))
    ' This type's name carries the _OBSOLETE suffix, yet the entry still occupies 1702. Removing
    ' it would leave 1702 without a type here while 1701 and 1703 keep theirs.
    GeneralMessageMapping.add(1702, GetType(VellaTo.ChatMessaging.MSG_GetManagers_OBSOLETE))
    GeneralMessageMapping.add(1703, GetType(VellaTo.ChatMessaging.MSG_SendSupervisorChatMessage))
    GeneralMessageMapping.add(1704, GetType(VellaTo.ChatMessaging.MSG_SendManagerChatMessage))
    GeneralMessageMapping.add(1705, GetType(VellaTo.ChatMessaging.MSG_CloseSupervisorChat))
    GeneralMessageMapping.add(1706, GetType(VellaTo.ChatMessaging.MSG_CloseManagerChat))

    ' 1800 Reports
    GeneralMessageMapping.add(1800, GetType(VellaTo.ReportMessaging.MSG_Delete_CrystalReport))
    GeneralMessageMapping.add(1801, GetType(VellaTo.ReportMessaging.MSG_Save_CrystalReport))
    GeneralMessageMapping.add(1802, GetType(VellaTo.ReportMessaging.MSG_CrystalReports))
    GeneralMessageMapping.add(1803, GetType(VellaTo.ReportMessaging.MSG_Save_ReportDesign))
    GeneralMessageMapping.add(1804, GetType(VellaTo.ReportMessaging.MSG_Delete_ReportDesign))
    ' From 1803 to 1810 the report and report-design types come in pairs: save 1805/1803, delete
    ' 1806/1804, single 1808/1807 and list 1810/1809.
    GeneralMessageMapping.add(1805, GetType(VellaTo.ReportMessaging.MSG_Save_Report))
    GeneralMessageMapping.add(1806, GetType(VellaTo.ReportMessaging.MSG_Delete_Report))
    GeneralMessageMapping.add(1807, GetType(VellaTo.ReportMessaging.MSG_ReportDesign))
    GeneralMessageMapping.add(1808, GetType(VellaTo.ReportMessaging.MSG_Report))
    GeneralMessageMapping.add(1809, GetType(VellaTo.ReportMessaging.MSG_ReportDesigns))
    GeneralMessageMapping.add(1810, GetType(VellaTo.ReportMessaging.MSG_Reports))

    ' 2000 Synchronisationsnachrichten
    GeneralMessageMapping.add(2000, GetType(VellaTo.Synchronisation.MSG_Sync_Agent_Message))
		' The synchronisation band runs from 2000 to 2021. 2002 is the only code in that run with
		' no entry.
		GeneralMessageMapping.add(2001, GetType(VellaTo.Synchronisation.MSG_Sync_Admin_Message))
		' The run jumps from 2001 to 2003 here, skipping 2002.
		GeneralMessageMapping.add(2003, GetType(VellaTo.Synchronisation.MSG_Clear_Config))
		GeneralMessageMapping.add(2004, GetType(VellaTo.Synchronisation.MSG_Clear_Tracking))
		' Numeric order here does not follow start and complete order. Config_Start is 2008 and
		' Config_Complete is 2005, and Tracking_Start is 2009 while Tracking_Complete is 2006.
		GeneralMessageMapping.add(2005, GetType(VellaTo.Synchronisation.MSG_Sync_Config_Complete))
		GeneralMessageMapping.add(2006, GetType(VellaTo.Synchronisation.MSG_Sync_Tracking_Complete))
		GeneralMessageMapping.add(2007, GetType(VellaTo.Synchronisation.MSG_Sync_SQLStatement))
		GeneralMessageMapping.add(2008, GetType(VellaTo.Synchronisation.MSG_Sync_Config_Start))
		GeneralMessageMapping.add(2009, GetType(VellaTo.Synchronisation.MSG_Sync_Tracking_Start))
		GeneralMessageMapping.add(2010, GetType(VellaTo.Synchronisation.MSG_Request_Config))
		GeneralMessageMapping.add(2011, GetType(VellaTo.Synchronisation.MSG_Sync_Tracking_Count))
		GeneralMessageMapping.add(2012, GetType(VellaTo.Synchronisation.MSG_Sync_Tracking_Proceed))
		GeneralMessageMapping.add(2013, GetType(VellaTo.Synchronisation.MSG_Config_Cleared))
		' 2014 maps to an acknowledgement type for the admin sync message at 2001. The two are
		' separate entries with unrelated codes.
		GeneralMessageMapping.add(2014, GetType(VellaTo.Synchronisation.MSG_Sync_Admin_MessageACK))
    ' 2015 through 2020 map the realtime statistics sync types. 2015 is a different type from the
    ' realtime statistics entry at 8015, which comes from the general namespace.
    GeneralMessageMapping.add(2015, GetType(VellaTo.Synchronisation.MSG_Sync_RealtimeStatistics))
    GeneralMessageMapping.add(2016, GetType(VellaTo.Synchronisation.MSG_Sync_RealtimeConversationStatisticsData))
    GeneralMessageMapping.add(2017, GetType(VellaTo.Synchronisation.MSG_Sync_RealtimeConversationStateStatisticsData))
    GeneralMessageMapping.add(2018, GetType(VellaTo.Synchronisation.MSG_Sync_RealtimeAgentConversationStatisticsData))
    GeneralMessageMapping.add(2019, GetType(VellaTo.Synchronisation.MSG_Sync_RealtimeAgentActivityStatisticsData))
    GeneralMessageMapping.add(2020, GetType(VellaTo.Synchronisation.MSG_Sync_RealtimeAgentWrapupStatisticsData))
		' 2021 is the last synchronisation code. The next band starts at 3014.
		GeneralMessageMapping.add(2021, GetType(VellaTo.Synchronisation.MSG_PeerSystemIdentifier))

		' 3000 proxy Nachrichten
		GeneralMessageMapping.add(3014, GetType(VellaTo.CallMessaging.MSG_InboundCall_TransferState))
		' The call band starts at 3014, so 3000 through 3013 have no entry, and 3015 is skipped
		' before this 3016.
		GeneralMessageMapping.add(3016, GetType(VellaTo.CallMessaging.MSG_InboundConversation_SignalingTime))
		GeneralMessageMapping.add(3017, GetType(VellaTo.CallMessaging.MSG_Conversation_Position))
		GeneralMessageMapping.add(3018, GetType(VellaTo.CallMessaging.MSG_InboundCall_Agent))
    GeneralMessageMapping.add(3019, GetType(VellaTo.CallMessaging.MSG_InboundCall_IsRegistered))
    GeneralMessageMapping.add(3020, GetType(VellaTo.CallMessaging.MSG_InboundCall_AVGWaitTime))
    GeneralMessageMapping.add(3021, GetType(VellaTo.CallMessaging.MSG_InboundCall_AVGTalkTime))
    GeneralMessageMapping.add(3022, GetType(VellaTo.CallMessaging.MSG_InboundCall_HolidayClosedOverrule))
    GeneralMessageMapping.add(3023, GetType(VellaTo.CallMessaging.MSG_InboundCall_ManualOpenOverrule))
    GeneralMessageMapping.add(3024, GetType(VellaTo.CallMessaging.MSG_InboundCall_CalendarOpenOverrule))
    GeneralMessageMapping.add(3025, GetType(VellaTo.CallMessaging.MSG_InboundCall_WrapupTimeOverrule))
    GeneralMessageMapping.add(3026, GetType(VellaTo.CallMessaging.MSG_InboundCall_MaxWaitTimeOverrule))
    GeneralMessageMapping.add(3027, GetType(VellaTo.CallMessaging.MSG_InboundCall_QueueCall))
    GeneralMessageMapping.add(3028, GetType(VellaTo.CallMessaging.MSG_InboundCall_AddSkill))
    GeneralMessageMapping.add(3029, GetType(VellaTo.CallMessaging.MSG_InboundCall_PhoneClass))
    GeneralMessageMapping.add(3030, GetType(VellaTo.CallMessaging.MSG_InboundCall_VIPClass))
    GeneralMessageMapping.add(3031, GetType(VellaTo.CallMessaging.MSG_InboundCall_Language))
    GeneralMessageMapping.add(3032, GetType(VellaTo.CallMessaging.MSG_InboundCall_Recording_Permission))
		' 3033 has no entry, so the run goes 3032 then 3034. This call-namespace register type is
		' different from the conversation-namespace Register2 at 9008, and each has its own code.
		GeneralMessageMapping.add(3034, GetType(VellaTo.CallMessaging.MSG_Conversation_Register))
    GeneralMessageMapping.add(3035, GetType(VellaTo.CallMessaging.MSG_InboundCall_QueueVirtually))
    GeneralMessageMapping.add(3036, GetType(VellaTo.CallMessaging.MSG_Conversation_ConversationType))
    GeneralMessageMapping.add(3037, GetType(VellaTo.CallMessaging.MSG_Conversation_PBX))
    GeneralMessageMapping.add(3038, GetType(VellaTo.CallMessaging.MSG_InboundCall_HolidayAudioFile))
    GeneralMessageMapping.add(3039, GetType(VellaTo.CallMessaging.MSG_Conversation_ForceFeed))

    ' 5000 Administration
		GeneralMessageMapping.add(5064, GetType(VellaTo.AdministratorMessaging.MSG_Delete_Profile))
		' The administration band starts at 5064 and skips 5069, 5071 to 5101 and 5103 to 5106.
		' The profile entries 5064 to 5070 are therefore a separate cluster from the run that
		' starts at 5102.
		GeneralMessageMapping.add(5065, GetType(VellaTo.AdministratorMessaging.MSG_Save_Profile))
		GeneralMessageMapping.add(5066, GetType(VellaTo.AdministratorMessaging.MSG_All_AdministratorProfiles))
		GeneralMessageMapping.add(5067, GetType(VellaTo.AdministratorMessaging.MSG_SkillProfileRelations))
		GeneralMessageMapping.add(5068, GetType(VellaTo.AdministratorMessaging.MSG_AdministratorProfileRelations2))
		GeneralMessageMapping.add(5070, GetType(VellaTo.AdministratorMessaging.MSG_Administrator_SkillProfileRelations))
		' After the 5070 entry the codes jump straight to 5102. The next gap, 5103 to 5106, comes
		' before the admin list at 5107.
		GeneralMessageMapping.add(5102, GetType(VellaTo.AdministratorMessaging.MSG_Admin_GeneralInfo))
		GeneralMessageMapping.add(5107, GetType(VellaTo.AdministratorMessaging.MSG_Admins))
		GeneralMessageMapping.add(5108, GetType(VellaTo.AdministratorMessaging.MSG_Save_Admin))
		GeneralMessageMapping.add(5109, GetType(VellaTo.AdministratorMessaging.MSG_Delete_Admin))
		GeneralMessageMapping.add(5110, GetType(VellaTo.AdministratorMessaging.MSG_Admin_Configuration))
    GeneralMessageMapping.add(5111, GetType(VellaTo.AdministratorMessaging.MSG_Admin_Unregister))
    GeneralMessageMapping.add(5112, GetType(VellaTo.AdministratorMessaging.MSG_Admin_Register))
    GeneralMessageMapping.add(5113, GetType(VellaTo.AdministratorMessaging.MSG_Admin_Create_Backup))
    GeneralMessageMapping.add(5114, GetType(VellaTo.AdministratorMessaging.MSG_Admin_GetBackups))
    GeneralMessageMapping.add(5115, GetType(VellaTo.AdministratorMessaging.MSG_Admin_Restore_Backup))
    GeneralMessageMapping.add(5116, GetType(VellaTo.AdministratorMessaging.MSG_Admin_Delete_Backup))
		GeneralMessageMapping.add(5117, GetType(VellaTo.AdministratorMessaging.MSG_Admin_PowerDialerState))
    GeneralMessageMapping.add(5118, GetType(VellaTo.AdministratorMessaging.MSG_Admin_TraceSettings))
    GeneralMessageMapping.add(5119, GetType(VellaTo.AdministratorMessaging.MSG_Admin_Error))
    GeneralMessageMapping.add(5120, GetType(VellaTo.AdministratorMessaging.MSG_LicensingProxy))
		' The mail-server checks come in pairs two codes apart: settings 5121 with result 5123,
		' and settings 5122 with result 5124.
		GeneralMessageMapping.add(5121, GetType(VellaTo.AdministratorMessaging.MSG_Check_SMTP_Settings))
		GeneralMessageMapping.add(5122, GetType(VellaTo.AdministratorMessaging.MSG_Check_POP_Settings))
		GeneralMessageMapping.add(5123, GetType(VellaTo.AdministratorMessaging.MSG_Check_SMTP_Result))
		GeneralMessageMapping.add(5124, GetType(VellaTo.AdministratorMessaging.MSG_Check_POP_Result))
    GeneralMessageMapping.add(5125, GetType(VellaTo.AdministratorMessaging.MSG_Admin_SetUpdatingFlag))

    ' 5126-5129 continue the administration numbering, but their types live in
    ' VellaTo.GDPRMessages. That namespace has no Imports line; the fully qualified name is
    ' what binds these entries.
    GeneralMessageMapping.add(5126, GetType(VellaTo.GDPRMessages.MSG_AnonymizePersonalData))
    ' Each personal-data request is followed by its result type one code higher: anonymize 5126
    ' and 5127, delete 5128 and 5129.
    GeneralMessageMapping.add(5127, GetType(VellaTo.GDPRMessages.MSG_AnonymizePersonalData_Result))
    GeneralMessageMapping.add(5128, GetType(VellaTo.GDPRMessages.MSG_DeletePersonalData))
    GeneralMessageMapping.add(5129, GetType(VellaTo.GDPRMessages.MSG_DeletePersonalData_Result))

		' 6000 Agent Nachrichten
    GeneralMessageMapping.add(6000, GetType(VellaTo.AgentMessaging.MSG_Agent_StartCallRecording))
    ' The agent band spans 6000 to 6108 with several holes: 6004 to 6008, 6014 to 6019, 6029 to
    ' 6033, 6036, 6047, 6068, 6071, 6085 and 6086. Start of call recording is at 6000, the first
    ' agent code, and its stop type is at 6108, the last.
    GeneralMessageMapping.add(6001, GetType(VellaTo.AgentMessaging.MSG_Agent_ExtendConversationTime))
		GeneralMessageMapping.add(6002, GetType(VellaTo.AgentMessaging.MSG_Agent_MaxHandlingTime))
    GeneralMessageMapping.add(6003, GetType(VellaTo.AgentMessaging.MSG_Agent_WarnHandlingTime))
		' 6004 through 6008 are skipped, so after 6003 the band continues at 6009.
		GeneralMessageMapping.add(6009, GetType(VellaTo.AgentMessaging.MSG_Agent_HookOnLine))
		GeneralMessageMapping.add(6010, GetType(VellaTo.AgentMessaging.MSG_Agent_HookOnConversation))
    GeneralMessageMapping.add(6011, GetType(VellaTo.AgentMessaging.MSG_Agent_EffectiveSkills))
    GeneralMessageMapping.add(6012, GetType(VellaTo.AgentMessaging.MSG_Agent_EffectiveLanguages))
    GeneralMessageMapping.add(6013, GetType(VellaTo.AgentMessaging.MSG_Agent_Config_Changed))
    ' 6014 through 6019 have no entry. The run resumes at 6020 after the config-changed entry at
    ' 6013.
    GeneralMessageMapping.add(6020, GetType(VellaTo.AgentMessaging.MSG_Agent_Conversation))
    GeneralMessageMapping.add(6021, GetType(VellaTo.AgentMessaging.MSG_Agent_LanguageQualifications))
    GeneralMessageMapping.add(6022, GetType(VellaTo.AgentMessaging.MSG_Agent_SkillQualifications))
    GeneralMessageMapping.add(6023, GetType(VellaTo.AgentMessaging.MSG_Agent_Activities))
    GeneralMessageMapping.add(6024, GetType(VellaTo.AgentMessaging.MSG_Agent_Activity_Permission))
    GeneralMessageMapping.add(6025, GetType(VellaTo.AgentMessaging.MSG_Agent_Wrapup_Permission))
    GeneralMessageMapping.add(6026, GetType(VellaTo.AgentMessaging.MSG_Agent_ClassifyConversation))
    GeneralMessageMapping.add(6027, GetType(VellaTo.AgentMessaging.MSG_LoggedinAgents))
    GeneralMessageMapping.add(6028, GetType(VellaTo.AgentMessaging.MSG_Agent_Logoff_Permission))
    ' 6029 through 6033 have no entry before 6034.
    GeneralMessageMapping.add(6034, GetType(VellaTo.AgentMessaging.MSG_AgentWithExtension_IsInSkillLanguage))
    GeneralMessageMapping.add(6035, GetType(VellaTo.AgentMessaging.MSG_AgentWithExtension_IsAvailable))
    ' 6036 is skipped between 6035 and 6037.
    GeneralMessageMapping.add(6037, GetType(VellaTo.AgentMessaging.MSG_Request_Agent))
    GeneralMessageMapping.add(6038, GetType(VellaTo.AgentMessaging.MSG_Agent))
    GeneralMessageMapping.add(6039, GetType(VellaTo.AgentMessaging.MSG_Agent_Logoff))
    GeneralMessageMapping.add(6040, GetType(VellaTo.AgentMessaging.MSG_Agent_Logon))
    ' Line state appears twice under different codes and types: the _OBSOLETE one at 6041 and the
    ' plain one at 6066. Each type has exactly one code.
    GeneralMessageMapping.add(6041, GetType(VellaTo.AgentMessaging.MSG_Agent_LineState_OBSOLETE))
    GeneralMessageMapping.add(6042, GetType(VellaTo.AgentMessaging.MSG_Agent_Activity))
    GeneralMessageMapping.add(6043, GetType(VellaTo.AgentMessaging.MSG_Agent_WrapupDuration))
    GeneralMessageMapping.add(6044, GetType(VellaTo.AgentMessaging.MSG_Agent_TerminateDynamicWrapup))
    GeneralMessageMapping.add(6045, GetType(VellaTo.AgentMessaging.MSG_Agent_Wrapup))
    GeneralMessageMapping.add(6046, GetType(VellaTo.AgentMessaging.MSG_Agent_LastState))
    ' 6047 has no entry, so the run goes 6046 then 6048.
    GeneralMessageMapping.add(6048, GetType(VellaTo.AgentMessaging.MSG_Agent_Skill_Change_Allowed))
    GeneralMessageMapping.add(6049, GetType(VellaTo.AgentMessaging.MSG_Agent_Language_Change_Allowed))
    GeneralMessageMapping.add(6050, GetType(VellaTo.AgentMessaging.MSG_Agent_RejectedConversations))
    GeneralMessageMapping.add(6051, GetType(VellaTo.AgentMessaging.MSG_Agent_Request_Activity_Permission))
    GeneralMessageMapping.add(6052, GetType(VellaTo.AgentMessaging.MSG_Save_UserProfileGroup))
    GeneralMessageMapping.add(6053, GetType(VellaTo.AgentMessaging.MSG_AgentProfileGroups))
		GeneralMessageMapping.add(6054, GetType(VellaTo.AgentMessaging.MSG_AgentProfileGroup))
		GeneralMessageMapping.add(6055, GetType(VellaTo.AgentMessaging.MSG_Delete_AgentProfileGroup))
    GeneralMessageMapping.add(6056, GetType(VellaTo.AgentMessaging.MSG_Delete_Agent))
		GeneralMessageMapping.add(6057, GetType(VellaTo.AgentMessaging.MSG_Delete_AgentDict))
		GeneralMessageMapping.add(6058, GetType(VellaTo.AgentMessaging.MSG_Save_Agent))
		GeneralMessageMapping.add(6059, GetType(VellaTo.AgentMessaging.MSG_Save_AgentDict))
		GeneralMessageMapping.add(6060, GetType(VellaTo.AgentMessaging.MSG_Agents))
		GeneralMessageMapping.add(6061, GetType(VellaTo.AgentMessaging.MSG_Agent_TryCreateManualConversation))
		GeneralMessageMapping.add(6062, GetType(VellaTo.AgentMessaging.MSG_Agent_UpdateOffset))
		' Channel state is split the same way as line state: the _OBSOLETE type at 6063 and the
		' plain Channelstate type at 6080.
		GeneralMessageMapping.add(6063, GetType(VellaTo.AgentMessaging.MSG_Agent_Channelstate_OBSOLETE))
		GeneralMessageMapping.add(6064, GetType(VellaTo.AgentMessaging.MSG_Agent_RejectConversation))
		GeneralMessageMapping.add(6065, GetType(VellaTo.AgentMessaging.MSG_Agent_LogonPBX_Changed))
		GeneralMessageMapping.add(6066, GetType(VellaTo.AgentMessaging.MSG_Agent_LineState))
		GeneralMessageMapping.add(6067, GetType(VellaTo.AgentMessaging.MSG_Agent_Request_Wrapup_Permission))
		' 6068 is skipped before 6069, and 6071 is skipped before the 6072 entry.
		GeneralMessageMapping.add(6069, GetType(VellaTo.AgentMessaging.MSG_Agent_TraceSettings))
		GeneralMessageMapping.add(6070, GetType(VellaTo.AgentMessaging.MSG_Agent_GreetingFiles))
		GeneralMessageMapping.add(6072, GetType(VellaTo.AgentMessaging.MSG_Agent_ControlLayouts))
		GeneralMessageMapping.add(6073, GetType(VellaTo.AgentMessaging.MSG_Agent_QueueContactPrivate_OBSOLETE))
		GeneralMessageMapping.add(6074, GetType(VellaTo.AgentMessaging.MSG_Agent_ACDStates_OBSOLETE))
		GeneralMessageMapping.add(6075, GetType(VellaTo.AgentMessaging.MSG_Agent_ACDState_OBSOLETE))
		' 6076 and 6078 take their types from SkillLanguageTargetsClass.Messages although they sit
		' in the agent band. The 6077 entry between them still comes from the agent namespace, so
		' the namespace cannot be read from the code's position.
		GeneralMessageMapping.add(6076, GetType(SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargets))
		GeneralMessageMapping.add(6077, GetType(VellaTo.AgentMessaging.MSG_Agent_QueueContactToSkillLanguage_OBSOLETE))
    GeneralMessageMapping.add(6078, GetType(SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargetUpdate))
    GeneralMessageMapping.add(6079, GetType(VellaTo.AgentMessaging.MSG_Agent_MaxMailFaxSize))
    GeneralMessageMapping.add(6080, GetType(VellaTo.AgentMessaging.MSG_Agent_Channelstate))
    GeneralMessageMapping.add(6081, GetType(VellaTo.AgentMessaging.MSG_Agent_QueueConversationPrivate))
    GeneralMessageMapping.add(6082, GetType(VellaTo.AgentMessaging.MSG_Agent_TransferConversationToSkillLanguage))
    GeneralMessageMapping.add(6083, GetType(VellaTo.AgentMessaging.MSG_Agent_AddChannel))
    GeneralMessageMapping.add(6084, GetType(VellaTo.AgentMessaging.MSG_Agent_MissedConversations))
    ' 6085 and 6086 have no entry, so the run goes 6084 then 6087.
    GeneralMessageMapping.add(6087, GetType(VellaTo.AgentMessaging.MSG_Agent_RegisterCompleted))
    GeneralMessageMapping.add(6088, GetType(VellaTo.AgentMessaging.MSG_Agent_Script))
    GeneralMessageMapping.add(6089, GetType(VellaTo.AgentMessaging.MSG_Agent_MicrophoneState))
    GeneralMessageMapping.add(6090, GetType(VellaTo.AgentMessaging.MSG_Agent_CTIState))
    GeneralMessageMapping.add(6091, GetType(VellaTo.AgentMessaging.MSG_Agent_PBXLoginMode))
    GeneralMessageMapping.add(6092, GetType(VellaTo.AgentMessaging.MSG_Agent_Request_Logoff_Permission))
    GeneralMessageMapping.add(6093, GetType(VellaTo.AgentMessaging.MSG_Agent_Request_GreetingFiles))
    GeneralMessageMapping.add(6094, GetType(VellaTo.AgentMessaging.MSG_Agent_AssignConversationToLine))
    GeneralMessageMapping.add(6095, GetType(VellaTo.AgentMessaging.MSG_Agent_UnavailableForPhoneCallDuration))
    ' The suffix here is written _Obsolete in mixed case, unlike the _OBSOLETE names elsewhere.
    ' The entry still occupies 6096 like any other.
    GeneralMessageMapping.add(6096, GetType(VellaTo.AgentMessaging.MSG_Agent_SaveAudioVideoRecording_Obsolete))
    GeneralMessageMapping.add(6097, GetType(VellaTo.AgentMessaging.MSG_Agent_Set_IsEMailSupervised))
    GeneralMessageMapping.add(6098, GetType(VellaTo.AgentMessaging.MSG_Agent_Chat_Intrusion))
    GeneralMessageMapping.add(6099, GetType(VellaTo.AgentMessaging.MSG_Agent_Chat_Intrusion_End))
    GeneralMessageMapping.add(6100, GetType(VellaTo.AgentMessaging.MSG_Copy_AgentLayout))
    GeneralMessageMapping.add(6101, GetType(VellaTo.AgentMessaging.MSG_Copy_AgentConfiguration))
    GeneralMessageMapping.add(6102, GetType(VellaTo.AgentMessaging.MSG_Agent_OutgoingNumberSuppressState))
    GeneralMessageMapping.add(6103, GetType(VellaTo.AgentMessaging.MSG_Copy_UserProfileGroupSettings))
    GeneralMessageMapping.add(6104, GetType(VellaTo.AgentMessaging.MSG_Agent_Invoke_ClassifierSelection))
    GeneralMessageMapping.add(6105, GetType(VellaTo.AgentMessaging.MSG_Agent_CreateManualConversationResult))
    GeneralMessageMapping.add(6106, GetType(VellaTo.AgentMessaging.MSG_Save_Agent_ControlLayouts))
    GeneralMessageMapping.add(6107, GetType(VellaTo.AgentMessaging.MSG_Agent_Idle))
    GeneralMessageMapping.add(6108, GetType(VellaTo.AgentMessaging.MSG_Agent_StopCallRecording))

    ' 8000 Allgemeine Nachrichten
    GeneralMessageMapping.add(8000, GetType(VellaTo.GeneralMessaging.MSG_Request_Server_Time))
		' The general band runs from 8000 to 8019 with no gaps. Request and answer types take
		' neighbouring codes: 8000 with 8001 for server time, and 8002 with 8003 for server data.
		GeneralMessageMapping.add(8001, GetType(VellaTo.GeneralMessaging.MSG_ServerTime))
		GeneralMessageMapping.add(8002, GetType(VellaTo.GeneralMessaging.MSG_Request_Server_Data))
		GeneralMessageMapping.add(8003, GetType(VellaTo.GeneralMessaging.MSG_Server_Data))
		GeneralMessageMapping.add(8004, GetType(VellaTo.GeneralMessaging.MSG_Save_ServerConfiguration))
		GeneralMessageMapping.add(8005, GetType(VellaTo.GeneralMessaging.MSG_ServerConfiguration))
		GeneralMessageMapping.add(8006, GetType(VellaTo.GeneralMessaging.MSG_Synchronize_Servers))
    GeneralMessageMapping.add(8007, GetType(VellaTo.GeneralMessaging.MSG_Run_DatabaseMaintenance))
    GeneralMessageMapping.add(8008, GetType(VellaTo.GeneralMessaging.MSG_Agent_LicenseAvailability))
    GeneralMessageMapping.add(8009, GetType(VellaTo.GeneralMessaging.MSG_LicenseAvailability))
    ' Database cleaning follows the same neighbour pattern, with the request at 8010 and its
    ' result at 8011.
    GeneralMessageMapping.add(8010, GetType(VellaTo.GeneralMessaging.MSG_Clean_Database))
    GeneralMessageMapping.add(8011, GetType(VellaTo.GeneralMessaging.MSG_Clean_DatabaseResult))
    GeneralMessageMapping.add(8012, GetType(VellaTo.GeneralMessaging.MSG_PopupMessage))
    GeneralMessageMapping.add(8013, GetType(VellaTo.GeneralMessaging.MSG_Server_RejectOutboundCallOnPreviewTimeout))
    GeneralMessageMapping.add(8014, GetType(VellaTo.GeneralMessaging.MSG_RealtimeStatistics_Fill))
    GeneralMessageMapping.add(8015, GetType(VellaTo.GeneralMessaging.MSG_RealtimeStatistics))
    GeneralMessageMapping.add(8016, GetType(VellaTo.GeneralMessaging.MSG_Server_SystemConfigAndState))
    ' Routing groups take three neighbouring codes: save 8017, get 8018 and delete 8019.
    GeneralMessageMapping.add(8017, GetType(VellaTo.GeneralMessaging.MSG_Save_RoutingGroup))
    GeneralMessageMapping.add(8018, GetType(VellaTo.GeneralMessaging.MSG_Get_RoutingGroups))
    GeneralMessageMapping.add(8019, GetType(VellaTo.GeneralMessaging.MSG_Delete_RoutingGroup))

    ' 9000 Conversation Nachrichten (z.B. (API) Push-Calls
    GeneralMessageMapping.add(9000, GetType(VellaTo.ConversationMessaging.MSG_Conversation_ConversationClass))
    ' The conversation band runs from 9000 to 9062. 9006, 9017, 9025 and 9034 are its only codes
    ' without an entry.
    GeneralMessageMapping.add(9001, GetType(VellaTo.ConversationMessaging.MSG_Conversation_VIPClass))
    GeneralMessageMapping.add(9002, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Sender))
    GeneralMessageMapping.add(9003, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Recipient))
    GeneralMessageMapping.add(9004, GetType(VellaTo.ConversationMessaging.MSG_Conversation_ConversationAttachedData))
    GeneralMessageMapping.add(9005, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Language))
    ' 9006 is skipped, so 9005 is followed by 9007.
    GeneralMessageMapping.add(9007, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Unregister))
    GeneralMessageMapping.add(9008, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Register2))
    GeneralMessageMapping.add(9009, GetType(VellaTo.ConversationMessaging.MSG_Conversation_PickedBy))
    GeneralMessageMapping.add(9010, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Agent))
    GeneralMessageMapping.add(9011, GetType(VellaTo.ConversationMessaging.MSG_Change_ConversationID))
    GeneralMessageMapping.add(9012, GetType(VellaTo.ConversationMessaging.MSG_Conversation_State))
    GeneralMessageMapping.add(9013, GetType(VellaTo.ConversationMessaging.MSG_Conversation_QueueTime))
    GeneralMessageMapping.add(9014, GetType(VellaTo.ConversationMessaging.MSG_Conversation_QuickPick))
    GeneralMessageMapping.add(9015, GetType(VellaTo.ConversationMessaging.MSG_Conversation_StartRecording))
    GeneralMessageMapping.add(9016, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Terminate))
    ' 9017 has no entry, so after 9016 the run continues at 9018.
    GeneralMessageMapping.add(9018, GetType(VellaTo.ConversationMessaging.MSG_Conversations))
    GeneralMessageMapping.add(9019, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Skill))
    GeneralMessageMapping.add(9020, GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToAgent))
    GeneralMessageMapping.add(9021, GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToQueue))
    GeneralMessageMapping.add(9022, GetType(VellaTo.ConversationMessaging.MSG_Conversation_MoveToPosition))
    GeneralMessageMapping.add(9023, GetType(VellaTo.ConversationMessaging.MSG_Conversation_StartTime))
    ' 9024, 9048 and 9050-9052 take their types from wellevex.EMail.Messages. 9027, 9043 and 9058
    ' take theirs from wellevex.Tickets.Messages. The conversation range holds all of them because
    ' placement follows the code. 9025 has no entry.
    GeneralMessageMapping.add(9024, GetType(wellevex.EMail.Messages.MSG_EMail_Send_MimeMessage))
    ' The dispatch family is spread across the band: agent 9020, queue 9021, language 9026 and
    ' arbitrary target 9028.
    GeneralMessageMapping.add(9026, GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToLanguage))
    GeneralMessageMapping.add(9027, GetType(wellevex.Tickets.Messages.MSG_EMail_MimeMessage))
    GeneralMessageMapping.add(9028, GetType(VellaTo.ConversationMessaging.MSG_Conversation_DispatchToArbitraryTarget))
    GeneralMessageMapping.add(9029, GetType(VellaTo.ConversationMessaging.MSG_Conversation_DefaultTemplate))
    GeneralMessageMapping.add(9030, GetType(VellaTo.ConversationMessaging.MSG_PBXScript_TraceSettings))
    ' 9031 maps to an ACD-named type that lives in the conversation namespace rather than the ACD
    ' one, so the code follows this band while the type name points elsewhere.
    GeneralMessageMapping.add(9031, GetType(VellaTo.ConversationMessaging.MSG_ACD_ReopensAt))
    GeneralMessageMapping.add(9032, GetType(VellaTo.ConversationMessaging.MSG_Conversation_ConversationAttachedData_RemoveKey))
    GeneralMessageMapping.add(9033, GetType(VellaTo.ConversationMessaging.MSG_Conversation_AddConversationAttachedData))
    ' 9034 has no entry, so the run goes 9033 then 9035.
    GeneralMessageMapping.add(9035, GetType(VellaTo.ConversationMessaging.MSG_Conversation_RecordingState))
    GeneralMessageMapping.add(9036, GetType(VellaTo.ConversationMessaging.MSG_Conversation_InvalidMailFaxRecipients))
    GeneralMessageMapping.add(9037, GetType(VellaTo.ConversationMessaging.MSG_Conversation_RequestMailFaxRecipients))
    GeneralMessageMapping.add(9038, GetType(VellaTo.ConversationMessaging.MSG_Conversation_MailFaxRecipients))
    GeneralMessageMapping.add(9039, GetType(VellaTo.ConversationMessaging.MSG_Conversation_RetrySendInboundMailFaxAnswerWithChangedRecipients))
    GeneralMessageMapping.add(9040, GetType(VellaTo.ConversationMessaging.MSG_Conversation_RetrySendOutboundMailFaxWithChangedRecipients))
    ' Web chat types take 9041 and 9042 here and come back at 9056 and 9057 for comments.
    GeneralMessageMapping.add(9041, GetType(VellaTo.ConversationMessaging.MSG_WebChat_Message))
    GeneralMessageMapping.add(9042, GetType(VellaTo.ConversationMessaging.MSG_WebChat_Feed))
    GeneralMessageMapping.add(9043, GetType(wellevex.Tickets.Messages.MSG_GetMimeMessage))
    GeneralMessageMapping.add(9044, GetType(VellaTo.ConversationMessaging.MSG_Conversation_ParkingAgent))
    GeneralMessageMapping.add(9045, GetType(VellaTo.ConversationMessaging.MSG_Conversation_AnsweringAgent))
    GeneralMessageMapping.add(9046, GetType(VellaTo.ConversationMessaging.MSG_Conversation_IsSupervised))
    GeneralMessageMapping.add(9047, GetType(VellaTo.ConversationMessaging.MSG_Conversation_InSupervisorReview))
    GeneralMessageMapping.add(9048, GetType(wellevex.EMail.Messages.MSG_Supervise_EMails))
    GeneralMessageMapping.add(9049, GetType(VellaTo.ConversationMessaging.MSG_Conversation_IntrusionMode))
    GeneralMessageMapping.add(9050, GetType(wellevex.EMail.Messages.MSG_EMail_Park_MimeMessage))
    GeneralMessageMapping.add(9051, GetType(wellevex.EMail.Messages.MSG_EMail_RequestCorrections_MimeMessage))
    GeneralMessageMapping.add(9052, GetType(wellevex.EMail.Messages.MSG_EMail_RequestReview_MimeMessage))
    GeneralMessageMapping.add(9053, GetType(VellaTo.ConversationMessaging.MSG_Conversation_CallBackStartTime))
    GeneralMessageMapping.add(9054, GetType(VellaTo.ConversationMessaging.MSG_Conversation_IsMadeVirtual))
    GeneralMessageMapping.add(9055, GetType(VellaTo.ConversationMessaging.MSG_Conversation_Change_ManuallyCreatedState))
    GeneralMessageMapping.add(9056, GetType(VellaTo.ConversationMessaging.MSG_WebChat_Comment))
    GeneralMessageMapping.add(9057, GetType(VellaTo.ConversationMessaging.MSG_WebChat_Comments))
    GeneralMessageMapping.add(9058, GetType(wellevex.Tickets.Messages.MSG_EMail_GetOriginal_MimeMessage))
    ' Recording types are scattered across the band: start 9015, state 9035, then stop, started,
    ' save and saved at 9059 through 9062.
    GeneralMessageMapping.add(9059, GetType(VellaTo.ConversationMessaging.MSG_Conversation_StopRecording))
    GeneralMessageMapping.add(9060, GetType(VellaTo.ConversationMessaging.MSG_Conversation_RecordingStarted))
    GeneralMessageMapping.add(9061, GetType(VellaTo.ConversationMessaging.MSG_Conversation_SaveRecording))
    GeneralMessageMapping.add(9062, GetType(VellaTo.ConversationMessaging.MSG_Conversation_RecordingSaved))

    ' 10000 ACDs
		GeneralMessageMapping.add(10000, GetType(VellaTo.ACDMessaging.MSG_ACD_GetAVGConnectTime))
		GeneralMessageMapping.add(10001, GetType(VellaTo.ACDMessaging.MSG_ACD_GetAVGWaitTime))
		GeneralMessageMapping.add(10002, GetType(VellaTo.ACDMessaging.MSG_ACD_IsManualOpen))
		GeneralMessageMapping.add(10003, GetType(VellaTo.ACDMessaging.MSG_ACD_IsHolidayOpen))
		GeneralMessageMapping.add(10004, GetType(VellaTo.ACDMessaging.MSG_ACD_IsCalendarOpen))
		GeneralMessageMapping.add(10005, GetType(VellaTo.ACDMessaging.MSG_ACD_IsOpen))
    ' The ACD band starts at 10000, and 10006 and 10007 are skipped before this 10008 entry.
    GeneralMessageMapping.add(10008, GetType(VellaTo.ACDMessaging.MSG_ACD_GetNumberOfWaitingPlaces))
    GeneralMessageMapping.add(10009, GetType(VellaTo.ACDMessaging.MSG_ACD_GetNumberOfAllowedCallsWithLanguage))
    GeneralMessageMapping.add(10010, GetType(VellaTo.ACDMessaging.MSG_ACD_GetNumberOfWaitingCalls))
    GeneralMessageMapping.add(10011, GetType(VellaTo.ACDMessaging.MSG_ACD_GetNumberOfConnectedCalls))
    GeneralMessageMapping.add(10012, GetType(VellaTo.ACDMessaging.MSG_ACD_GetNumberOfConversations))
    GeneralMessageMapping.add(10013, GetType(VellaTo.ACDMessaging.MSG_ACD_GetExpectedWaitTime))
    GeneralMessageMapping.add(10014, GetType(VellaTo.ACDMessaging.MSG_ACD_GetNumberOfAgents))
    ' 10015 has no entry, so the run goes 10014 then 10016.
    GeneralMessageMapping.add(10016, GetType(VellaTo.ACDMessaging.MSG_Delete_ACD))
    GeneralMessageMapping.add(10017, GetType(VellaTo.ACDMessaging.MSG_Save_ACD))
    GeneralMessageMapping.add(10018, GetType(VellaTo.ACDMessaging.MSG_ACD))
    GeneralMessageMapping.add(10019, GetType(VellaTo.ACDMessaging.MSG_ACDs))
    GeneralMessageMapping.add(10020, GetType(VellaTo.ACDMessaging.MSG_Copy_ACDSettings))
    ' 11000 Campaigns
    GeneralMessageMapping.add(11000, GetType(VellaTo.CampaignMessaging.MSG_Campaign_Exception))
    ' The campaign band begins at 11000 straight after the last ACD code, 10020. 11009 is its only
    ' missing code up to 11015.
    GeneralMessageMapping.add(11001, GetType(VellaTo.CampaignMessaging.MSG_ODBCSourceCheckConnect))
    GeneralMessageMapping.add(11002, GetType(VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTableFields))
    GeneralMessageMapping.add(11003, GetType(VellaTo.CampaignMessaging.MSG_All_ODBCDataSourceTables))
    GeneralMessageMapping.add(11004, GetType(VellaTo.CampaignMessaging.MSG_All_ODBCDataSources))
    GeneralMessageMapping.add(11005, GetType(VellaTo.CampaignMessaging.MSG_Delete_Campaign))
    GeneralMessageMapping.add(11006, GetType(VellaTo.CampaignMessaging.MSG_Save_Campaign))
    GeneralMessageMapping.add(11007, GetType(VellaTo.CampaignMessaging.MSG_Save_CampaignList))
    GeneralMessageMapping.add(11008, GetType(VellaTo.CampaignMessaging.MSG_Campaign_Dict))
    ' 11009 is skipped, so 11008 is followed by 11010.
    GeneralMessageMapping.add(11010, GetType(VellaTo.CampaignMessaging.MSG_Campaign_CachedData))
    GeneralMessageMapping.add(11011, GetType(VellaTo.CampaignMessaging.MSG_Campaign_EffectiveOverdial))
    GeneralMessageMapping.add(11012, GetType(VellaTo.CampaignMessaging.MSG_PowerDialerLogonTest))
    GeneralMessageMapping.add(11013, GetType(VellaTo.CampaignMessaging.MSG_Copy_CampaignSettings))
    GeneralMessageMapping.add(11014, GetType(VellaTo.CampaignMessaging.MSG_Campaign_ManualOpenState))
    GeneralMessageMapping.add(11015, GetType(VellaTo.CampaignMessaging.MSG_Campaign))

	' 12100 Alarme
	GeneralMessageMapping.add(12100, GetType(VellaTo.AlarmMessaging.MSG_Alarms))
	' The alarm band runs from 12100 to 12104 with no gaps. The open-alarm list at 12100 and the
	' closed-alarm list at 12104 sit at its two ends.
	GeneralMessageMapping.add(12101, GetType(VellaTo.AlarmMessaging.MSG_Alarm_Register))
	GeneralMessageMapping.add(12102, GetType(VellaTo.AlarmMessaging.MSG_Alarm_Update))
	GeneralMessageMapping.add(12103, GetType(VellaTo.AlarmMessaging.MSG_Alarm_Close))
	GeneralMessageMapping.add(12104, GetType(VellaTo.AlarmMessaging.MSG_Closed_Alarms))

    ' 12200 Severity
    GeneralMessageMapping.add(12200, GetType(VellaTo.SeverityMessaging.MSG_Severities))
    ' The severity band runs from 12200 to 12206. The single save at 12201 and the plural save at
    ' 12203 are separate types with separate codes, and mappings have their own save, delete and
    ' list at 12204 to 12206.
    GeneralMessageMapping.add(12201, GetType(VellaTo.SeverityMessaging.MSG_Save_Severity))
    GeneralMessageMapping.add(12202, GetType(VellaTo.SeverityMessaging.MSG_Delete_Severity))
    GeneralMessageMapping.add(12203, GetType(VellaTo.SeverityMessaging.MSG_Save_Severities))
    GeneralMessageMapping.add(12204, GetType(VellaTo.SeverityMessaging.MSG_Save_SeverityMapping))
    GeneralMessageMapping.add(12205, GetType(VellaTo.SeverityMessaging.MSG_Delete_SeverityMapping))
    GeneralMessageMapping.add(12206, GetType(VellaTo.SeverityMessaging.MSG_SeverityMappings))

    ' Boilerplate codes 12300 to 12305 mirror the spell-checker dictionary codes 50 higher:
    ' without contents 12300/12350, single 12301/12351, by language 12302/12352, by ID
    ' 12303/12353, delete 12304/12354 and set or save 12305/12355.
    GeneralMessageMapping.add(12300, GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlates_WithoutContents))
    GeneralMessageMapping.add(12301, GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlate))
    GeneralMessageMapping.add(12302, GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlate_By_Language))
    GeneralMessageMapping.add(12303, GetType(VellaTo.BoilerPlateMessages.MSG_BoilerPlate_By_ID))
    GeneralMessageMapping.add(12304, GetType(VellaTo.BoilerPlateMessages.MSG_Delete_BoilerPlate))
    GeneralMessageMapping.add(12305, GetType(VellaTo.BoilerPlateMessages.MSG_Set_BoilerPlate))

    ' The spell-checker dictionary band runs from 12350 to 12356 with no gaps. It follows the
    ' boilerplate layout and adds one more entry at the end.
    GeneralMessageMapping.add(12350, GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionaries_WithoutContents))
    GeneralMessageMapping.add(12351, GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary))
    GeneralMessageMapping.add(12352, GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_Language))
    GeneralMessageMapping.add(12353, GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_SpellCheckerDictionary_By_ID))
    GeneralMessageMapping.add(12354, GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary))
    GeneralMessageMapping.add(12355, GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_Save_SpellCheckerDictionary))
    ' Delete by culture at 12356 has no boilerplate counterpart at 12306. It is the last entry,
    ' which makes 12356 the highest code in the table.
    GeneralMessageMapping.add(12356, GetType(VellaTo.SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary_By_Culture))
  End Sub
End Module
