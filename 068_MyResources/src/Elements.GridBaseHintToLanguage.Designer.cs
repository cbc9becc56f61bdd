namespace My.Resources {
    public partial class Elements {
        
        public static string GridBaseHint {
            get {
                return ResourceManager.GetString("GridBaseHint", resourceCulture);
            }
        }
        
        public static string GridDesigner {
            get {
                return ResourceManager.GetString("GridDesigner", resourceCulture);
            }
        }
        
        public static string GridView {
            get {
                return ResourceManager.GetString("GridView", resourceCulture);
            }
        }
        
        public static string GROUP_ACTIVITY {
            get {
                return ResourceManager.GetString("GROUP_ACTIVITY", resourceCulture);
            }
        }
        
        public static string GROUP_AGENT {
            get {
                return ResourceManager.GetString("GROUP_AGENT", resourceCulture);
            }
        }
        
        public static string GROUP_AGENTS {
            get {
                return ResourceManager.GetString("GROUP_AGENTS", resourceCulture);
            }
        }
        
        public static string GROUP_CLASSIFIER {
            get {
                return ResourceManager.GetString("GROUP_CLASSIFIER", resourceCulture);
            }
        }
        
        public static string GROUP_CONTACTTYPE {
            get {
                return ResourceManager.GetString("GROUP_CONTACTTYPE", resourceCulture);
            }
        }
        
        public static string GROUP_LANGUAGE {
            get {
                return ResourceManager.GetString("GROUP_LANGUAGE", resourceCulture);
            }
        }
        
        public static string GROUP_LANGUAGES {
            get {
                return ResourceManager.GetString("GROUP_LANGUAGES", resourceCulture);
            }
        }
        
        public static string GROUP_PAUSEREASON {
            get {
                return ResourceManager.GetString("GROUP_PAUSEREASON", resourceCulture);
            }
        }
        
        public static string GROUP_SKILL {
            get {
                return ResourceManager.GetString("GROUP_SKILL", resourceCulture);
            }
        }
        
        public static string GROUP_SKILLS {
            get {
                return ResourceManager.GetString("GROUP_SKILLS", resourceCulture);
            }
        }
        
        public static string GROUP_TIME_COUNT {
            get {
                return ResourceManager.GetString("GROUP_TIME_COUNT", resourceCulture);
            }
        }
        
        public static string GROUP_TIME_TYPE {
            get {
                return ResourceManager.GetString("GROUP_TIME_TYPE", resourceCulture);
            }
        }
        
        public static string GROUP_TYPE {
            get {
                return ResourceManager.GetString("GROUP_TYPE", resourceCulture);
            }
        }
        
        public static string GroupAgents {
            get {
                return ResourceManager.GetString("GroupAgents", resourceCulture);
            }
        }
        
        public static string GroupDefinitions {
            get {
                return ResourceManager.GetString("GroupDefinitions", resourceCulture);
            }
        }
        
        public static string GRPLBL {
            get {
                return ResourceManager.GetString("GRPLBL", resourceCulture);
            }
        }
        
        public static string Handled {
            get {
                return ResourceManager.GetString("Handled", resourceCulture);
            }
        }
        
        public static string HandlingTime {
            get {
                return ResourceManager.GetString("HandlingTime", resourceCulture);
            }
        }
        
        public static string HardwareChanged {
            get {
                return ResourceManager.GetString("HardwareChanged", resourceCulture);
            }
        }
        
        public static string HasOfflineStandby {
            get {
                return ResourceManager.GetString("HasOfflineStandby", resourceCulture);
            }
        }
        
        public static string Header {
            get {
                return ResourceManager.GetString("Header", resourceCulture);
            }
        }
        
        public static string HEADER_AdHoc {
            get {
                return ResourceManager.GetString("HEADER_AdHoc", resourceCulture);
            }
        }
        
        public static string HEADER_ApparentlyTo {
            get {
                return ResourceManager.GetString("HEADER_ApparentlyTo", resourceCulture);
            }
        }
        
        public static string HEADER_Approved {
            get {
                return ResourceManager.GetString("HEADER_Approved", resourceCulture);
            }
        }
        
        public static string HEADER_Article {
            get {
                return ResourceManager.GetString("HEADER_Article", resourceCulture);
            }
        }
        
        public static string HEADER_BCC {
            get {
                return ResourceManager.GetString("HEADER_BCC", resourceCulture);
            }
        }
        
        public static string HEADER_Bytes {
            get {
                return ResourceManager.GetString("HEADER_Bytes", resourceCulture);
            }
        }
        
        public static string HEADER_CC {
            get {
                return ResourceManager.GetString("HEADER_CC", resourceCulture);
            }
        }
        
        public static string HEADER_Comments {
            get {
                return ResourceManager.GetString("HEADER_Comments", resourceCulture);
            }
        }
        
        public static string HEADER_ContentBase {
            get {
                return ResourceManager.GetString("HEADER_ContentBase", resourceCulture);
            }
        }
        
        public static string HEADER_ContentClass {
            get {
                return ResourceManager.GetString("HEADER_ContentClass", resourceCulture);
            }
        }
        
        public static string HEADER_ContentDescription {
            get {
                return ResourceManager.GetString("HEADER_ContentDescription", resourceCulture);
            }
        }
        
        public static string HEADER_ContentDisposition {
            get {
                return ResourceManager.GetString("HEADER_ContentDisposition", resourceCulture);
            }
        }
        
        public static string HEADER_ContentDuration {
            get {
                return ResourceManager.GetString("HEADER_ContentDuration", resourceCulture);
            }
        }
        
        public static string HEADER_CONTENTID {
            get {
                return ResourceManager.GetString("HEADER_CONTENTID", resourceCulture);
            }
        }
        
        public static string HEADER_ContentLanguage {
            get {
                return ResourceManager.GetString("HEADER_ContentLanguage", resourceCulture);
            }
        }
        
        public static string HEADER_ContentLength {
            get {
                return ResourceManager.GetString("HEADER_ContentLength", resourceCulture);
            }
        }
        
        public static string HEADER_ContentLocation {
            get {
                return ResourceManager.GetString("HEADER_ContentLocation", resourceCulture);
            }
        }
        
        public static string HEADER_ContentMd5 {
            get {
                return ResourceManager.GetString("HEADER_ContentMd5", resourceCulture);
            }
        }
        
        public static string HEADER_ContentTransferEncoding {
            get {
                return ResourceManager.GetString("HEADER_ContentTransferEncoding", resourceCulture);
            }
        }
        
        public static string HEADER_ContentType {
            get {
                return ResourceManager.GetString("HEADER_ContentType", resourceCulture);
            }
        }
        
        public static string HEADER_Control {
            get {
                return ResourceManager.GetString("HEADER_Control", resourceCulture);
            }
        }
        
        public static string HEADER_Date {
            get {
                return ResourceManager.GetString("HEADER_Date", resourceCulture);
            }
        }
        
        public static string HEADER_DATESENT {
            get {
                return ResourceManager.GetString("HEADER_DATESENT", resourceCulture);
            }
        }
        
        public static string HEADER_DeferredDelivery {
            get {
                return ResourceManager.GetString("HEADER_DeferredDelivery", resourceCulture);
            }
        }
        
        public static string HEADER_DispositionNotificationTo {
            get {
                return ResourceManager.GetString("HEADER_DispositionNotificationTo", resourceCulture);
            }
        }
        
        public static string HEADER_Distribution {
            get {
                return ResourceManager.GetString("HEADER_Distribution", resourceCulture);
            }
        }
        
        public static string HEADER_DkimSignature {
            get {
                return ResourceManager.GetString("HEADER_DkimSignature", resourceCulture);
            }
        }
        
        public static string HEADER_DomainKeySignature {
            get {
                return ResourceManager.GetString("HEADER_DomainKeySignature", resourceCulture);
            }
        }
        
        public static string HEADER_Encoding {
            get {
                return ResourceManager.GetString("HEADER_Encoding", resourceCulture);
            }
        }
        
        public static string HEADER_Encrypted {
            get {
                return ResourceManager.GetString("HEADER_Encrypted", resourceCulture);
            }
        }
        
        public static string HEADER_Expires {
            get {
                return ResourceManager.GetString("HEADER_Expires", resourceCulture);
            }
        }
        
        public static string HEADER_ExpiryDate {
            get {
                return ResourceManager.GetString("HEADER_ExpiryDate", resourceCulture);
            }
        }
        
        public static string HEADER_FollowupTo {
            get {
                return ResourceManager.GetString("HEADER_FollowupTo", resourceCulture);
            }
        }
        
        public static string HEADER_FROM {
            get {
                return ResourceManager.GetString("HEADER_FROM", resourceCulture);
            }
        }
        
        public static string HEADER_IMPORTANCE {
            get {
                return ResourceManager.GetString("HEADER_IMPORTANCE", resourceCulture);
            }
        }
        
        public static string HEADER_InReplyTo {
            get {
                return ResourceManager.GetString("HEADER_InReplyTo", resourceCulture);
            }
        }
        
        public static string HEADER_KEYWORDS {
            get {
                return ResourceManager.GetString("HEADER_KEYWORDS", resourceCulture);
            }
        }
        
        public static string HEADER_Lines {
            get {
                return ResourceManager.GetString("HEADER_Lines", resourceCulture);
            }
        }
        
        public static string HEADER_ListHelp {
            get {
                return ResourceManager.GetString("HEADER_ListHelp", resourceCulture);
            }
        }
        
        public static string HEADER_ListSubscribe {
            get {
                return ResourceManager.GetString("HEADER_ListSubscribe", resourceCulture);
            }
        }
        
        public static string HEADER_ListUnsubscribe {
            get {
                return ResourceManager.GetString("HEADER_ListUnsubscribe", resourceCulture);
            }
        }
        
        public static string HEADER_MESSAGEID {
            get {
                return ResourceManager.GetString("HEADER_MESSAGEID", resourceCulture);
            }
        }
        
        public static string HEADER_MimeVersion {
            get {
                return ResourceManager.GetString("HEADER_MimeVersion", resourceCulture);
            }
        }
        
        public static string HEADER_Newsgroups {
            get {
                return ResourceManager.GetString("HEADER_Newsgroups", resourceCulture);
            }
        }
        
        public static string HEADER_NntpPostingHost {
            get {
                return ResourceManager.GetString("HEADER_NntpPostingHost", resourceCulture);
            }
        }
        
        public static string HEADER_Organization {
            get {
                return ResourceManager.GetString("HEADER_Organization", resourceCulture);
            }
        }
        
        public static string HEADER_Path {
            get {
                return ResourceManager.GetString("HEADER_Path", resourceCulture);
            }
        }
        
        public static string HEADER_Precedence {
            get {
                return ResourceManager.GetString("HEADER_Precedence", resourceCulture);
            }
        }
        
        public static string HEADER_Priority {
            get {
                return ResourceManager.GetString("HEADER_Priority", resourceCulture);
            }
        }
        
        public static string HEADER_Received {
            get {
                return ResourceManager.GetString("HEADER_Received", resourceCulture);
            }
        }
        
        public static string HEADER_References {
            get {
                return ResourceManager.GetString("HEADER_References", resourceCulture);
            }
        }
        
        public static string HEADER_ReplyBy {
            get {
                return ResourceManager.GetString("HEADER_ReplyBy", resourceCulture);
            }
        }
        
        public static string HEADER_REPLYTO {
            get {
                return ResourceManager.GetString("HEADER_REPLYTO", resourceCulture);
            }
        }
        
        public static string HEADER_ResentBcc {
            get {
                return ResourceManager.GetString("HEADER_ResentBcc", resourceCulture);
            }
        }
        
        public static string HEADER_ResentCc {
            get {
                return ResourceManager.GetString("HEADER_ResentCc", resourceCulture);
            }
        }
        
        public static string HEADER_ResentDate {
            get {
                return ResourceManager.GetString("HEADER_ResentDate", resourceCulture);
            }
        }
        
        public static string HEADER_ResentFrom {
            get {
                return ResourceManager.GetString("HEADER_ResentFrom", resourceCulture);
            }
        }
        
        public static string HEADER_ResentMessageId {
            get {
                return ResourceManager.GetString("HEADER_ResentMessageId", resourceCulture);
            }
        }
        
        public static string HEADER_ResentReplyTo {
            get {
                return ResourceManager.GetString("HEADER_ResentReplyTo", resourceCulture);
            }
        }
        
        public static string HEADER_ResentSender {
            get {
                return ResourceManager.GetString("HEADER_ResentSender", resourceCulture);
            }
        }
        
        public static string HEADER_ResentTo {
            get {
                return ResourceManager.GetString("HEADER_ResentTo", resourceCulture);
            }
        }
        
        public static string HEADER_ReturnPath {
            get {
                return ResourceManager.GetString("HEADER_ReturnPath", resourceCulture);
            }
        }
        
        public static string HEADER_ReturnReceiptTo {
            get {
                return ResourceManager.GetString("HEADER_ReturnReceiptTo", resourceCulture);
            }
        }
        
        public static string HEADER_SENDER {
            get {
                return ResourceManager.GetString("HEADER_SENDER", resourceCulture);
            }
        }
        
        public static string HEADER_Sensitivity {
            get {
                return ResourceManager.GetString("HEADER_Sensitivity", resourceCulture);
            }
        }
        
        public static string HEADER_Status {
            get {
                return ResourceManager.GetString("HEADER_Status", resourceCulture);
            }
        }
        
        public static string HEADER_SUBJECT {
            get {
                return ResourceManager.GetString("HEADER_SUBJECT", resourceCulture);
            }
        }
        
        public static string HEADER_Summary {
            get {
                return ResourceManager.GetString("HEADER_Summary", resourceCulture);
            }
        }
        
        public static string HEADER_Supersedes {
            get {
                return ResourceManager.GetString("HEADER_Supersedes", resourceCulture);
            }
        }
        
        public static string HEADER_TO {
            get {
                return ResourceManager.GetString("HEADER_TO", resourceCulture);
            }
        }
        
        public static string HEADER_Unknown {
            get {
                return ResourceManager.GetString("HEADER_Unknown", resourceCulture);
            }
        }
        
        public static string HEADER_UserAgent {
            get {
                return ResourceManager.GetString("HEADER_UserAgent", resourceCulture);
            }
        }
        
        public static string HEADER_XMailer {
            get {
                return ResourceManager.GetString("HEADER_XMailer", resourceCulture);
            }
        }
        
        public static string HEADER_XMSMailPriority {
            get {
                return ResourceManager.GetString("HEADER_XMSMailPriority", resourceCulture);
            }
        }
        
        public static string HEADER_XPriority {
            get {
                return ResourceManager.GetString("HEADER_XPriority", resourceCulture);
            }
        }
        
        public static string HEADER_XStatus {
            get {
                return ResourceManager.GetString("HEADER_XStatus", resourceCulture);
            }
        }
        
        public static string HeaderDataFilter {
            get {
                return ResourceManager.GetString("HeaderDataFilter", resourceCulture);
            }
        }
        
        public static string Higher {
            get {
                return ResourceManager.GetString("Higher", resourceCulture);
            }
        }
        
        public static string HighlightAndDialImmediately {
            get {
                return ResourceManager.GetString("HighlightAndDialImmediately", resourceCulture);
            }
        }
        
        public static string HistogramCumulationPoints {
            get {
                return ResourceManager.GetString("HistogramCumulationPoints", resourceCulture);
            }
        }
        
        public static string HistogramLength {
            get {
                return ResourceManager.GetString("HistogramLength", resourceCulture);
            }
        }
        
        public static string HistogrammConfiguration {
            get {
                return ResourceManager.GetString("HistogrammConfiguration", resourceCulture);
            }
        }
        
        public static string HistogramWidth {
            get {
                return ResourceManager.GetString("HistogramWidth", resourceCulture);
            }
        }
        
        public static string History {
            get {
                return ResourceManager.GetString("History", resourceCulture);
            }
        }
        
        public static string HistoryLength {
            get {
                return ResourceManager.GetString("HistoryLength", resourceCulture);
            }
        }
        
        public static string HistoryWidth {
            get {
                return ResourceManager.GetString("HistoryWidth", resourceCulture);
            }
        }
        
        public static string HitACDThreshold {
            get {
                return ResourceManager.GetString("HitACDThreshold", resourceCulture);
            }
        }
        
        public static string HitCampaignThreshold {
            get {
                return ResourceManager.GetString("HitCampaignThreshold", resourceCulture);
            }
        }
        
        public static string HK_AcceptContact {
            get {
                return ResourceManager.GetString("HK_AcceptContact", resourceCulture);
            }
        }
        
        public static string HK_Activity {
            get {
                return ResourceManager.GetString("HK_Activity", resourceCulture);
            }
        }
        
        public static string HK_HighlightAndDial {
            get {
                return ResourceManager.GetString("HK_HighlightAndDial", resourceCulture);
            }
        }
        
        public static string HK_InvokeSoftPhone {
            get {
                return ResourceManager.GetString("HK_InvokeSoftPhone", resourceCulture);
            }
        }
        
        public static string HK_Logoff {
            get {
                return ResourceManager.GetString("HK_Logoff", resourceCulture);
            }
        }
        
        public static string HK_PrivateEMail {
            get {
                return ResourceManager.GetString("HK_PrivateEMail", resourceCulture);
            }
        }
        
        public static string HK_PrivateFax {
            get {
                return ResourceManager.GetString("HK_PrivateFax", resourceCulture);
            }
        }
        
        public static string HK_PrivatePhoneCall {
            get {
                return ResourceManager.GetString("HK_PrivatePhoneCall", resourceCulture);
            }
        }
        
        public static string HK_QualifiedEMail {
            get {
                return ResourceManager.GetString("HK_QualifiedEMail", resourceCulture);
            }
        }
        
        public static string HK_QualifiedFax {
            get {
                return ResourceManager.GetString("HK_QualifiedFax", resourceCulture);
            }
        }
        
        public static string HK_QualifiedPhoneCall {
            get {
                return ResourceManager.GetString("HK_QualifiedPhoneCall", resourceCulture);
            }
        }
        
        public static string HK_TerminateDynamicWrapup {
            get {
                return ResourceManager.GetString("HK_TerminateDynamicWrapup", resourceCulture);
            }
        }
        
        public static string HK_Wrapup {
            get {
                return ResourceManager.GetString("HK_Wrapup", resourceCulture);
            }
        }
        
        public static string Hold {
            get {
                return ResourceManager.GetString("Hold", resourceCulture);
            }
        }
        
        public static string Holiday {
            get {
                return ResourceManager.GetString("Holiday", resourceCulture);
            }
        }
        
        public static string Holiday_Configuration {
            get {
                return ResourceManager.GetString("Holiday_Configuration", resourceCulture);
            }
        }
        
        public static string HolidayClosedTemplate {
            get {
                return ResourceManager.GetString("HolidayClosedTemplate", resourceCulture);
            }
        }
        
        public static string HolidayCount {
            get {
                return ResourceManager.GetString("HolidayCount", resourceCulture);
            }
        }
        
        public static string HolidayCreate {
            get {
                return ResourceManager.GetString("HolidayCreate", resourceCulture);
            }
        }
        
        public static string HolidayDelete {
            get {
                return ResourceManager.GetString("HolidayDelete", resourceCulture);
            }
        }
        
        public static string HolidayForm {
            get {
                return ResourceManager.GetString("HolidayForm", resourceCulture);
            }
        }
        
        public static string HolidayOpenHere {
            get {
                return ResourceManager.GetString("HolidayOpenHere", resourceCulture);
            }
        }
        
        public static string Holidays {
            get {
                return ResourceManager.GetString("Holidays", resourceCulture);
            }
        }
        
        public static string HolidaysAdded {
            get {
                return ResourceManager.GetString("HolidaysAdded", resourceCulture);
            }
        }
        
        public static string HolidaySave {
            get {
                return ResourceManager.GetString("HolidaySave", resourceCulture);
            }
        }
        
        public static string HookOff {
            get {
                return ResourceManager.GetString("HookOff", resourceCulture);
            }
        }
        
        public static string HookOn {
            get {
                return ResourceManager.GetString("HookOn", resourceCulture);
            }
        }
        
        public static string HotKeyHookOffLBL {
            get {
                return ResourceManager.GetString("HotKeyHookOffLBL", resourceCulture);
            }
        }
        
        public static string HotKeyHookOnLBL {
            get {
                return ResourceManager.GetString("HotKeyHookOnLBL", resourceCulture);
            }
        }
        
        public static string HotKeyModifierLBL {
            get {
                return ResourceManager.GetString("HotKeyModifierLBL", resourceCulture);
            }
        }
        
        public static string HotKeyPauseLBL {
            get {
                return ResourceManager.GetString("HotKeyPauseLBL", resourceCulture);
            }
        }
        
        public static string HotKeyPhoneLBL {
            get {
                return ResourceManager.GetString("HotKeyPhoneLBL", resourceCulture);
            }
        }
        
        public static string HotKeyQuitLBL {
            get {
                return ResourceManager.GetString("HotKeyQuitLBL", resourceCulture);
            }
        }
        
        public static string HotKeys {
            get {
                return ResourceManager.GetString("HotKeys", resourceCulture);
            }
        }
        
        public static string HotKeysON {
            get {
                return ResourceManager.GetString("HotKeysON", resourceCulture);
            }
        }
        
        public static string HotKeyWrapupLBL {
            get {
                return ResourceManager.GetString("HotKeyWrapupLBL", resourceCulture);
            }
        }
        
        public static string HotKeyWrapupTerminateLBL {
            get {
                return ResourceManager.GetString("HotKeyWrapupTerminateLBL", resourceCulture);
            }
        }
        
        public static string HOTSTANDBY {
            get {
                return ResourceManager.GetString("HOTSTANDBY", resourceCulture);
            }
        }
        
        public static string HOTSTANDBYPRODUCTION {
            get {
                return ResourceManager.GetString("HOTSTANDBYPRODUCTION", resourceCulture);
            }
        }
        
        public static string HOTSTANDBYSTANDBY {
            get {
                return ResourceManager.GetString("HOTSTANDBYSTANDBY", resourceCulture);
            }
        }
        
        public static string Hour {
            get {
                return ResourceManager.GetString("Hour", resourceCulture);
            }
        }
        
        public static string HunspellDic {
            get {
                return ResourceManager.GetString("HunspellDic", resourceCulture);
            }
        }
        
        public static string IdentifierExpected {
            get {
                return ResourceManager.GetString("IdentifierExpected", resourceCulture);
            }
        }
        
        public static string Idle {
            get {
                return ResourceManager.GetString("Idle", resourceCulture);
            }
        }
        
        public static string IdleDuration {
            get {
                return ResourceManager.GetString("IdleDuration", resourceCulture);
            }
        }
        
        public static string IifRequiresThreeArgs {
            get {
                return ResourceManager.GetString("IifRequiresThreeArgs", resourceCulture);
            }
        }
        
        public static string ImageIndicators {
            get {
                return ResourceManager.GetString("ImageIndicators", resourceCulture);
            }
        }
        
        public static string Images {
            get {
                return ResourceManager.GetString("Images", resourceCulture);
            }
        }
        
        public static string ImportHoliday {
            get {
                return ResourceManager.GetString("ImportHoliday", resourceCulture);
            }
        }
        
        public static string ImportLayout {
            get {
                return ResourceManager.GetString("ImportLayout", resourceCulture);
            }
        }
        
        public static string ImportReport {
            get {
                return ResourceManager.GetString("ImportReport", resourceCulture);
            }
        }
        
        public static string Inactive {
            get {
                return ResourceManager.GetString("Inactive", resourceCulture);
            }
        }
        
        public static string InBand {
            get {
                return ResourceManager.GetString("InBand", resourceCulture);
            }
        }
        
        public static string Inbound {
            get {
                return ResourceManager.GetString("Inbound", resourceCulture);
            }
        }
        
        public static string InboundCall {
            get {
                return ResourceManager.GetString("InboundCall", resourceCulture);
            }
        }
        
        public static string InboundCallTime {
            get {
                return ResourceManager.GetString("InboundCallTime", resourceCulture);
            }
        }
        
        public static string InboundEMail {
            get {
                return ResourceManager.GetString("InboundEMail", resourceCulture);
            }
        }
        
        public static string InboundFax {
            get {
                return ResourceManager.GetString("InboundFax", resourceCulture);
            }
        }
        
        public static string InboundPhonecall {
            get {
                return ResourceManager.GetString("InboundPhonecall", resourceCulture);
            }
        }
        
        public static string InboundPhonecallChartFrom {
            get {
                return ResourceManager.GetString("InboundPhonecallChartFrom", resourceCulture);
            }
        }
        
        public static string InboundPhonecallChartTill {
            get {
                return ResourceManager.GetString("InboundPhonecallChartTill", resourceCulture);
            }
        }
        
        public static string InboundPhoneCallStatisticsE {
            get {
                return ResourceManager.GetString("InboundPhoneCallStatisticsE", resourceCulture);
            }
        }
        
        public static string InboundStatistics {
            get {
                return ResourceManager.GetString("InboundStatistics", resourceCulture);
            }
        }
        
        public static string InCompact {
            get {
                return ResourceManager.GetString("InCompact", resourceCulture);
            }
        }
        
        public static string InCompactReport {
            get {
                return ResourceManager.GetString("InCompactReport", resourceCulture);
            }
        }
        
        public static string IncompatibleOperand {
            get {
                return ResourceManager.GetString("IncompatibleOperand", resourceCulture);
            }
        }
        
        public static string IncompatibleOperands {
            get {
                return ResourceManager.GetString("IncompatibleOperands", resourceCulture);
            }
        }
        
        public static string Indicator {
            get {
                return ResourceManager.GetString("Indicator", resourceCulture);
            }
        }
        
        public static string IndicatorType {
            get {
                return ResourceManager.GetString("IndicatorType", resourceCulture);
            }
        }
        
        public static string InEnterprise {
            get {
                return ResourceManager.GetString("InEnterprise", resourceCulture);
            }
        }
        
        public static string info {
            get {
                return ResourceManager.GetString("info", resourceCulture);
            }
        }
        
        public static string InfoBlockField {
            get {
                return ResourceManager.GetString("InfoBlockField", resourceCulture);
            }
        }
        
        public static string InfoNotActive {
            get {
                return ResourceManager.GetString("InfoNotActive", resourceCulture);
            }
        }
        
        public static string InformationProgressBars {
            get {
                return ResourceManager.GetString("InformationProgressBars", resourceCulture);
            }
        }
        
        public static string InNextVersion {
            get {
                return ResourceManager.GetString("InNextVersion", resourceCulture);
            }
        }
        
        public static string InSynchronization {
            get {
                return ResourceManager.GetString("InSynchronization", resourceCulture);
            }
        }
        
        public static string Internal {
            get {
                return ResourceManager.GetString("Internal", resourceCulture);
            }
        }
        
        public static string InternalHistogram {
            get {
                return ResourceManager.GetString("InternalHistogram", resourceCulture);
            }
        }
        
        public static string InternalNumberString {
            get {
                return ResourceManager.GetString("InternalNumberString", resourceCulture);
            }
        }
        
        public static string INTRUSION_Conference {
            get {
                return ResourceManager.GetString("INTRUSION_Conference", resourceCulture);
            }
        }
        
        public static string INTRUSION_Listen {
            get {
                return ResourceManager.GetString("INTRUSION_Listen", resourceCulture);
            }
        }
        
        public static string INTRUSION_None {
            get {
                return ResourceManager.GetString("INTRUSION_None", resourceCulture);
            }
        }
        
        public static string INTRUSION_Whisper {
            get {
                return ResourceManager.GetString("INTRUSION_Whisper", resourceCulture);
            }
        }
        
        public static string InvalidCharacter {
            get {
                return ResourceManager.GetString("InvalidCharacter", resourceCulture);
            }
        }
        
        public static string InvalidCharacterLiteral {
            get {
                return ResourceManager.GetString("InvalidCharacterLiteral", resourceCulture);
            }
        }
        
        public static string INVALIDHARDWARE {
            get {
                return ResourceManager.GetString("INVALIDHARDWARE", resourceCulture);
            }
        }
        
        public static string InvalidIndex {
            get {
                return ResourceManager.GetString("InvalidIndex", resourceCulture);
            }
        }
        
        public static string InvalidIntegerLiteral {
            get {
                return ResourceManager.GetString("InvalidIntegerLiteral", resourceCulture);
            }
        }
        
        public static string InvalidRealLiteral {
            get {
                return ResourceManager.GetString("InvalidRealLiteral", resourceCulture);
            }
        }
        
        public static string IPAddress {
            get {
                return ResourceManager.GetString("IPAddress", resourceCulture);
            }
        }
        
        public static string isActivated {
            get {
                return ResourceManager.GetString("isActivated", resourceCulture);
            }
        }
        
        public static string IsBusyTime {
            get {
                return ResourceManager.GetString("IsBusyTime", resourceCulture);
            }
        }
        
        public static string IsCallerData {
            get {
                return ResourceManager.GetString("IsCallerData", resourceCulture);
            }
        }
        
        public static string isDeleted {
            get {
                return ResourceManager.GetString("isDeleted", resourceCulture);
            }
        }
        
        public static string IsDummy {
            get {
                return ResourceManager.GetString("IsDummy", resourceCulture);
            }
        }
        
        public static string IsEMailSupervised {
            get {
                return ResourceManager.GetString("IsEMailSupervised", resourceCulture);
            }
        }
        
        public static string IsEMailSupervisedCB {
            get {
                return ResourceManager.GetString("IsEMailSupervisedCB", resourceCulture);
            }
        }
        
        public static string isEvaluation {
            get {
                return ResourceManager.GetString("isEvaluation", resourceCulture);
            }
        }
        
        public static string IsLoginAllowed {
            get {
                return ResourceManager.GetString("IsLoginAllowed", resourceCulture);
            }
        }
        
        public static string IsRecording {
            get {
                return ResourceManager.GetString("IsRecording", resourceCulture);
            }
        }
        
        public static string IsRootAdmin {
            get {
                return ResourceManager.GetString("IsRootAdmin", resourceCulture);
            }
        }
        
        public static string IsSupervised {
            get {
                return ResourceManager.GetString("IsSupervised", resourceCulture);
            }
        }
        
        public static string IsSuperVisor {
            get {
                return ResourceManager.GetString("IsSuperVisor", resourceCulture);
            }
        }
        
        public static string isSUS {
            get {
                return ResourceManager.GetString("isSUS", resourceCulture);
            }
        }
        
        public static string IsToBig {
            get {
                return ResourceManager.GetString("IsToBig", resourceCulture);
            }
        }
        
        public static string IsVisible {
            get {
                return ResourceManager.GetString("IsVisible", resourceCulture);
            }
        }
        
        public static string Italics {
            get {
                return ResourceManager.GetString("Italics", resourceCulture);
            }
        }
        
        public static string KeepConversationsAlive {
            get {
                return ResourceManager.GetString("KeepConversationsAlive", resourceCulture);
            }
        }
        
        public static string KeepLevelPercent {
            get {
                return ResourceManager.GetString("KeepLevelPercent", resourceCulture);
            }
        }
        
        public static string KeepLevelSeconds {
            get {
                return ResourceManager.GetString("KeepLevelSeconds", resourceCulture);
            }
        }
        
        public static string Key {
            get {
                return ResourceManager.GetString("Key", resourceCulture);
            }
        }
        
        public static string KeyDBAccFailed {
            get {
                return ResourceManager.GetString("KeyDBAccFailed", resourceCulture);
            }
        }
        
        public static string KeyDisabled {
            get {
                return ResourceManager.GetString("KeyDisabled", resourceCulture);
            }
        }
        
        public static string KeyIncompatibleManufacturerType {
            get {
                return ResourceManager.GetString("KeyIncompatibleManufacturerType", resourceCulture);
            }
        }
        
        public static string KeyInList {
            get {
                return ResourceManager.GetString("KeyInList", resourceCulture);
            }
        }
        
        public static string KeyMalformed {
            get {
                return ResourceManager.GetString("KeyMalformed", resourceCulture);
            }
        }
        
        public static string KeyOK {
            get {
                return ResourceManager.GetString("KeyOK", resourceCulture);
            }
        }
        
        public static string KeyServerKeyDoesNotExist {
            get {
                return ResourceManager.GetString("KeyServerKeyDoesNotExist", resourceCulture);
            }
        }
        
        public static string KeyUndefinedError {
            get {
                return ResourceManager.GetString("KeyUndefinedError", resourceCulture);
            }
        }
        
        public static string KeyWrong {
            get {
                return ResourceManager.GetString("KeyWrong", resourceCulture);
            }
        }
        
        public static string KeyWrongServerType {
            get {
                return ResourceManager.GetString("KeyWrongServerType", resourceCulture);
            }
        }
        
        public static string KnownAgent {
            get {
                return ResourceManager.GetString("KnownAgent", resourceCulture);
            }
        }
        
        public static string KnownUser {
            get {
                return ResourceManager.GetString("KnownUser", resourceCulture);
            }
        }
        
        public static string LabelDesigner {
            get {
                return ResourceManager.GetString("LabelDesigner", resourceCulture);
            }
        }
        
        public static string Labels {
            get {
                return ResourceManager.GetString("Labels", resourceCulture);
            }
        }
        
        public static string Language {
            get {
                return ResourceManager.GetString("Language", resourceCulture);
            }
        }
    }
}
