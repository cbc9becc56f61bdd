namespace My.Resources {
    public partial class Elements {
        
        public static string RPTLEGAll {
            get {
                return ResourceManager.GetString("RPTLEGAll", resourceCulture);
            }
        }
        
        public static string RPTLEGConnected {
            get {
                return ResourceManager.GetString("RPTLEGConnected", resourceCulture);
            }
        }
        
        public static string RPTLogon {
            get {
                return ResourceManager.GetString("RPTLogon", resourceCulture);
            }
        }
        
        public static string RPTMaxIVRTime {
            get {
                return ResourceManager.GetString("RPTMaxIVRTime", resourceCulture);
            }
        }
        
        public static string RPTMaxTalkTime {
            get {
                return ResourceManager.GetString("RPTMaxTalkTime", resourceCulture);
            }
        }
        
        public static string RPTMaxWaitTime {
            get {
                return ResourceManager.GetString("RPTMaxWaitTime", resourceCulture);
            }
        }
        
        public static string RPTMinIVRTime {
            get {
                return ResourceManager.GetString("RPTMinIVRTime", resourceCulture);
            }
        }
        
        public static string RPTMinTalkTime {
            get {
                return ResourceManager.GetString("RPTMinTalkTime", resourceCulture);
            }
        }
        
        public static string RPTMinWaitTime {
            get {
                return ResourceManager.GetString("RPTMinWaitTime", resourceCulture);
            }
        }
        
        public static string RPTNoAnswer {
            get {
                return ResourceManager.GetString("RPTNoAnswer", resourceCulture);
            }
        }
        
        public static string RPTPick10 {
            get {
                return ResourceManager.GetString("RPTPick10", resourceCulture);
            }
        }
        
        public static string RPTPick15 {
            get {
                return ResourceManager.GetString("RPTPick15", resourceCulture);
            }
        }
        
        public static string RPTPick20 {
            get {
                return ResourceManager.GetString("RPTPick20", resourceCulture);
            }
        }
        
        public static string RPTPick30 {
            get {
                return ResourceManager.GetString("RPTPick30", resourceCulture);
            }
        }
        
        public static string RPTPick5 {
            get {
                return ResourceManager.GetString("RPTPick5", resourceCulture);
            }
        }
        
        public static string RPTPick60 {
            get {
                return ResourceManager.GetString("RPTPick60", resourceCulture);
            }
        }
        
        public static string RPTPickRest {
            get {
                return ResourceManager.GetString("RPTPickRest", resourceCulture);
            }
        }
        
        public static string RPTPresented {
            get {
                return ResourceManager.GetString("RPTPresented", resourceCulture);
            }
        }
        
        public static string RPTRejected {
            get {
                return ResourceManager.GetString("RPTRejected", resourceCulture);
            }
        }
        
        public static string RPTSumAlerting {
            get {
                return ResourceManager.GetString("RPTSumAlerting", resourceCulture);
            }
        }
        
        public static string RPTSumAnnouncements {
            get {
                return ResourceManager.GetString("RPTSumAnnouncements", resourceCulture);
            }
        }
        
        public static string RPTSumCalendarClosed {
            get {
                return ResourceManager.GetString("RPTSumCalendarClosed", resourceCulture);
            }
        }
        
        public static string RPTSumConnected {
            get {
                return ResourceManager.GetString("RPTSumConnected", resourceCulture);
            }
        }
        
        public static string RPTSumHandled {
            get {
                return ResourceManager.GetString("RPTSumHandled", resourceCulture);
            }
        }
        
        public static string RPTSumHolidayClosed {
            get {
                return ResourceManager.GetString("RPTSumHolidayClosed", resourceCulture);
            }
        }
        
        public static string RPTSumManualClosed {
            get {
                return ResourceManager.GetString("RPTSumManualClosed", resourceCulture);
            }
        }
        
        public static string RPTSummary {
            get {
                return ResourceManager.GetString("RPTSummary", resourceCulture);
            }
        }
        
        public static string RPTSumNoAgent {
            get {
                return ResourceManager.GetString("RPTSumNoAgent", resourceCulture);
            }
        }
        
        public static string RPTSumPhoneClassCalls {
            get {
                return ResourceManager.GetString("RPTSumPhoneClassCalls", resourceCulture);
            }
        }
        
        public static string RPTSumRejected {
            get {
                return ResourceManager.GetString("RPTSumRejected", resourceCulture);
            }
        }
        
        public static string RPTSumTimeout {
            get {
                return ResourceManager.GetString("RPTSumTimeout", resourceCulture);
            }
        }
        
        public static string RPTSumToLongWaiting {
            get {
                return ResourceManager.GetString("RPTSumToLongWaiting", resourceCulture);
            }
        }
        
        public static string RPTSumToManyWaiting {
            get {
                return ResourceManager.GetString("RPTSumToManyWaiting", resourceCulture);
            }
        }
        
        public static string RPTSumTransferExternals {
            get {
                return ResourceManager.GetString("RPTSumTransferExternals", resourceCulture);
            }
        }
        
        public static string RPTSumTransferInternal {
            get {
                return ResourceManager.GetString("RPTSumTransferInternal", resourceCulture);
            }
        }
        
        public static string RPTSumVIPCalls {
            get {
                return ResourceManager.GetString("RPTSumVIPCalls", resourceCulture);
            }
        }
        
        public static string RPTSumVoicemails {
            get {
                return ResourceManager.GetString("RPTSumVoicemails", resourceCulture);
            }
        }
        
        public static string RPTSumWaiting {
            get {
                return ResourceManager.GetString("RPTSumWaiting", resourceCulture);
            }
        }
        
        public static string RPTTotal {
            get {
                return ResourceManager.GetString("RPTTotal", resourceCulture);
            }
        }
        
        public static string RPTTotalIVRTime {
            get {
                return ResourceManager.GetString("RPTTotalIVRTime", resourceCulture);
            }
        }
        
        public static string RPTTotalTalkTime {
            get {
                return ResourceManager.GetString("RPTTotalTalkTime", resourceCulture);
            }
        }
        
        public static string RPTTotalWaitTime {
            get {
                return ResourceManager.GetString("RPTTotalWaitTime", resourceCulture);
            }
        }
        
        public static string RPTTransferred {
            get {
                return ResourceManager.GetString("RPTTransferred", resourceCulture);
            }
        }
        
        public static string RPTUnreachable {
            get {
                return ResourceManager.GetString("RPTUnreachable", resourceCulture);
            }
        }
        
        public static string RPTWorkTime {
            get {
                return ResourceManager.GetString("RPTWorkTime", resourceCulture);
            }
        }
        
        public static string RPTWrapup {
            get {
                return ResourceManager.GetString("RPTWrapup", resourceCulture);
            }
        }
        
        public static string RPTWrongNumber {
            get {
                return ResourceManager.GetString("RPTWrongNumber", resourceCulture);
            }
        }
        
        public static string Saturday {
            get {
                return ResourceManager.GetString("Saturday", resourceCulture);
            }
        }
        
        public static string Save {
            get {
                return ResourceManager.GetString("Save", resourceCulture);
            }
        }
        
        public static string SaveActivityType {
            get {
                return ResourceManager.GetString("SaveActivityType", resourceCulture);
            }
        }
        
        public static string SaveAgentData {
            get {
                return ResourceManager.GetString("SaveAgentData", resourceCulture);
            }
        }
        
        public static string SaveChangedReports {
            get {
                return ResourceManager.GetString("SaveChangedReports", resourceCulture);
            }
        }
        
        public static string SaveLanguages {
            get {
                return ResourceManager.GetString("SaveLanguages", resourceCulture);
            }
        }
        
        public static string SaveMIB {
            get {
                return ResourceManager.GetString("SaveMIB", resourceCulture);
            }
        }
        
        public static string SaveQuickLanguage {
            get {
                return ResourceManager.GetString("SaveQuickLanguage", resourceCulture);
            }
        }
        
        public static string SaveQuickSkill {
            get {
                return ResourceManager.GetString("SaveQuickSkill", resourceCulture);
            }
        }
        
        public static string SaveReport {
            get {
                return ResourceManager.GetString("SaveReport", resourceCulture);
            }
        }
        
        public static string SaveServerData {
            get {
                return ResourceManager.GetString("SaveServerData", resourceCulture);
            }
        }
        
        public static string SaveSkillGroup {
            get {
                return ResourceManager.GetString("SaveSkillGroup", resourceCulture);
            }
        }
        
        public static string SaveSkills {
            get {
                return ResourceManager.GetString("SaveSkills", resourceCulture);
            }
        }
        
        public static string SaveToFile {
            get {
                return ResourceManager.GetString("SaveToFile", resourceCulture);
            }
        }
        
        public static string Scales {
            get {
                return ResourceManager.GetString("Scales", resourceCulture);
            }
        }
        
        public static string Schedule {
            get {
                return ResourceManager.GetString("Schedule", resourceCulture);
            }
        }
        
        public static string ScreenSaver {
            get {
                return ResourceManager.GetString("ScreenSaver", resourceCulture);
            }
        }
        
        public static string ScriptConfiguration {
            get {
                return ResourceManager.GetString("ScriptConfiguration", resourceCulture);
            }
        }
        
        public static string ScriptLanguageNotSupported {
            get {
                return ResourceManager.GetString("ScriptLanguageNotSupported", resourceCulture);
            }
        }
        
        public static string Searching {
            get {
                return ResourceManager.GetString("Searching", resourceCulture);
            }
        }
        
        public static string Second {
            get {
                return ResourceManager.GetString("Second", resourceCulture);
            }
        }
        
        public static string secondday {
            get {
                return ResourceManager.GetString("secondday", resourceCulture);
            }
        }
        
        public static string SecondLogin {
            get {
                return ResourceManager.GetString("SecondLogin", resourceCulture);
            }
        }
        
        public static string Seconds {
            get {
                return ResourceManager.GetString("Seconds", resourceCulture);
            }
        }
        
        public static string See {
            get {
                return ResourceManager.GetString("See", resourceCulture);
            }
        }
        
        public static string SeeManualCreatedContacts {
            get {
                return ResourceManager.GetString("SeeManualCreatedContacts", resourceCulture);
            }
        }
        
        public static string SeePrivateChats {
            get {
                return ResourceManager.GetString("SeePrivateChats", resourceCulture);
            }
        }
        
        public static string SeeQualifiedChats {
            get {
                return ResourceManager.GetString("SeeQualifiedChats", resourceCulture);
            }
        }
        
        public static string SELECT_BEGIN_TIME {
            get {
                return ResourceManager.GetString("SELECT_BEGIN_TIME", resourceCulture);
            }
        }
        
        public static string SELECT_END_TIME {
            get {
                return ResourceManager.GetString("SELECT_END_TIME", resourceCulture);
            }
        }
        
        public static string SelectActivity {
            get {
                return ResourceManager.GetString("SelectActivity", resourceCulture);
            }
        }
        
        public static string SelectAllAgents {
            get {
                return ResourceManager.GetString("SelectAllAgents", resourceCulture);
            }
        }
        
        public static string SelectAllLangauges {
            get {
                return ResourceManager.GetString("SelectAllLangauges", resourceCulture);
            }
        }
        
        public static string SelectAllSkills {
            get {
                return ResourceManager.GetString("SelectAllSkills", resourceCulture);
            }
        }
        
        public static string SelectBlendingScheme {
            get {
                return ResourceManager.GetString("SelectBlendingScheme", resourceCulture);
            }
        }
        
        public static string SelectColor {
            get {
                return ResourceManager.GetString("SelectColor", resourceCulture);
            }
        }
        
        public static string SelectCountries {
            get {
                return ResourceManager.GetString("SelectCountries", resourceCulture);
            }
        }
        
        public static string SelectDomain {
            get {
                return ResourceManager.GetString("SelectDomain", resourceCulture);
            }
        }
        
        public static string SelectedAgents {
            get {
                return ResourceManager.GetString("SelectedAgents", resourceCulture);
            }
        }
        
        public static string SelectTableType {
            get {
                return ResourceManager.GetString("SelectTableType", resourceCulture);
            }
        }
        
        public static string SelectUser {
            get {
                return ResourceManager.GetString("SelectUser", resourceCulture);
            }
        }
        
        public static string Send {
            get {
                return ResourceManager.GetString("Send", resourceCulture);
            }
        }
        
        public static string SendAll {
            get {
                return ResourceManager.GetString("SendAll", resourceCulture);
            }
        }
        
        public static string SendAnswere {
            get {
                return ResourceManager.GetString("SendAnswere", resourceCulture);
            }
        }
        
        public static string SendAsEMail {
            get {
                return ResourceManager.GetString("SendAsEMail", resourceCulture);
            }
        }
        
        public static string SendAsSNMP {
            get {
                return ResourceManager.GetString("SendAsSNMP", resourceCulture);
            }
        }
        
        public static string SendDTMFasInband {
            get {
                return ResourceManager.GetString("SendDTMFasInband", resourceCulture);
            }
        }
        
        public static string SendEMail {
            get {
                return ResourceManager.GetString("SendEMail", resourceCulture);
            }
        }
        
        public static string Sender {
            get {
                return ResourceManager.GetString("Sender", resourceCulture);
            }
        }
        
        public static string SenderDisplayName {
            get {
                return ResourceManager.GetString("SenderDisplayName", resourceCulture);
            }
        }
        
        public static string SendMail {
            get {
                return ResourceManager.GetString("SendMail", resourceCulture);
            }
        }
        
        public static string Sendout {
            get {
                return ResourceManager.GetString("Sendout", resourceCulture);
            }
        }
        
        public static string SendSnmp {
            get {
                return ResourceManager.GetString("SendSnmp", resourceCulture);
            }
        }
        
        public static string Sendt {
            get {
                return ResourceManager.GetString("Sendt", resourceCulture);
            }
        }
        
        public static string SendTime {
            get {
                return ResourceManager.GetString("SendTime", resourceCulture);
            }
        }
        
        public static string SendWithAttachements {
            get {
                return ResourceManager.GetString("SendWithAttachements", resourceCulture);
            }
        }
        
        public static string Serial {
            get {
                return ResourceManager.GetString("Serial", resourceCulture);
            }
        }
        
        public static string Serialnumber {
            get {
                return ResourceManager.GetString("Serialnumber", resourceCulture);
            }
        }
        
        public static string Series {
            get {
                return ResourceManager.GetString("Series", resourceCulture);
            }
        }
        
        public static string Series_ActivityTime {
            get {
                return ResourceManager.GetString("Series_ActivityTime", resourceCulture);
            }
        }
        
        public static string Series_ConnectedInboundCalls {
            get {
                return ResourceManager.GetString("Series_ConnectedInboundCalls", resourceCulture);
            }
        }
        
        public static string Series_ConnectedInboundEMails {
            get {
                return ResourceManager.GetString("Series_ConnectedInboundEMails", resourceCulture);
            }
        }
        
        public static string Series_ConnectedInboundFaxes {
            get {
                return ResourceManager.GetString("Series_ConnectedInboundFaxes", resourceCulture);
            }
        }
        
        public static string Series_ConnectedManualOutboundCalls {
            get {
                return ResourceManager.GetString("Series_ConnectedManualOutboundCalls", resourceCulture);
            }
        }
        
        public static string Series_ConnectedOutboundCalls {
            get {
                return ResourceManager.GetString("Series_ConnectedOutboundCalls", resourceCulture);
            }
        }
        
        public static string Series_ConnectedOutboundEMails {
            get {
                return ResourceManager.GetString("Series_ConnectedOutboundEMails", resourceCulture);
            }
        }
        
        public static string Series_ConnectedOutboundFaxes {
            get {
                return ResourceManager.GetString("Series_ConnectedOutboundFaxes", resourceCulture);
            }
        }
        
        public static string Series_ConnectedPredictiveCalls {
            get {
                return ResourceManager.GetString("Series_ConnectedPredictiveCalls", resourceCulture);
            }
        }
        
        public static string Series_ConnectedPreviewCalls {
            get {
                return ResourceManager.GetString("Series_ConnectedPreviewCalls", resourceCulture);
            }
        }
        
        public static string Series_ConnectedWebChats {
            get {
                return ResourceManager.GetString("Series_ConnectedWebChats", resourceCulture);
            }
        }
        
        public static string Series_InboundCallTime {
            get {
                return ResourceManager.GetString("Series_InboundCallTime", resourceCulture);
            }
        }
        
        public static string Series_InboundEMailTime {
            get {
                return ResourceManager.GetString("Series_InboundEMailTime", resourceCulture);
            }
        }
        
        public static string Series_InboundFaxTime {
            get {
                return ResourceManager.GetString("Series_InboundFaxTime", resourceCulture);
            }
        }
        
        public static string Series_ManualOutboundCallTime {
            get {
                return ResourceManager.GetString("Series_ManualOutboundCallTime", resourceCulture);
            }
        }
        
        public static string Series_OutboundEMailTime {
            get {
                return ResourceManager.GetString("Series_OutboundEMailTime", resourceCulture);
            }
        }
        
        public static string Series_OutboundFaxTime {
            get {
                return ResourceManager.GetString("Series_OutboundFaxTime", resourceCulture);
            }
        }
        
        public static string Series_OutboundPredictiveTime {
            get {
                return ResourceManager.GetString("Series_OutboundPredictiveTime", resourceCulture);
            }
        }
        
        public static string Series_OutboundPreviewTime {
            get {
                return ResourceManager.GetString("Series_OutboundPreviewTime", resourceCulture);
            }
        }
        
        public static string Series_PresentedInboundCalls {
            get {
                return ResourceManager.GetString("Series_PresentedInboundCalls", resourceCulture);
            }
        }
        
        public static string Series_PresentedInboundEMails {
            get {
                return ResourceManager.GetString("Series_PresentedInboundEMails", resourceCulture);
            }
        }
        
        public static string Series_PresentedInboundFaxes {
            get {
                return ResourceManager.GetString("Series_PresentedInboundFaxes", resourceCulture);
            }
        }
        
        public static string Series_PresentedManualOutboundCalls {
            get {
                return ResourceManager.GetString("Series_PresentedManualOutboundCalls", resourceCulture);
            }
        }
        
        public static string Series_PresentedOutboundCalls {
            get {
                return ResourceManager.GetString("Series_PresentedOutboundCalls", resourceCulture);
            }
        }
        
        public static string Series_PresentedOutboundEMails {
            get {
                return ResourceManager.GetString("Series_PresentedOutboundEMails", resourceCulture);
            }
        }
        
        public static string Series_PresentedOutboundFaxes {
            get {
                return ResourceManager.GetString("Series_PresentedOutboundFaxes", resourceCulture);
            }
        }
        
        public static string Series_PresentedPredictiveCalls {
            get {
                return ResourceManager.GetString("Series_PresentedPredictiveCalls", resourceCulture);
            }
        }
        
        public static string Series_PresentedPreviewCalls {
            get {
                return ResourceManager.GetString("Series_PresentedPreviewCalls", resourceCulture);
            }
        }
        
        public static string Series_PresentedWebChats {
            get {
                return ResourceManager.GetString("Series_PresentedWebChats", resourceCulture);
            }
        }
        
        public static string Series_WebChatTime {
            get {
                return ResourceManager.GetString("Series_WebChatTime", resourceCulture);
            }
        }
        
        public static string Series_WrapupTime {
            get {
                return ResourceManager.GetString("Series_WrapupTime", resourceCulture);
            }
        }
        
        public static string Server {
            get {
                return ResourceManager.GetString("Server", resourceCulture);
            }
        }
        
        public static string ServerAgentInactivity {
            get {
                return ResourceManager.GetString("ServerAgentInactivity", resourceCulture);
            }
        }
        
        public static string ServerConfig {
            get {
                return ResourceManager.GetString("ServerConfig", resourceCulture);
            }
        }
        
        public static string ServerConfigGeneralSettings {
            get {
                return ResourceManager.GetString("ServerConfigGeneralSettings", resourceCulture);
            }
        }
        
        public static string ServerEscalateSeparatly {
            get {
                return ResourceManager.GetString("ServerEscalateSeparatly", resourceCulture);
            }
        }
        
        public static string ServerEscalateTotal {
            get {
                return ResourceManager.GetString("ServerEscalateTotal", resourceCulture);
            }
        }
        
        public static string ServerEscalationLevels {
            get {
                return ResourceManager.GetString("ServerEscalationLevels", resourceCulture);
            }
        }
        
        public static string ServerEscalationPriority {
            get {
                return ResourceManager.GetString("ServerEscalationPriority", resourceCulture);
            }
        }
        
        public static string ServerMoreGB {
            get {
                return ResourceManager.GetString("ServerMoreGB", resourceCulture);
            }
        }
        
        public static string ServerNoPickThreshold {
            get {
                return ResourceManager.GetString("ServerNoPickThreshold", resourceCulture);
            }
        }
        
        public static string SERVERPRODUCTION {
            get {
                return ResourceManager.GetString("SERVERPRODUCTION", resourceCulture);
            }
        }
        
        public static string ServerScriptExpander {
            get {
                return ResourceManager.GetString("ServerScriptExpander", resourceCulture);
            }
        }
        
        public static string SERVERSDKPRODUCTION {
            get {
                return ResourceManager.GetString("SERVERSDKPRODUCTION", resourceCulture);
            }
        }
        
        public static string SERVERSDKSTANDBY {
            get {
                return ResourceManager.GetString("SERVERSDKSTANDBY", resourceCulture);
            }
        }
        
        public static string ServerSkillMixExpander {
            get {
                return ResourceManager.GetString("ServerSkillMixExpander", resourceCulture);
            }
        }
        
        public static string SERVERSTANDBY {
            get {
                return ResourceManager.GetString("SERVERSTANDBY", resourceCulture);
            }
        }
        
        public static string ServerState {
            get {
                return ResourceManager.GetString("ServerState", resourceCulture);
            }
        }
        
        public static string SERVERSUS {
            get {
                return ResourceManager.GetString("SERVERSUS", resourceCulture);
            }
        }
        
        public static string Servertype {
            get {
                return ResourceManager.GetString("Servertype", resourceCulture);
            }
        }
        
        public static string ServerUptime {
            get {
                return ResourceManager.GetString("ServerUptime", resourceCulture);
            }
        }
        
        public static string ServerUseAgentActivityAtNoPick {
            get {
                return ResourceManager.GetString("ServerUseAgentActivityAtNoPick", resourceCulture);
            }
        }
        
        public static string ServerUseAgentLogoutAtNoPick {
            get {
                return ResourceManager.GetString("ServerUseAgentLogoutAtNoPick", resourceCulture);
            }
        }
        
        public static string ServerUseAgentReleaseAtActivityToLong {
            get {
                return ResourceManager.GetString("ServerUseAgentReleaseAtActivityToLong", resourceCulture);
            }
        }
        
        public static string ServerUseEscalateByLanguage {
            get {
                return ResourceManager.GetString("ServerUseEscalateByLanguage", resourceCulture);
            }
        }
        
        public static string ServerUseEscalateBySkill {
            get {
                return ResourceManager.GetString("ServerUseEscalateBySkill", resourceCulture);
            }
        }
        
        public static string ServerUseForceAgentLogoutAtNoActivityCB {
            get {
                return ResourceManager.GetString("ServerUseForceAgentLogoutAtNoActivityCB", resourceCulture);
            }
        }
        
        public static string ServerUseLongestOpenHourAsOpenHourCB {
            get {
                return ResourceManager.GetString("ServerUseLongestOpenHourAsOpenHourCB", resourceCulture);
            }
        }
        
        public static string ServerUseLongestSkillWaitTimeAsTimeoutCB {
            get {
                return ResourceManager.GetString("ServerUseLongestSkillWaitTimeAsTimeoutCB", resourceCulture);
            }
        }
        
        public static string ServerUseLongestSkillWrapupTimeAsWrapupCB {
            get {
                return ResourceManager.GetString("ServerUseLongestSkillWrapupTimeAsWrapupCB", resourceCulture);
            }
        }
        
        public static string ServerUseLongestWaitTimeThresholdAsWaitTimeThresholdCB {
            get {
                return ResourceManager.GetString("ServerUseLongestWaitTimeThresholdAsWaitTimeThresholdCB", resourceCulture);
            }
        }
        
        public static string ServerUseManualOpenAsOpenCB {
            get {
                return ResourceManager.GetString("ServerUseManualOpenAsOpenCB", resourceCulture);
            }
        }
        
        public static string ServerUseSkillWrapupIfConfiguredCB {
            get {
                return ResourceManager.GetString("ServerUseSkillWrapupIfConfiguredCB", resourceCulture);
            }
        }
        
        public static string ServerUseVIPFirstCB {
            get {
                return ResourceManager.GetString("ServerUseVIPFirstCB", resourceCulture);
            }
        }
        
        public static string SessionLock {
            get {
                return ResourceManager.GetString("SessionLock", resourceCulture);
            }
        }
        
        public static string Severities {
            get {
                return ResourceManager.GetString("Severities", resourceCulture);
            }
        }
        
        public static string Severity {
            get {
                return ResourceManager.GetString("Severity", resourceCulture);
            }
        }
        
        public static string Show {
            get {
                return ResourceManager.GetString("Show", resourceCulture);
            }
        }
        
        public static string SHOW_ATTACHEDDATA {
            get {
                return ResourceManager.GetString("SHOW_ATTACHEDDATA", resourceCulture);
            }
        }
        
        public static string SHOW_ATTACHEDDATALIST {
            get {
                return ResourceManager.GetString("SHOW_ATTACHEDDATALIST", resourceCulture);
            }
        }
        
        public static string SHOW_DETAILS {
            get {
                return ResourceManager.GetString("SHOW_DETAILS", resourceCulture);
            }
        }
        
        public static string SHOW_EMAIL {
            get {
                return ResourceManager.GetString("SHOW_EMAIL", resourceCulture);
            }
        }
        
        public static string SHOW_EXTERNAL {
            get {
                return ResourceManager.GetString("SHOW_EXTERNAL", resourceCulture);
            }
        }
        
        public static string SHOW_FAX {
            get {
                return ResourceManager.GetString("SHOW_FAX", resourceCulture);
            }
        }
        
        public static string SHOW_INBOUND {
            get {
                return ResourceManager.GetString("SHOW_INBOUND", resourceCulture);
            }
        }
        
        public static string SHOW_INTERNAL {
            get {
                return ResourceManager.GetString("SHOW_INTERNAL", resourceCulture);
            }
        }
        
        public static string SHOW_MCC_CALLS {
            get {
                return ResourceManager.GetString("SHOW_MCC_CALLS", resourceCulture);
            }
        }
        
        public static string SHOW_MINMAXAVG {
            get {
                return ResourceManager.GetString("SHOW_MINMAXAVG", resourceCulture);
            }
        }
        
        public static string SHOW_NON_MCC_CALLS {
            get {
                return ResourceManager.GetString("SHOW_NON_MCC_CALLS", resourceCulture);
            }
        }
        
        public static string Show_NONE_Agent {
            get {
                return ResourceManager.GetString("Show_NONE_Agent", resourceCulture);
            }
        }
        
        public static string SHOW_OUTBOUND {
            get {
                return ResourceManager.GetString("SHOW_OUTBOUND", resourceCulture);
            }
        }
        
        public static string SHOW_UNHANDLEDANALYSIS {
            get {
                return ResourceManager.GetString("SHOW_UNHANDLEDANALYSIS", resourceCulture);
            }
        }
        
        public static string Show_WebChat {
            get {
                return ResourceManager.GetString("Show_WebChat", resourceCulture);
            }
        }
        
        public static string ShowAllAgents {
            get {
                return ResourceManager.GetString("ShowAllAgents", resourceCulture);
            }
        }
        
        public static string ShowBookings {
            get {
                return ResourceManager.GetString("ShowBookings", resourceCulture);
            }
        }
        
        public static string ShowBroadcastContacts {
            get {
                return ResourceManager.GetString("ShowBroadcastContacts", resourceCulture);
            }
        }
        
        public static string ShowCallerData {
            get {
                return ResourceManager.GetString("ShowCallerData", resourceCulture);
            }
        }
        
        public static string ShowCampaigns {
            get {
                return ResourceManager.GetString("ShowCampaigns", resourceCulture);
            }
        }
        
        public static string ShowClassifierTopMost {
            get {
                return ResourceManager.GetString("ShowClassifierTopMost", resourceCulture);
            }
        }
        
        public static string ShowContactAttachedData {
            get {
                return ResourceManager.GetString("ShowContactAttachedData", resourceCulture);
            }
        }
        
        public static string ShowEffectivePermissions {
            get {
                return ResourceManager.GetString("ShowEffectivePermissions", resourceCulture);
            }
        }
        
        public static string ShowEMail {
            get {
                return ResourceManager.GetString("ShowEMail", resourceCulture);
            }
        }
        
        public static string ShowFax {
            get {
                return ResourceManager.GetString("ShowFax", resourceCulture);
            }
        }
        
        public static string ShowInbound {
            get {
                return ResourceManager.GetString("ShowInbound", resourceCulture);
            }
        }
        
        public static string ShowInternal {
            get {
                return ResourceManager.GetString("ShowInternal", resourceCulture);
            }
        }
        
        public static string ShowManualConversations {
            get {
                return ResourceManager.GetString("ShowManualConversations", resourceCulture);
            }
        }
        
        public static string ShowManuallyClosedAlarms {
            get {
                return ResourceManager.GetString("ShowManuallyClosedAlarms", resourceCulture);
            }
        }
        
        public static string ShowMCCCalls {
            get {
                return ResourceManager.GetString("ShowMCCCalls", resourceCulture);
            }
        }
        
        public static string ShowNonMCCCalls {
            get {
                return ResourceManager.GetString("ShowNonMCCCalls", resourceCulture);
            }
        }
        
        public static string ShowOutbound {
            get {
                return ResourceManager.GetString("ShowOutbound", resourceCulture);
            }
        }
        
        public static string ShowPhoneCall {
            get {
                return ResourceManager.GetString("ShowPhoneCall", resourceCulture);
            }
        }
        
        public static string ShowPresence {
            get {
                return ResourceManager.GetString("ShowPresence", resourceCulture);
            }
        }
        
        public static string ShowPrivateCall {
            get {
                return ResourceManager.GetString("ShowPrivateCall", resourceCulture);
            }
        }
        
        public static string ShowPrivateConversations {
            get {
                return ResourceManager.GetString("ShowPrivateConversations", resourceCulture);
            }
        }
        
        public static string ShowPrivateEMails {
            get {
                return ResourceManager.GetString("ShowPrivateEMails", resourceCulture);
            }
        }
        
        public static string ShowPrivateFaxes {
            get {
                return ResourceManager.GetString("ShowPrivateFaxes", resourceCulture);
            }
        }
        
        public static string ShowQualifiedCall {
            get {
                return ResourceManager.GetString("ShowQualifiedCall", resourceCulture);
            }
        }
        
        public static string ShowQualifiedChats {
            get {
                return ResourceManager.GetString("ShowQualifiedChats", resourceCulture);
            }
        }
        
        public static string ShowQualifiedConversations {
            get {
                return ResourceManager.GetString("ShowQualifiedConversations", resourceCulture);
            }
        }
        
        public static string ShowQualifiedEMails {
            get {
                return ResourceManager.GetString("ShowQualifiedEMails", resourceCulture);
            }
        }
        
        public static string ShowQualifiedFaxes {
            get {
                return ResourceManager.GetString("ShowQualifiedFaxes", resourceCulture);
            }
        }
        
        public static string ShowSignallingPOPUP {
            get {
                return ResourceManager.GetString("ShowSignallingPOPUP", resourceCulture);
            }
        }
        
        public static string ShowUnconfiguredUsers {
            get {
                return ResourceManager.GetString("ShowUnconfiguredUsers", resourceCulture);
            }
        }
        
        public static string ShowWebChat {
            get {
                return ResourceManager.GetString("ShowWebChat", resourceCulture);
            }
        }
        
        public static string Signaled {
            get {
                return ResourceManager.GetString("Signaled", resourceCulture);
            }
        }
        
        public static string SignalingTime {
            get {
                return ResourceManager.GetString("SignalingTime", resourceCulture);
            }
        }
        
        public static string SignalledBy {
            get {
                return ResourceManager.GetString("SignalledBy", resourceCulture);
            }
        }
        
        public static string SignalledConversationPopup {
            get {
                return ResourceManager.GetString("SignalledConversationPopup", resourceCulture);
            }
        }
        
        public static string SignallingPOPUPState {
            get {
                return ResourceManager.GetString("SignallingPOPUPState", resourceCulture);
            }
        }
        
        public static string SIP_INFO {
            get {
                return ResourceManager.GetString("SIP_INFO", resourceCulture);
            }
        }
        
        public static string Skill {
            get {
                return ResourceManager.GetString("Skill", resourceCulture);
            }
        }
        
        public static string Skill_Configuration {
            get {
                return ResourceManager.GetString("Skill_Configuration", resourceCulture);
            }
        }
        
        public static string Skill_GroupConfiguration {
            get {
                return ResourceManager.GetString("Skill_GroupConfiguration", resourceCulture);
            }
        }
        
        public static string Skill_Qualification {
            get {
                return ResourceManager.GetString("Skill_Qualification", resourceCulture);
            }
        }
    }
}
