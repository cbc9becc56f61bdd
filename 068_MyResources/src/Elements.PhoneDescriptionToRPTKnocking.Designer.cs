namespace My.Resources {
    public partial class Elements {

        public static string PhoneDescription {
            get {
                return ResourceManager.GetString("PhoneDescription", resourceCulture);
            }
        }

        public static string PhoneField {
            get {
                return ResourceManager.GetString("PhoneField", resourceCulture);
            }
        }

        public static string PhoneName {
            get {
                return ResourceManager.GetString("PhoneName", resourceCulture);
            }
        }

        public static string PhoneNumber {
            get {
                return ResourceManager.GetString("PhoneNumber", resourceCulture);
            }
        }

        public static string PhoneNumbers {
            get {
                return ResourceManager.GetString("PhoneNumbers", resourceCulture);
            }
        }

        public static string PhoneNumberType {
            get {
                return ResourceManager.GetString("PhoneNumberType", resourceCulture);
            }
        }

        public static string PhoneNumberTypeCreate {
            get {
                return ResourceManager.GetString("PhoneNumberTypeCreate", resourceCulture);
            }
        }

        public static string PhoneNumberTypeDelete {
            get {
                return ResourceManager.GetString("PhoneNumberTypeDelete", resourceCulture);
            }
        }

        public static string PhoneNumberTypeSave {
            get {
                return ResourceManager.GetString("PhoneNumberTypeSave", resourceCulture);
            }
        }

        public static string PhoneOK {
            get {
                return ResourceManager.GetString("PhoneOK", resourceCulture);
            }
        }

        public static string Pick {
            get {
                return ResourceManager.GetString("Pick", resourceCulture);
            }
        }

        public static string PickMode_AgentDispatch {
            get {
                return ResourceManager.GetString("PickMode_AgentDispatch", resourceCulture);
            }
        }

        public static string PickMode_ManagerDispatch {
            get {
                return ResourceManager.GetString("PickMode_ManagerDispatch", resourceCulture);
            }
        }

        public static string PickMode_MCCPick {
            get {
                return ResourceManager.GetString("PickMode_MCCPick", resourceCulture);
            }
        }

        public static string PickMode_SwyxPick {
            get {
                return ResourceManager.GetString("PickMode_SwyxPick", resourceCulture);
            }
        }

        public static string PickMode_SwyxPush {
            get {
                return ResourceManager.GetString("PickMode_SwyxPush", resourceCulture);
            }
        }

        public static string PickMode_Undefined {
            get {
                return ResourceManager.GetString("PickMode_Undefined", resourceCulture);
            }
        }

        public static string PlaceCallAsVIP {
            get {
                return ResourceManager.GetString("PlaceCallAsVIP", resourceCulture);
            }
        }

        public static string PlayBack {
            get {
                return ResourceManager.GetString("PlayBack", resourceCulture);
            }
        }

        public static string PlayToAgent {
            get {
                return ResourceManager.GetString("PlayToAgent", resourceCulture);
            }
        }

        public static string PlayToAll {
            get {
                return ResourceManager.GetString("PlayToAll", resourceCulture);
            }
        }

        public static string POPPassword {
            get {
                return ResourceManager.GetString("POPPassword", resourceCulture);
            }
        }

        public static string POPServer {
            get {
                return ResourceManager.GetString("POPServer", resourceCulture);
            }
        }

        public static string POPTest {
            get {
                return ResourceManager.GetString("POPTest", resourceCulture);
            }
        }

        public static string POPUserName {
            get {
                return ResourceManager.GetString("POPUserName", resourceCulture);
            }
        }

        public static string Port {
            get {
                return ResourceManager.GetString("Port", resourceCulture);
            }
        }

        public static string Port6007ConnectionFailed {
            get {
                return ResourceManager.GetString("Port6007ConnectionFailed", resourceCulture);
            }
        }

        public static string Position {
            get {
                return ResourceManager.GetString("Position", resourceCulture);
            }
        }

        public static string PostCallHandling {
            get {
                return ResourceManager.GetString("PostCallHandling", resourceCulture);
            }
        }

        public static string PostCallTransfer {
            get {
                return ResourceManager.GetString("PostCallTransfer", resourceCulture);
            }
        }

        public static string PowerDialerCheckHint {
            get {
                return ResourceManager.GetString("PowerDialerCheckHint", resourceCulture);
            }
        }

        public static string PowerDialerEx {
            get {
                return ResourceManager.GetString("PowerDialerEx", resourceCulture);
            }
        }

        public static string PowerDialerFailed {
            get {
                return ResourceManager.GetString("PowerDialerFailed", resourceCulture);
            }
        }

        public static string PowerDialerPerformanceSettings {
            get {
                return ResourceManager.GetString("PowerDialerPerformanceSettings", resourceCulture);
            }
        }

        public static string PowerDialerSuccess {
            get {
                return ResourceManager.GetString("PowerDialerSuccess", resourceCulture);
            }
        }

        public static string PowerDialerTestResult {
            get {
                return ResourceManager.GetString("PowerDialerTestResult", resourceCulture);
            }
        }

        public static string PowerLicenses {
            get {
                return ResourceManager.GetString("PowerLicenses", resourceCulture);
            }
        }

        public static string PredictiveBroadcast {
            get {
                return ResourceManager.GetString("PredictiveBroadcast", resourceCulture);
            }
        }

        public static string PredictiveCampaignMembership {
            get {
                return ResourceManager.GetString("PredictiveCampaignMembership", resourceCulture);
            }
        }

        public static string PredictiveDialer {
            get {
                return ResourceManager.GetString("PredictiveDialer", resourceCulture);
            }
        }

        public static string PredictiveDialerLogin {
            get {
                return ResourceManager.GetString("PredictiveDialerLogin", resourceCulture);
            }
        }

        public static string PredictiveDialerSettings {
            get {
                return ResourceManager.GetString("PredictiveDialerSettings", resourceCulture);
            }
        }

        public static string PREDICTIVEPRODUCTION {
            get {
                return ResourceManager.GetString("PREDICTIVEPRODUCTION", resourceCulture);
            }
        }

        public static string PREDICTIVESTANDBY {
            get {
                return ResourceManager.GetString("PREDICTIVESTANDBY", resourceCulture);
            }
        }

        public static string PREDICTIVESUS {
            get {
                return ResourceManager.GetString("PREDICTIVESUS", resourceCulture);
            }
        }

        public static string PrepareLic {
            get {
                return ResourceManager.GetString("PrepareLic", resourceCulture);
            }
        }

        public static string Presence {
            get {
                return ResourceManager.GetString("Presence", resourceCulture);
            }
        }

        public static string Presented {
            get {
                return ResourceManager.GetString("Presented", resourceCulture);
            }
        }

        public static string PresentedInboundPhonecalls {
            get {
                return ResourceManager.GetString("PresentedInboundPhonecalls", resourceCulture);
            }
        }

        public static string PresentedNumberAndPrefix {
            get {
                return ResourceManager.GetString("PresentedNumberAndPrefix", resourceCulture);
            }
        }

        public static string Preview {
            get {
                return ResourceManager.GetString("Preview", resourceCulture);
            }
        }

        public static string PreviewCampaignMembership {
            get {
                return ResourceManager.GetString("PreviewCampaignMembership", resourceCulture);
            }
        }

        public static string PreviewDialer {
            get {
                return ResourceManager.GetString("PreviewDialer", resourceCulture);
            }
        }

        public static string PreviewLicenses {
            get {
                return ResourceManager.GetString("PreviewLicenses", resourceCulture);
            }
        }

        public static string PREVIEWPRODUCTION {
            get {
                return ResourceManager.GetString("PREVIEWPRODUCTION", resourceCulture);
            }
        }

        public static string PREVIEWSTANDBY {
            get {
                return ResourceManager.GetString("PREVIEWSTANDBY", resourceCulture);
            }
        }

        public static string PREVIEWSUS {
            get {
                return ResourceManager.GetString("PREVIEWSUS", resourceCulture);
            }
        }

        public static string PreviewTime {
            get {
                return ResourceManager.GetString("PreviewTime", resourceCulture);
            }
        }

        public static string PreviousAgents {
            get {
                return ResourceManager.GetString("PreviousAgents", resourceCulture);
            }
        }

        public static string PrimaryKeyField {
            get {
                return ResourceManager.GetString("PrimaryKeyField", resourceCulture);
            }
        }

        public static string Print {
            get {
                return ResourceManager.GetString("Print", resourceCulture);
            }
        }

        public static string PrintAgentStatistics {
            get {
                return ResourceManager.GetString("PrintAgentStatistics", resourceCulture);
            }
        }

        public static string PrintEmailStatistics {
            get {
                return ResourceManager.GetString("PrintEmailStatistics", resourceCulture);
            }
        }

        public static string PrintFaxStatistics {
            get {
                return ResourceManager.GetString("PrintFaxStatistics", resourceCulture);
            }
        }

        public static string PrintInboundStatistics {
            get {
                return ResourceManager.GetString("PrintInboundStatistics", resourceCulture);
            }
        }

        public static string PrintoutboundStatistics {
            get {
                return ResourceManager.GetString("PrintoutboundStatistics", resourceCulture);
            }
        }

        public static string Priority {
            get {
                return ResourceManager.GetString("Priority", resourceCulture);
            }
        }

        public static string PriorityEscalated {
            get {
                return ResourceManager.GetString("PriorityEscalated", resourceCulture);
            }
        }

        public static string PrivateCallRecordingFileName {
            get {
                return ResourceManager.GetString("PrivateCallRecordingFileName", resourceCulture);
            }
        }

        public static string PrivateCallRecordingPath {
            get {
                return ResourceManager.GetString("PrivateCallRecordingPath", resourceCulture);
            }
        }

        public static string Product {
            get {
                return ResourceManager.GetString("Product", resourceCulture);
            }
        }

        public static string Production {
            get {
                return ResourceManager.GetString("Production", resourceCulture);
            }
        }

        public static string ProfileCreate {
            get {
                return ResourceManager.GetString("ProfileCreate", resourceCulture);
            }
        }

        public static string ProfileDelete {
            get {
                return ResourceManager.GetString("ProfileDelete", resourceCulture);
            }
        }

        public static string ProfileFirst {
            get {
                return ResourceManager.GetString("ProfileFirst", resourceCulture);
            }
        }

        public static string ProfileGroupMembership {
            get {
                return ResourceManager.GetString("ProfileGroupMembership", resourceCulture);
            }
        }

        public static string ProfileSave {
            get {
                return ResourceManager.GetString("ProfileSave", resourceCulture);
            }
        }

        public static string Properties {
            get {
                return ResourceManager.GetString("Properties", resourceCulture);
            }
        }

        public static string Proxy {
            get {
                return ResourceManager.GetString("Proxy", resourceCulture);
            }
        }

        public static string PublicNumberString {
            get {
                return ResourceManager.GetString("PublicNumberString", resourceCulture);
            }
        }

        public static string Qualification {
            get {
                return ResourceManager.GetString("Qualification", resourceCulture);
            }
        }

        public static string QualificationChangePermissions {
            get {
                return ResourceManager.GetString("QualificationChangePermissions", resourceCulture);
            }
        }

        public static string Qualifications {
            get {
                return ResourceManager.GetString("Qualifications", resourceCulture);
            }
        }

        public static string Quarter {
            get {
                return ResourceManager.GetString("Quarter", resourceCulture);
            }
        }

        public static string QueuedTimeSpan {
            get {
                return ResourceManager.GetString("QueuedTimeSpan", resourceCulture);
            }
        }

        public static string QUEUEPRODUCTION {
            get {
                return ResourceManager.GetString("QUEUEPRODUCTION", resourceCulture);
            }
        }

        public static string QUEUESTANDBY {
            get {
                return ResourceManager.GetString("QUEUESTANDBY", resourceCulture);
            }
        }

        public static string QUEUESUS {
            get {
                return ResourceManager.GetString("QUEUESUS", resourceCulture);
            }
        }

        public static string QueueTime {
            get {
                return ResourceManager.GetString("QueueTime", resourceCulture);
            }
        }

        public static string QuickLanguage {
            get {
                return ResourceManager.GetString("QuickLanguage", resourceCulture);
            }
        }

        public static string QuickPick {
            get {
                return ResourceManager.GetString("QuickPick", resourceCulture);
            }
        }

        public static string QuickPickedBy {
            get {
                return ResourceManager.GetString("QuickPickedBy", resourceCulture);
            }
        }

        public static string QuickSkill {
            get {
                return ResourceManager.GetString("QuickSkill", resourceCulture);
            }
        }

        public static string RaiseOnPassiveServer {
            get {
                return ResourceManager.GetString("RaiseOnPassiveServer", resourceCulture);
            }
        }

        public static string RaiseTime {
            get {
                return ResourceManager.GetString("RaiseTime", resourceCulture);
            }
        }

        public static string RangeBars {
            get {
                return ResourceManager.GetString("RangeBars", resourceCulture);
            }
        }

        public static string Ranges {
            get {
                return ResourceManager.GetString("Ranges", resourceCulture);
            }
        }

        public static string RateInboundCalls {
            get {
                return ResourceManager.GetString("RateInboundCalls", resourceCulture);
            }
        }

        public static string RateInboundHandledCalls {
            get {
                return ResourceManager.GetString("RateInboundHandledCalls", resourceCulture);
            }
        }

        public static string RateOutboundCalls {
            get {
                return ResourceManager.GetString("RateOutboundCalls", resourceCulture);
            }
        }

        public static string RateOutboundHandledCalls {
            get {
                return ResourceManager.GetString("RateOutboundHandledCalls", resourceCulture);
            }
        }

        public static string RateRejectedInboundCalls {
            get {
                return ResourceManager.GetString("RateRejectedInboundCalls", resourceCulture);
            }
        }

        public static string RateRejectedOutboundCalls {
            get {
                return ResourceManager.GetString("RateRejectedOutboundCalls", resourceCulture);
            }
        }

        public static string Reachability {
            get {
                return ResourceManager.GetString("Reachability", resourceCulture);
            }
        }

        public static string RealActiveDuration {
            get {
                return ResourceManager.GetString("RealActiveDuration", resourceCulture);
            }
        }

        public static string ReallyReset {
            get {
                return ResourceManager.GetString("ReallyReset", resourceCulture);
            }
        }

        public static string RealtimeMonitoring {
            get {
                return ResourceManager.GetString("RealtimeMonitoring", resourceCulture);
            }
        }

        public static string ReasonACD {
            get {
                return ResourceManager.GetString("ReasonACD", resourceCulture);
            }
        }

        public static string ReasonActivitiesCompact {
            get {
                return ResourceManager.GetString("ReasonActivitiesCompact", resourceCulture);
            }
        }

        public static string ReasonActivitiesEnterprise {
            get {
                return ResourceManager.GetString("ReasonActivitiesEnterprise", resourceCulture);
            }
        }

        public static string ReasonAgent {
            get {
                return ResourceManager.GetString("ReasonAgent", resourceCulture);
            }
        }

        public static string ReasonCampaignConstraints {
            get {
                return ResourceManager.GetString("ReasonCampaignConstraints", resourceCulture);
            }
        }

        public static string ReasonDialMode {
            get {
                return ResourceManager.GetString("ReasonDialMode", resourceCulture);
            }
        }

        public static string ReasonGroups {
            get {
                return ResourceManager.GetString("ReasonGroups", resourceCulture);
            }
        }

        public static string ReasonLanguage {
            get {
                return ResourceManager.GetString("ReasonLanguage", resourceCulture);
            }
        }

        public static string ReasonManager {
            get {
                return ResourceManager.GetString("ReasonManager", resourceCulture);
            }
        }

        public static string ReasonPhoneClass {
            get {
                return ResourceManager.GetString("ReasonPhoneClass", resourceCulture);
            }
        }

        public static string ReasonReporting {
            get {
                return ResourceManager.GetString("ReasonReporting", resourceCulture);
            }
        }

        public static string ReasonSkillProfiles {
            get {
                return ResourceManager.GetString("ReasonSkillProfiles", resourceCulture);
            }
        }

        public static string ReasonSkills {
            get {
                return ResourceManager.GetString("ReasonSkills", resourceCulture);
            }
        }

        public static string ReasonVIPClass {
            get {
                return ResourceManager.GetString("ReasonVIPClass", resourceCulture);
            }
        }

        public static string RecalculateReportData {
            get {
                return ResourceManager.GetString("RecalculateReportData", resourceCulture);
            }
        }

        public static string Received {
            get {
                return ResourceManager.GetString("Received", resourceCulture);
            }
        }

        public static string ReceivedAttachementList {
            get {
                return ResourceManager.GetString("ReceivedAttachementList", resourceCulture);
            }
        }

        public static string ReceivedAttachements {
            get {
                return ResourceManager.GetString("ReceivedAttachements", resourceCulture);
            }
        }

        public static string ReceivedTime {
            get {
                return ResourceManager.GetString("ReceivedTime", resourceCulture);
            }
        }

        public static string Receiving {
            get {
                return ResourceManager.GetString("Receiving", resourceCulture);
            }
        }

        public static string Recipient {
            get {
                return ResourceManager.GetString("Recipient", resourceCulture);
            }
        }

        public static string RecordFileLocation {
            get {
                return ResourceManager.GetString("RecordFileLocation", resourceCulture);
            }
        }

        public static string RecordFileTemplate {
            get {
                return ResourceManager.GetString("RecordFileTemplate", resourceCulture);
            }
        }

        public static string RecordingFailedToSave {
            get {
                return ResourceManager.GetString("RecordingFailedToSave", resourceCulture);
            }
        }

        public static string RedialAtAbandon {
            get {
                return ResourceManager.GetString("RedialAtAbandon", resourceCulture);
            }
        }

        public static string RedialAtBusy {
            get {
                return ResourceManager.GetString("RedialAtBusy", resourceCulture);
            }
        }

        public static string RedialAtNoAgent {
            get {
                return ResourceManager.GetString("RedialAtNoAgent", resourceCulture);
            }
        }

        public static string RedialAtSecondary {
            get {
                return ResourceManager.GetString("RedialAtSecondary", resourceCulture);
            }
        }

        public static string RedialAtUnreachable {
            get {
                return ResourceManager.GetString("RedialAtUnreachable", resourceCulture);
            }
        }

        public static string RedialConfig {
            get {
                return ResourceManager.GetString("RedialConfig", resourceCulture);
            }
        }

        public static string RedialConfiguration {
            get {
                return ResourceManager.GetString("RedialConfiguration", resourceCulture);
            }
        }

        public static string RedialOccurrenceConfig {
            get {
                return ResourceManager.GetString("RedialOccurrenceConfig", resourceCulture);
            }
        }

        public static string RedialSettings {
            get {
                return ResourceManager.GetString("RedialSettings", resourceCulture);
            }
        }

        public static string RedialTimeField {
            get {
                return ResourceManager.GetString("RedialTimeField", resourceCulture);
            }
        }

        public static string Refresh {
            get {
                return ResourceManager.GetString("Refresh", resourceCulture);
            }
        }

        public static string RefreshReport {
            get {
                return ResourceManager.GetString("RefreshReport", resourceCulture);
            }
        }

        public static string Regards {
            get {
                return ResourceManager.GetString("Regards", resourceCulture);
            }
        }

        public static string RegExpression {
            get {
                return ResourceManager.GetString("RegExpression", resourceCulture);
            }
        }

        public static string RegisterAgentsAsLastInboundCall {
            get {
                return ResourceManager.GetString("RegisterAgentsAsLastInboundCall", resourceCulture);
            }
        }

        public static string RegisterAgentsAsLastInboundEMail {
            get {
                return ResourceManager.GetString("RegisterAgentsAsLastInboundEMail", resourceCulture);
            }
        }

        public static string RegisterAgentsAsLastInboundFax {
            get {
                return ResourceManager.GetString("RegisterAgentsAsLastInboundFax", resourceCulture);
            }
        }

        public static string RegisterAgentsAsLastOutboundCall {
            get {
                return ResourceManager.GetString("RegisterAgentsAsLastOutboundCall", resourceCulture);
            }
        }

        public static string RegOption_Compiled {
            get {
                return ResourceManager.GetString("RegOption_Compiled", resourceCulture);
            }
        }

        public static string RegOption_CultureInvariant {
            get {
                return ResourceManager.GetString("RegOption_CultureInvariant", resourceCulture);
            }
        }

        public static string RegOption_ECMAScript {
            get {
                return ResourceManager.GetString("RegOption_ECMAScript", resourceCulture);
            }
        }

        public static string RegOption_ExplicitCapture {
            get {
                return ResourceManager.GetString("RegOption_ExplicitCapture", resourceCulture);
            }
        }

        public static string RegOption_IgnoreCase {
            get {
                return ResourceManager.GetString("RegOption_IgnoreCase", resourceCulture);
            }
        }

        public static string RegOption_IgnorePatternWhitespace {
            get {
                return ResourceManager.GetString("RegOption_IgnorePatternWhitespace", resourceCulture);
            }
        }

        public static string RegOption_Multiline {
            get {
                return ResourceManager.GetString("RegOption_Multiline", resourceCulture);
            }
        }

        public static string RegOption_None {
            get {
                return ResourceManager.GetString("RegOption_None", resourceCulture);
            }
        }

        public static string RegOption_RightToLeft {
            get {
                return ResourceManager.GetString("RegOption_RightToLeft", resourceCulture);
            }
        }

        public static string RegOption_Singleline {
            get {
                return ResourceManager.GetString("RegOption_Singleline", resourceCulture);
            }
        }

        public static string RegularExpressionFilter {
            get {
                return ResourceManager.GetString("RegularExpressionFilter", resourceCulture);
            }
        }

        public static string RegularExpressionOptions {
            get {
                return ResourceManager.GetString("RegularExpressionOptions", resourceCulture);
            }
        }

        public static string Reject {
            get {
                return ResourceManager.GetString("Reject", resourceCulture);
            }
        }

        public static string RejectDenyInSupervision {
            get {
                return ResourceManager.GetString("RejectDenyInSupervision", resourceCulture);
            }
        }

        public static string Rejected {
            get {
                return ResourceManager.GetString("Rejected", resourceCulture);
            }
        }

        public static string RejectedContacts {
            get {
                return ResourceManager.GetString("RejectedContacts", resourceCulture);
            }
        }

        public static string RejectedConversations {
            get {
                return ResourceManager.GetString("RejectedConversations", resourceCulture);
            }
        }

        public static string RejectEMail {
            get {
                return ResourceManager.GetString("RejectEMail", resourceCulture);
            }
        }

        public static string RejectFax {
            get {
                return ResourceManager.GetString("RejectFax", resourceCulture);
            }
        }

        public static string RejectOutboundCallOnPreviewTimeout {
            get {
                return ResourceManager.GetString("RejectOutboundCallOnPreviewTimeout", resourceCulture);
            }
        }

        public static string RejectPhoneCall {
            get {
                return ResourceManager.GetString("RejectPhoneCall", resourceCulture);
            }
        }

        public static string RejectWebChat {
            get {
                return ResourceManager.GetString("RejectWebChat", resourceCulture);
            }
        }

        public static string ReleaseActivity {
            get {
                return ResourceManager.GetString("ReleaseActivity", resourceCulture);
            }
        }

        public static string ReleaseForwarding {
            get {
                return ResourceManager.GetString("ReleaseForwarding", resourceCulture);
            }
        }

        public static string ReleasePresence {
            get {
                return ResourceManager.GetString("ReleasePresence", resourceCulture);
            }
        }

        public static string ReleaseWrapup {
            get {
                return ResourceManager.GetString("ReleaseWrapup", resourceCulture);
            }
        }

        public static string ReleasingCTI {
            get {
                return ResourceManager.GetString("ReleasingCTI", resourceCulture);
            }
        }

        public static string ReloadSources {
            get {
                return ResourceManager.GetString("ReloadSources", resourceCulture);
            }
        }

        public static string Rename {
            get {
                return ResourceManager.GetString("Rename", resourceCulture);
            }
        }

        public static string RenderingTime {
            get {
                return ResourceManager.GetString("RenderingTime", resourceCulture);
            }
        }

        public static string Reply {
            get {
                return ResourceManager.GetString("Reply", resourceCulture);
            }
        }

        public static string Report {
            get {
                return ResourceManager.GetString("Report", resourceCulture);
            }
        }

        public static string ReportCumulationPoints {
            get {
                return ResourceManager.GetString("ReportCumulationPoints", resourceCulture);
            }
        }

        public static string ReportDelete {
            get {
                return ResourceManager.GetString("ReportDelete", resourceCulture);
            }
        }

        public static string ReportDesign {
            get {
                return ResourceManager.GetString("ReportDesign", resourceCulture);
            }
        }

        public static string ReportDesigner {
            get {
                return ResourceManager.GetString("ReportDesigner", resourceCulture);
            }
        }

        public static string ReportExecution {
            get {
                return ResourceManager.GetString("ReportExecution", resourceCulture);
            }
        }

        public static string ReportExportFileTemplate {
            get {
                return ResourceManager.GetString("ReportExportFileTemplate", resourceCulture);
            }
        }

        public static string Reporting {
            get {
                return ResourceManager.GetString("Reporting", resourceCulture);
            }
        }

        public static string ReportingModule {
            get {
                return ResourceManager.GetString("ReportingModule", resourceCulture);
            }
        }

        public static string ReportingPrecalculation {
            get {
                return ResourceManager.GetString("ReportingPrecalculation", resourceCulture);
            }
        }

        public static string ReportLocation {
            get {
                return ResourceManager.GetString("ReportLocation", resourceCulture);
            }
        }

        public static string ReportMustFinish {
            get {
                return ResourceManager.GetString("ReportMustFinish", resourceCulture);
            }
        }

        public static string ReportName {
            get {
                return ResourceManager.GetString("ReportName", resourceCulture);
            }
        }

        public static string Reports {
            get {
                return ResourceManager.GetString("Reports", resourceCulture);
            }
        }

        public static string ReportTimeResolution {
            get {
                return ResourceManager.GetString("ReportTimeResolution", resourceCulture);
            }
        }

        public static string Repositioning {
            get {
                return ResourceManager.GetString("Repositioning", resourceCulture);
            }
        }

        public static string ReprioTime {
            get {
                return ResourceManager.GetString("ReprioTime", resourceCulture);
            }
        }

        public static string Required {
            get {
                return ResourceManager.GetString("Required", resourceCulture);
            }
        }

        public static string Reseller {
            get {
                return ResourceManager.GetString("Reseller", resourceCulture);
            }
        }

        public static string ResetLayoutHead {
            get {
                return ResourceManager.GetString("ResetLayoutHead", resourceCulture);
            }
        }

        public static string ResetLayoutInfo {
            get {
                return ResourceManager.GetString("ResetLayoutInfo", resourceCulture);
            }
        }

        public static string ResetMenu {
            get {
                return ResourceManager.GetString("ResetMenu", resourceCulture);
            }
        }

        public static string ResolveFirst {
            get {
                return ResourceManager.GetString("ResolveFirst", resourceCulture);
            }
        }

        public static string Resources {
            get {
                return ResourceManager.GetString("Resources", resourceCulture);
            }
        }

        public static string Restore {
            get {
                return ResourceManager.GetString("Restore", resourceCulture);
            }
        }

        public static string RetreivingMailCommandException {
            get {
                return ResourceManager.GetString("RetreivingMailCommandException", resourceCulture);
            }
        }

        public static string RetreivingMailProtocolException {
            get {
                return ResourceManager.GetString("RetreivingMailProtocolException", resourceCulture);
            }
        }

        public static string ReturnFromPrivateQueue {
            get {
                return ResourceManager.GetString("ReturnFromPrivateQueue", resourceCulture);
            }
        }

        public static string Review {
            get {
                return ResourceManager.GetString("Review", resourceCulture);
            }
        }

        public static string Reviewed {
            get {
                return ResourceManager.GetString("Reviewed", resourceCulture);
            }
        }

        public static string RFC2833 {
            get {
                return ResourceManager.GetString("RFC2833", resourceCulture);
            }
        }

        public static string RichPresence_Away {
            get {
                return ResourceManager.GetString("RichPresence_Away", resourceCulture);
            }
        }

        public static string RichPresence_DoNotDisturb {
            get {
                return ResourceManager.GetString("RichPresence_DoNotDisturb", resourceCulture);
            }
        }

        public static string RootAdmin {
            get {
                return ResourceManager.GetString("RootAdmin", resourceCulture);
            }
        }

        public static string RoutingGroup {
            get {
                return ResourceManager.GetString("RoutingGroup", resourceCulture);
            }
        }

        public static string RPTAbandon10 {
            get {
                return ResourceManager.GetString("RPTAbandon10", resourceCulture);
            }
        }

        public static string RPTAbandon15 {
            get {
                return ResourceManager.GetString("RPTAbandon15", resourceCulture);
            }
        }

        public static string RPTAbandon20 {
            get {
                return ResourceManager.GetString("RPTAbandon20", resourceCulture);
            }
        }

        public static string RPTAbandon30 {
            get {
                return ResourceManager.GetString("RPTAbandon30", resourceCulture);
            }
        }

        public static string RPTAbandon5 {
            get {
                return ResourceManager.GetString("RPTAbandon5", resourceCulture);
            }
        }

        public static string RPTAbandon60 {
            get {
                return ResourceManager.GetString("RPTAbandon60", resourceCulture);
            }
        }

        public static string RPTAbandoned {
            get {
                return ResourceManager.GetString("RPTAbandoned", resourceCulture);
            }
        }

        public static string RPTAbandonRest {
            get {
                return ResourceManager.GetString("RPTAbandonRest", resourceCulture);
            }
        }

        public static string RPTActive {
            get {
                return ResourceManager.GetString("RPTActive", resourceCulture);
            }
        }

        public static string RPTActivity {
            get {
                return ResourceManager.GetString("RPTActivity", resourceCulture);
            }
        }

        public static string RPTActivityTime {
            get {
                return ResourceManager.GetString("RPTActivityTime", resourceCulture);
            }
        }

        public static string RPTAlerting {
            get {
                return ResourceManager.GetString("RPTAlerting", resourceCulture);
            }
        }

        public static string RPTAVGHandlingTime {
            get {
                return ResourceManager.GetString("RPTAVGHandlingTime", resourceCulture);
            }
        }

        public static string RPTAVGIVRTime {
            get {
                return ResourceManager.GetString("RPTAVGIVRTime", resourceCulture);
            }
        }

        public static string RPTAVGTalk {
            get {
                return ResourceManager.GetString("RPTAVGTalk", resourceCulture);
            }
        }

        public static string RPTAVGWait {
            get {
                return ResourceManager.GetString("RPTAVGWait", resourceCulture);
            }
        }

        public static string RPTAVGWrapup {
            get {
                return ResourceManager.GetString("RPTAVGWrapup", resourceCulture);
            }
        }

        public static string RPTBusy {
            get {
                return ResourceManager.GetString("RPTBusy", resourceCulture);
            }
        }

        public static string RPTConnected {
            get {
                return ResourceManager.GetString("RPTConnected", resourceCulture);
            }
        }

        public static string RPTCreatedCalls {
            get {
                return ResourceManager.GetString("RPTCreatedCalls", resourceCulture);
            }
        }

        public static string RPTEfficency {
            get {
                return ResourceManager.GetString("RPTEfficency", resourceCulture);
            }
        }

        public static string RPTForcedActivity {
            get {
                return ResourceManager.GetString("RPTForcedActivity", resourceCulture);
            }
        }

        public static string RPTForcedLogout {
            get {
                return ResourceManager.GetString("RPTForcedLogout", resourceCulture);
            }
        }

        public static string RPTHandled {
            get {
                return ResourceManager.GetString("RPTHandled", resourceCulture);
            }
        }

        public static string RPTHandledOutbound {
            get {
                return ResourceManager.GetString("RPTHandledOutbound", resourceCulture);
            }
        }

        public static string RPTHeader {
            get {
                return ResourceManager.GetString("RPTHeader", resourceCulture);
            }
        }

        public static string RPTKnocking {
            get {
                return ResourceManager.GetString("RPTKnocking", resourceCulture);
            }
        }
    }
}
