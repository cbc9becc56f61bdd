namespace My.Resources {
    public partial class Elements {
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _No language_ ähnelt.
        /// </summary>
        public static string EffectiveLanguages {
            get {
                return ResourceManager.GetString("EffectiveLanguages", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Line state_ ähnelt.
        /// </summary>
        public static string EffectiveLineState {
            get {
                return ResourceManager.GetString("EffectiveLineState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _No skill_ ähnelt.
        /// </summary>
        public static string EffectiveSkills {
            get {
                return ResourceManager.GetString("EffectiveSkills", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Agent state_ ähnelt.
        /// </summary>
        public static string EffectiveState {
            get {
                return ResourceManager.GetString("EffectiveState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Work state_ ähnelt.
        /// </summary>
        public static string EffectiveWorkState {
            get {
                return ResourceManager.GetString("EffectiveWorkState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Effect(s)_ ähnelt.
        /// </summary>
        public static string Effects {
            get {
                return ResourceManager.GetString("Effects", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _EFFICENCY CUT_ ähnelt.
        /// </summary>
        public static string EFFICENCY_CUT {
            get {
                return ResourceManager.GetString("EFFICENCY_CUT", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _EFFICENCYCUT_ ähnelt.
        /// </summary>
        public static string EFFICENCYCUT {
            get {
                return ResourceManager.GetString("EFFICENCYCUT", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Efficiency_ ähnelt.
        /// </summary>
        public static string Efficiency {
            get {
                return ResourceManager.GetString("Efficiency", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _EFFICIENCY CUT_ ähnelt.
        /// </summary>
        public static string EFFICIENCY_CUT {
            get {
                return ResourceManager.GetString("EFFICIENCY_CUT", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _EFFICIENCYCUT_ ähnelt.
        /// </summary>
        public static string EFFICIENCYCUT {
            get {
                return ResourceManager.GetString("EFFICIENCYCUT", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail_ ähnelt.
        /// </summary>
        public static string EMail {
            get {
                return ResourceManager.GetString("EMail", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _From_ ähnelt.
        /// </summary>
        public static string EMAIL_From {
            get {
                return ResourceManager.GetString("EMAIL_From", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Subject_ ähnelt.
        /// </summary>
        public static string EMAIL_Subject {
            get {
                return ResourceManager.GetString("EMAIL_Subject", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _To_ ähnelt.
        /// </summary>
        public static string EMAIL_TO {
            get {
                return ResourceManager.GetString("EMAIL_TO", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-Mail abandoned rate_ ähnelt.
        /// </summary>
        public static string EMailAbandonedRate {
            get {
                return ResourceManager.GetString("EMailAbandonedRate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail addresses_ ähnelt.
        /// </summary>
        public static string EMailAddresses {
            get {
                return ResourceManager.GetString("EMailAddresses", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Attached file content filter_ ähnelt.
        /// </summary>
        public static string EMailAttachedDataFilter {
            get {
                return ResourceManager.GetString("EMailAttachedDataFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-Mail average handling time_ ähnelt.
        /// </summary>
        public static string EMailAVGHandling {
            get {
                return ResourceManager.GetString("EMailAVGHandling", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-Mail average wait time_ ähnelt.
        /// </summary>
        public static string EMailAVGWait {
            get {
                return ResourceManager.GetString("EMailAVGWait", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail handling delay (band)_ ähnelt.
        /// </summary>
        public static string EMailBand {
            get {
                return ResourceManager.GetString("EMailBand", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail configuration_ ähnelt.
        /// </summary>
        public static string EMailConfiguration {
            get {
                return ResourceManager.GetString("EMailConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail connect rate_ ähnelt.
        /// </summary>
        public static string EMailConnectRate {
            get {
                return ResourceManager.GetString("EMailConnectRate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Count of e-mails_ ähnelt.
        /// </summary>
        public static string EMailCount {
            get {
                return ResourceManager.GetString("EMailCount", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail defaults_ ähnelt.
        /// </summary>
        public static string EMailDefaults {
            get {
                return ResourceManager.GetString("EMailDefaults", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail dispatching_ ähnelt.
        /// </summary>
        public static string EMailDispatching {
            get {
                return ResourceManager.GetString("EMailDispatching", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail field_ ähnelt.
        /// </summary>
        public static string EMailField {
            get {
                return ResourceManager.GetString("EMailField", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Own e-mail in CC_ ähnelt.
        /// </summary>
        public static string EMailKnownAgent {
            get {
                return ResourceManager.GetString("EMailKnownAgent", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Language filter_ ähnelt.
        /// </summary>
        public static string EMailLanguageFilter {
            get {
                return ResourceManager.GetString("EMailLanguageFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail server_ ähnelt.
        /// </summary>
        public static string EMailMailServers {
            get {
                return ResourceManager.GetString("EMailMailServers", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Maximum handling time_ ähnelt.
        /// </summary>
        public static string EMailMaxHandlingTime {
            get {
                return ResourceManager.GetString("EMailMaxHandlingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Sort position fix_ ähnelt.
        /// </summary>
        public static string EMailMove {
            get {
                return ResourceManager.GetString("EMailMove", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail preview size_ ähnelt.
        /// </summary>
        public static string EMailPreviewSize {
            get {
                return ResourceManager.GetString("EMailPreviewSize", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Internet email priority_ ähnelt.
        /// </summary>
        public static string EMailPriority {
            get {
                return ResourceManager.GetString("EMailPriority", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Rate hits if a call comes in with state_ ähnelt.
        /// </summary>
        public static string EMailRateHitsIf {
            get {
                return ResourceManager.GetString("EMailRateHitsIf", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail repositioning timeout_ ähnelt.
        /// </summary>
        public static string EMailRepositioning {
            get {
                return ResourceManager.GetString("EMailRepositioning", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-Mail signal audio file_ ähnelt.
        /// </summary>
        public static string EMailSignalAudioFile {
            get {
                return ResourceManager.GetString("EMailSignalAudioFile", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-Mail signaling time_ ähnelt.
        /// </summary>
        public static string EMailSignalingTime {
            get {
                return ResourceManager.GetString("EMailSignalingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Skill filter_ ähnelt.
        /// </summary>
        public static string EMailSkillFilter {
            get {
                return ResourceManager.GetString("EMailSkillFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-Mails per hour_ ähnelt.
        /// </summary>
        public static string EMailsPerHour {
            get {
                return ResourceManager.GetString("EMailsPerHour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail state_ ähnelt.
        /// </summary>
        public static string EMailState {
            get {
                return ResourceManager.GetString("EMailState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail statistics_ ähnelt.
        /// </summary>
        public static string EMailStatisticsE {
            get {
                return ResourceManager.GetString("EMailStatisticsE", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-Mail templates_ ähnelt.
        /// </summary>
        public static string EMailTemplates {
            get {
                return ResourceManager.GetString("EMailTemplates", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Rate hits if a call comes in while agent has been in state for_ ähnelt.
        /// </summary>
        public static string EMailWaitTimeHitsIf {
            get {
                return ResourceManager.GetString("EMailWaitTimeHitsIf", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Warning maximum handling time_ ähnelt.
        /// </summary>
        public static string EMailWarnHandlingTime {
            get {
                return ResourceManager.GetString("EMailWarnHandlingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail wrapup_ ähnelt.
        /// </summary>
        public static string EMailWrapup {
            get {
                return ResourceManager.GetString("EMailWrapup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Enable SSL_ ähnelt.
        /// </summary>
        public static string EnableSSL {
            get {
                return ResourceManager.GetString("EnableSSL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _End_ ähnelt.
        /// </summary>
        public static string EndDate {
            get {
                return ResourceManager.GetString("EndDate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _End time_ ähnelt.
        /// </summary>
        public static string EndTime {
            get {
                return ResourceManager.GetString("EndTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Server logon password_ ähnelt.
        /// </summary>
        public static string EnterActivation {
            get {
                return ResourceManager.GetString("EnterActivation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Enterprise concurrent user version_ ähnelt.
        /// </summary>
        public static string Enterprise {
            get {
                return ResourceManager.GetString("Enterprise", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Number of entries_ ähnelt.
        /// </summary>
        public static string EntryCount {
            get {
                return ResourceManager.GetString("EntryCount", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _End of line_ ähnelt.
        /// </summary>
        public static string EOL {
            get {
                return ResourceManager.GetString("EOL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Failure_ ähnelt.
        /// </summary>
        public static string Error {
            get {
                return ResourceManager.GetString("Error", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Error calls_ ähnelt.
        /// </summary>
        public static string ErrorCalls {
            get {
                return ResourceManager.GetString("ErrorCalls", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Size of received mail exceeds the configured limit_ ähnelt.
        /// </summary>
        public static string ErrorMailSizeToBig {
            get {
                return ResourceManager.GetString("ErrorMailSizeToBig", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Error parsing mail format_ ähnelt.
        /// </summary>
        public static string ErrorParsingMail {
            get {
                return ResourceManager.GetString("ErrorParsingMail", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _No eMail channel available_ ähnelt.
        /// </summary>
        public static string ErrorType_NoChannelAvailable {
            get {
                return ResourceManager.GetString("ErrorType_NoChannelAvailable", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _No error information available_ ähnelt.
        /// </summary>
        public static string ErrorType_None {
            get {
                return ResourceManager.GetString("ErrorType_None", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _No number mapping configured_ ähnelt.
        /// </summary>
        public static string ErrorType_NoNumberMapping {
            get {
                return ResourceManager.GetString("ErrorType_NoNumberMapping", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Mail address unreachable_ ähnelt.
        /// </summary>
        public static string ErrorType_Unreachable {
            get {
                return ResourceManager.GetString("ErrorType_Unreachable", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Unspecified error_ ähnelt.
        /// </summary>
        public static string ErrorType_Unspecific {
            get {
                return ResourceManager.GetString("ErrorType_Unspecific", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _The mail attachment is blocked by CallCenterLogic_ ähnelt.
        /// </summary>
        public static string ErrorType_WrongExtension {
            get {
                return ResourceManager.GetString("ErrorType_WrongExtension", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Escalation delay_ ähnelt.
        /// </summary>
        public static string EscalationDelay {
            get {
                return ResourceManager.GetString("EscalationDelay", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Number in escalation scheme_ ähnelt.
        /// </summary>
        public static string EscalationDelayNumber {
            get {
                return ResourceManager.GetString("EscalationDelayNumber", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Escalation Longest waiting call_ ähnelt.
        /// </summary>
        public static string EscalationLongestWaitingCall {
            get {
                return ResourceManager.GetString("EscalationLongestWaitingCall", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Escalation scheme_ ähnelt.
        /// </summary>
        public static string EscalationScheme {
            get {
                return ResourceManager.GetString("EscalationScheme", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Enterprise Server 60 day demo version_ ähnelt.
        /// </summary>
        public static string EVALUATION {
            get {
                return ResourceManager.GetString("EVALUATION", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Eval_ ähnelt.
        /// </summary>
        public static string EvaluationKey {
            get {
                return ResourceManager.GetString("EvaluationKey", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Event log_ ähnelt.
        /// </summary>
        public static string Eventlog {
            get {
                return ResourceManager.GetString("Eventlog", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Voice file archiving: Failure during file move! File {0} could not be moved to {1}. Reason: {2}_ ähnelt.
        /// </summary>
        public static string EventLog1 {
            get {
                return ResourceManager.GetString("EventLog1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Server start announcement. Log entries start from now. Default values are configured until the server has finished reading in archived log entries and current configuration._ ähnelt.
        /// </summary>
        public static string EventLog100 {
            get {
                return ResourceManager.GetString("EventLog100", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Server start announcement. Archived log entries will be included. Check the log for complete start up._ ähnelt.
        /// </summary>
        public static string EventLog1000 {
            get {
                return ResourceManager.GetString("EventLog1000", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Server stop announcement due to user action._ ähnelt.
        /// </summary>
        public static string EventLog10000 {
            get {
                return ResourceManager.GetString("EventLog10000", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Voice file archiving: Success! File {0} archived to {1}_ ähnelt.
        /// </summary>
        public static string EventLog1001 {
            get {
                return ResourceManager.GetString("EventLog1001", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Voice file archiving: Failure during voice file verification: File {0} was not found at expected archiving location {1}_ ähnelt.
        /// </summary>
        public static string EventLog1002 {
            get {
                return ResourceManager.GetString("EventLog1002", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Generic event archiving: Failure during directory creation! Directory {0} could not be created. Reason: {1}_ ähnelt.
        /// </summary>
        public static string EventLog1003 {
            get {
                return ResourceManager.GetString("EventLog1003", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Generic event archiving: Failure during file move! File {0} could not be moved to {1}. Reason: {2}_ ähnelt.
        /// </summary>
        public static string EventLog1004 {
            get {
                return ResourceManager.GetString("EventLog1004", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Generic event archiving: Success! File {0} archived to {1}_ ähnelt.
        /// </summary>
        public static string EventLog1005 {
            get {
                return ResourceManager.GetString("EventLog1005", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Generic event archiving: Failure during file verification: File {0} was not found at expected archiving location {1}_ ähnelt.
        /// </summary>
        public static string EventLog1006 {
            get {
                return ResourceManager.GetString("EventLog1006", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Can&apos;t retrieve statistic hit {0}: hit was already removed._ ähnelt.
        /// </summary>
        public static string EventLog101 {
            get {
                return ResourceManager.GetString("EventLog101", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Phonebook file archiving: Failure during file move! File {0} could not be moved to {1}. Reason: {2}_ ähnelt.
        /// </summary>
        public static string EventLog2 {
            get {
                return ResourceManager.GetString("EventLog2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Server stop announcement. Reason: Abnormal program behavior._ ähnelt.
        /// </summary>
        public static string EventLog20000 {
            get {
                return ResourceManager.GetString("EventLog20000", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Phonebook file archiving: Failure during file verification: File {0} was not found at expected archiving location {1}_ ähnelt.
        /// </summary>
        public static string EventLog3 {
            get {
                return ResourceManager.GetString("EventLog3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Phonebook file archiving: Success! File {0} archived to {1}_ ähnelt.
        /// </summary>
        public static string EventLog4 {
            get {
                return ResourceManager.GetString("EventLog4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _File &apos;{0}&apos; uploaded from remote host &apos;{1}&apos;_ ähnelt.
        /// </summary>
        public static string EventLog5 {
            get {
                return ResourceManager.GetString("EventLog5", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Sent SampleDataRecord _ ähnelt.
        /// </summary>
        public static string EventLog500 {
            get {
                return ResourceManager.GetString("EventLog500", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Sent monitoring data _ ähnelt.
        /// </summary>
        public static string EventLog501 {
            get {
                return ResourceManager.GetString("EventLog501", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Error sending monitoring data _ ähnelt.
        /// </summary>
        public static string EventLog502 {
            get {
                return ResourceManager.GetString("EventLog502", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Sent a new MIB dataset with {0} counters and {1} variables to {2}_ ähnelt.
        /// </summary>
        public static string EventLog503 {
            get {
                return ResourceManager.GetString("EventLog503", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Error sending a new MIB dataset with {0} counters and {1} variables to {2}_ ähnelt.
        /// </summary>
        public static string EventLog504 {
            get {
                return ResourceManager.GetString("EventLog504", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _The dialer initialization failed with message {0} Line Infos: {1}_ ähnelt.
        /// </summary>
        public static string EventLog505 {
            get {
                return ResourceManager.GetString("EventLog505", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _The service initialization failed with message {0} Line Infos: {1}_ ähnelt.
        /// </summary>
        public static string EventLog506 {
            get {
                return ResourceManager.GetString("EventLog506", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _The service initialization failed with message {0}. Collection cannot be started with current service configuration. Line Infos: {1}_ ähnelt.
        /// </summary>
        public static string EventLog507 {
            get {
                return ResourceManager.GetString("EventLog507", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _The observer initialization failed with message: {0}_ ähnelt.
        /// </summary>
        public static string EventLog508 {
            get {
                return ResourceManager.GetString("EventLog508", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Agent state statistics_ ähnelt.
        /// </summary>
        public static string EventlogState {
            get {
                return ResourceManager.GetString("EventlogState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Every day_ ähnelt.
        /// </summary>
        public static string EveryDay {
            get {
                return ResourceManager.GetString("EveryDay", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Failure audit_ ähnelt.
        /// </summary>
        public static string EVT_AuditFailure {
            get {
                return ResourceManager.GetString("EVT_AuditFailure", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Success audit_ ähnelt.
        /// </summary>
        public static string EVT_AuditSuccess {
            get {
                return ResourceManager.GetString("EVT_AuditSuccess", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Error_ ähnelt.
        /// </summary>
        public static string EVT_Error {
            get {
                return ResourceManager.GetString("EVT_Error", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Information_ ähnelt.
        /// </summary>
        public static string EVT_Information {
            get {
                return ResourceManager.GetString("EVT_Information", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _No events being written_ ähnelt.
        /// </summary>
        public static string EVT_NoWriting {
            get {
                return ResourceManager.GetString("EVT_NoWriting", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Warning_ ähnelt.
        /// </summary>
        public static string EVT_Warning {
            get {
                return ResourceManager.GetString("EVT_Warning", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Problem adding a report to licence server: {0}_ ähnelt.
        /// </summary>
        public static string EXCEPT_WrongOrderAddedException {
            get {
                return ResourceManager.GetString("EXCEPT_WrongOrderAddedException", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Expiry_ ähnelt.
        /// </summary>
        public static string Expiry {
            get {
                return ResourceManager.GetString("Expiry", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Expiry date_ ähnelt.
        /// </summary>
        public static string ExpiryDate {
            get {
                return ResourceManager.GetString("ExpiryDate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Data finally exported_ ähnelt.
        /// </summary>
        public static string ExportFinished {
            get {
                return ResourceManager.GetString("ExportFinished", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Export format_ ähnelt.
        /// </summary>
        public static string ExportFormat {
            get {
                return ResourceManager.GetString("ExportFormat", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Export layout_ ähnelt.
        /// </summary>
        public static string ExportLayout {
            get {
                return ResourceManager.GetString("ExportLayout", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _XML export for MIB_ ähnelt.
        /// </summary>
        public static string ExportToMIB {
            get {
                return ResourceManager.GetString("ExportToMIB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Export OIDs file for OpenNMS_ ähnelt.
        /// </summary>
        public static string ExportToMIBOIDsOnly {
            get {
                return ResourceManager.GetString("ExportToMIBOIDsOnly", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Expression expected_ ähnelt.
        /// </summary>
        public static string ExpressionExpected {
            get {
                return ResourceManager.GetString("ExpressionExpected", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Expression types mismatch_ ähnelt.
        /// </summary>
        public static string ExpressionTypeMismatch {
            get {
                return ResourceManager.GetString("ExpressionTypeMismatch", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Expression type not allowed_ ähnelt.
        /// </summary>
        public static string ExpressionTypeNotAllowed {
            get {
                return ResourceManager.GetString("ExpressionTypeNotAllowed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _External number_ ähnelt.
        /// </summary>
        public static string External {
            get {
                return ResourceManager.GetString("External", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Failure_ ähnelt.
        /// </summary>
        public static string Failure {
            get {
                return ResourceManager.GetString("Failure", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fallback handling time and wrapup_ ähnelt.
        /// </summary>
        public static string FallbackSettings {
            get {
                return ResourceManager.GetString("FallbackSettings", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _False_ ähnelt.
        /// </summary>
        public static string False {
            get {
                return ResourceManager.GetString("False", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax_ ähnelt.
        /// </summary>
        public static string Fax {
            get {
                return ResourceManager.GetString("Fax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax abandoned rate_ ähnelt.
        /// </summary>
        public static string FaxAbandonedRate {
            get {
                return ResourceManager.GetString("FaxAbandonedRate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Attached file content filter_ ähnelt.
        /// </summary>
        public static string FaxAttachedDataFilter {
            get {
                return ResourceManager.GetString("FaxAttachedDataFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax average handling time_ ähnelt.
        /// </summary>
        public static string FaxAVGHandling {
            get {
                return ResourceManager.GetString("FaxAVGHandling", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax average wait time_ ähnelt.
        /// </summary>
        public static string FaxAVGWait {
            get {
                return ResourceManager.GetString("FaxAVGWait", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax handling delay (band)_ ähnelt.
        /// </summary>
        public static string FaxBand {
            get {
                return ResourceManager.GetString("FaxBand", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax configuration_ ähnelt.
        /// </summary>
        public static string FaxConfiguration {
            get {
                return ResourceManager.GetString("FaxConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax connect rate_ ähnelt.
        /// </summary>
        public static string FaxConnectRate {
            get {
                return ResourceManager.GetString("FaxConnectRate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Count of faxes_ ähnelt.
        /// </summary>
        public static string FaxCount {
            get {
                return ResourceManager.GetString("FaxCount", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax defaults_ ähnelt.
        /// </summary>
        public static string FaxDefaults {
            get {
                return ResourceManager.GetString("FaxDefaults", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax dispatching_ ähnelt.
        /// </summary>
        public static string FaxDispatching {
            get {
                return ResourceManager.GetString("FaxDispatching", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax Distribution Strategy_ ähnelt.
        /// </summary>
        public static string FaxDistributionStrategy {
            get {
                return ResourceManager.GetString("FaxDistributionStrategy", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Faxes per hour_ ähnelt.
        /// </summary>
        public static string FaxesPerHour {
            get {
                return ResourceManager.GetString("FaxesPerHour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Own fax in CC_ ähnelt.
        /// </summary>
        public static string FaxKnownAgent {
            get {
                return ResourceManager.GetString("FaxKnownAgent", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Language filter_ ähnelt.
        /// </summary>
        public static string FaxLanguageFilter {
            get {
                return ResourceManager.GetString("FaxLanguageFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax server_ ähnelt.
        /// </summary>
        public static string FaxMailServers {
            get {
                return ResourceManager.GetString("FaxMailServers", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Maximum handling time_ ähnelt.
        /// </summary>
        public static string FaxMaxHandlingTime {
            get {
                return ResourceManager.GetString("FaxMaxHandlingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Sort position fix_ ähnelt.
        /// </summary>
        public static string FaxMove {
            get {
                return ResourceManager.GetString("FaxMove", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax priority_ ähnelt.
        /// </summary>
        public static string FaxPriority {
            get {
                return ResourceManager.GetString("FaxPriority", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Rate hits if a call comes in with state_ ähnelt.
        /// </summary>
        public static string FaxRateHitsIf {
            get {
                return ResourceManager.GetString("FaxRateHitsIf", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax repositioning timeout_ ähnelt.
        /// </summary>
        public static string FaxRepositioning {
            get {
                return ResourceManager.GetString("FaxRepositioning", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax server_ ähnelt.
        /// </summary>
        public static string FaxServer {
            get {
                return ResourceManager.GetString("FaxServer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax signal audio file_ ähnelt.
        /// </summary>
        public static string FaxSignalAudioFile {
            get {
                return ResourceManager.GetString("FaxSignalAudioFile", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax signaling time_ ähnelt.
        /// </summary>
        public static string FaxSignalingTime {
            get {
                return ResourceManager.GetString("FaxSignalingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Skill filter_ ähnelt.
        /// </summary>
        public static string FaxSkillFilter {
            get {
                return ResourceManager.GetString("FaxSkillFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax state_ ähnelt.
        /// </summary>
        public static string FaxState {
            get {
                return ResourceManager.GetString("FaxState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax statistics_ ähnelt.
        /// </summary>
        public static string FaxStatisticsE {
            get {
                return ResourceManager.GetString("FaxStatisticsE", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax templates_ ähnelt.
        /// </summary>
        public static string FaxTemplates {
            get {
                return ResourceManager.GetString("FaxTemplates", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Rate hits if a call comes in while agent has been in state for_ ähnelt.
        /// </summary>
        public static string FaxWaitTimeHitsIf {
            get {
                return ResourceManager.GetString("FaxWaitTimeHitsIf", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Warning maximum handling time_ ähnelt.
        /// </summary>
        public static string FaxWarnHandlingTime {
            get {
                return ResourceManager.GetString("FaxWarnHandlingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax wrapup_ ähnelt.
        /// </summary>
        public static string FaxWrapup {
            get {
                return ResourceManager.GetString("FaxWrapup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Feature_ ähnelt.
        /// </summary>
        public static string Feature {
            get {
                return ResourceManager.GetString("Feature", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _ADMINISTRATION_ ähnelt.
        /// </summary>
        public static string Feature_ADMINISTRATION_Key {
            get {
                return ResourceManager.GetString("Feature_ADMINISTRATION_Key", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _All Reports, all views, access to own and other&apos;s reports_ ähnelt.
        /// </summary>
        public static string Feature_ADMINISTRATION_ReportModule {
            get {
                return ResourceManager.GetString("Feature_ADMINISTRATION_ReportModule", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Internet browser_ ähnelt.
        /// </summary>
        public static string FEATURE_AGENT_Browser {
            get {
                return ResourceManager.GetString("FEATURE_AGENT_Browser", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Call recording_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_CallRecording {
            get {
                return ResourceManager.GetString("Feature_AGENT_CallRecording", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Call classifiers, free text fields and call transfer_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_Classifiers {
            get {
                return ResourceManager.GetString("Feature_AGENT_Classifiers", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Design reports, report inspector and AdHoc report dialogs_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_DesignReports {
            get {
                return ResourceManager.GetString("Feature_AGENT_DesignReports", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _E-mail answering_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_EMailAnswering {
            get {
                return ResourceManager.GetString("Feature_AGENT_EMailAnswering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fax answering_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_FaxAnswering {
            get {
                return ResourceManager.GetString("Feature_AGENT_FaxAnswering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Graphical user interface_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_GraphicalUserInterface {
            get {
                return ResourceManager.GetString("Feature_AGENT_GraphicalUserInterface", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Integrated softphone_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_InternalSoftphone {
            get {
                return ResourceManager.GetString("Feature_AGENT_InternalSoftphone", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Manual conversation creation_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_ManualConversationCreation {
            get {
                return ResourceManager.GetString("Feature_AGENT_ManualConversationCreation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Predictive call answering (incl. voice and WhatsApp)_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_PredictiveCallAnswering {
            get {
                return ResourceManager.GetString("Feature_AGENT_PredictiveCallAnswering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Preview call answering_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_PreviewCallAnswering {
            get {
                return ResourceManager.GetString("Feature_AGENT_PreviewCallAnswering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _QuickPicks with drop down menu_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_QuickPick {
            get {
                return ResourceManager.GetString("Feature_AGENT_QuickPick", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Run saved or predefined reports_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_RunReports {
            get {
                return ResourceManager.GetString("Feature_AGENT_RunReports", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Scripting $()$-expressions resolved in QuickPicks and Call trace_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_Scripting {
            get {
                return ResourceManager.GetString("Feature_AGENT_Scripting", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Search module_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_SearchModule {
            get {
                return ResourceManager.GetString("Feature_AGENT_SearchModule", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Statistics chart and statistics view_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_StatisticsChart {
            get {
                return ResourceManager.GetString("Feature_AGENT_StatisticsChart", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Supervisor tools incl. queue statistics, remote agent login/logout and call takeover_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_Supervisor {
            get {
                return ResourceManager.GetString("Feature_AGENT_Supervisor", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Virtual queued call answering_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_VirtualQueuedCallAnswering {
            get {
                return ResourceManager.GetString("Feature_AGENT_VirtualQueuedCallAnswering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Webcallback answering_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_WebCallbackAnswering {
            get {
                return ResourceManager.GetString("Feature_AGENT_WebCallbackAnswering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Webchat answering_ ähnelt.
        /// </summary>
        public static string Feature_AGENT_WebChatAnswering {
            get {
                return ResourceManager.GetString("Feature_AGENT_WebChatAnswering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Email and Fax alarms on the console_ ähnelt.
        /// </summary>
        public static string Feature_SERVER_Alarms {
            get {
                return ResourceManager.GetString("Feature_SERVER_Alarms", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Broadcast channel_ ähnelt.
        /// </summary>
        public static string Feature_SERVER_BroadcastChannel {
            get {
                return ResourceManager.GetString("Feature_SERVER_BroadcastChannel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _SERVER_ ähnelt.
        /// </summary>
        public static string Feature_SERVER_Key {
            get {
                return ResourceManager.GetString("Feature_SERVER_Key", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Scheduled reports_ ähnelt.
        /// </summary>
        public static string Feature_SERVER_ScheduledReports {
            get {
                return ResourceManager.GetString("Feature_SERVER_ScheduledReports", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _SNMP enabled_ ähnelt.
        /// </summary>
        public static string Feature_SERVER_SNMP {
            get {
                return ResourceManager.GetString("Feature_SERVER_SNMP", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Browser elements_ ähnelt.
        /// </summary>
        public static string Feature_WALLBOARD_BrowserElements {
            get {
                return ResourceManager.GetString("Feature_WALLBOARD_BrowserElements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Chart elements_ ähnelt.
        /// </summary>
        public static string Feature_WALLBOARD_ChartElements {
            get {
                return ResourceManager.GetString("Feature_WALLBOARD_ChartElements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Gauge elements_ ähnelt.
        /// </summary>
        public static string Feature_WALLBOARD_GaugeElements {
            get {
                return ResourceManager.GetString("Feature_WALLBOARD_GaugeElements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Multi displays_ ähnelt.
        /// </summary>
        public static string Feature_WALLBOARD_MultiDisplays {
            get {
                return ResourceManager.GetString("Feature_WALLBOARD_MultiDisplays", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Picture elements_ ähnelt.
        /// </summary>
        public static string Feature_WALLBOARD_PictureElements {
            get {
                return ResourceManager.GetString("Feature_WALLBOARD_PictureElements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Table elements_ ähnelt.
        /// </summary>
        public static string Feature_WALLBOARD_TableElements {
            get {
                return ResourceManager.GetString("Feature_WALLBOARD_TableElements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Text elements_ ähnelt.
        /// </summary>
        public static string Feature_WALLBOARD_TextElements {
            get {
                return ResourceManager.GetString("Feature_WALLBOARD_TextElements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Features_ ähnelt.
        /// </summary>
        public static string Features {
            get {
                return ResourceManager.GetString("Features", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Type_ ähnelt.
        /// </summary>
        public static string FeatureType {
            get {
                return ResourceManager.GetString("FeatureType", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _5 Years_ ähnelt.
        /// </summary>
        public static string FifeYear {
            get {
                return ResourceManager.GetString("FifeYear", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _File filter_ ähnelt.
        /// </summary>
        public static string FileFilterConfiguration {
            get {
                return ResourceManager.GetString("FileFilterConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _File parameters_ ähnelt.
        /// </summary>
        public static string FileParameters {
            get {
                return ResourceManager.GetString("FileParameters", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _File store path_ ähnelt.
        /// </summary>
        public static string FileStorePath {
            get {
                return ResourceManager.GetString("FileStorePath", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter_ ähnelt.
        /// </summary>
        public static string Filter {
            get {
                return ResourceManager.GetString("Filter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter by days_ ähnelt.
        /// </summary>
        public static string FilterDays {
            get {
                return ResourceManager.GetString("FilterDays", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter hours_ ähnelt.
        /// </summary>
        public static string FilterHours {
            get {
                return ResourceManager.GetString("FilterHours", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter by minutes_ ähnelt.
        /// </summary>
        public static string FilterMinutes {
            get {
                return ResourceManager.GetString("FilterMinutes", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter by months_ ähnelt.
        /// </summary>
        public static string FilterMonth {
            get {
                return ResourceManager.GetString("FilterMonth", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter by quarters_ ähnelt.
        /// </summary>
        public static string FilterQuarter {
            get {
                return ResourceManager.GetString("FilterQuarter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter relevance_ ähnelt.
        /// </summary>
        public static string FilterRelevance {
            get {
                return ResourceManager.GetString("FilterRelevance", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter by weeks_ ähnelt.
        /// </summary>
        public static string FilterWeeks {
            get {
                return ResourceManager.GetString("FilterWeeks", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Filter by years_ ähnelt.
        /// </summary>
        public static string FilterYears {
            get {
                return ResourceManager.GetString("FilterYears", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Find_ ähnelt.
        /// </summary>
        public static string Find {
            get {
                return ResourceManager.GetString("Find", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Find and export_ ähnelt.
        /// </summary>
        public static string FindAndExport {
            get {
                return ResourceManager.GetString("FindAndExport", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Find control_ ähnelt.
        /// </summary>
        public static string FindControl {
            get {
                return ResourceManager.GetString("FindControl", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Find conversations of all agents_ ähnelt.
        /// </summary>
        public static string FindConversationsOfAllAgents {
            get {
                return ResourceManager.GetString("FindConversationsOfAllAgents", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Finish_ ähnelt.
        /// </summary>
        public static string Finish {
            get {
                return ResourceManager.GetString("Finish", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _first_ ähnelt.
        /// </summary>
        public static string first {
            get {
                return ResourceManager.GetString("first", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _First expression must be boolean_ ähnelt.
        /// </summary>
        public static string FirstExprMustBeBool {
            get {
                return ResourceManager.GetString("FirstExprMustBeBool", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _First name_ ähnelt.
        /// </summary>
        public static string FirstName {
            get {
                return ResourceManager.GetString("FirstName", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _First name field_ ähnelt.
        /// </summary>
        public static string FirstNameField {
            get {
                return ResourceManager.GetString("FirstNameField", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _First occurrence_ ähnelt.
        /// </summary>
        public static string FirstOccurrenceTimeStamp {
            get {
                return ResourceManager.GetString("FirstOccurrenceTimeStamp", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fixed action target_ ähnelt.
        /// </summary>
        public static string FixedActionTarget {
            get {
                return ResourceManager.GetString("FixedActionTarget", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Font_ ähnelt.
        /// </summary>
        public static string Font {
            get {
                return ResourceManager.GetString("Font", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Force cache refresh_ ähnelt.
        /// </summary>
        public static string ForceCacheRefreshTime {
            get {
                return ResourceManager.GetString("ForceCacheRefreshTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Force feed_ ähnelt.
        /// </summary>
        public static string ForceFeed {
            get {
                return ResourceManager.GetString("ForceFeed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Force inbound first_ ähnelt.
        /// </summary>
        public static string ForceInboundFirst {
            get {
                return ResourceManager.GetString("ForceInboundFirst", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Force skill language change_ ähnelt.
        /// </summary>
        public static string ForceSkillLanguageChange {
            get {
                return ResourceManager.GetString("ForceSkillLanguageChange", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Format_ ähnelt.
        /// </summary>
        public static string FormatPattern {
            get {
                return ResourceManager.GetString("FormatPattern", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Formula_ ähnelt.
        /// </summary>
        public static string Formula {
            get {
                return ResourceManager.GetString("Formula", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Result_ ähnelt.
        /// </summary>
        public static string FormulaResult {
            get {
                return ResourceManager.GetString("FormulaResult", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Invalid formula_ ähnelt.
        /// </summary>
        public static string FormulaWrong {
            get {
                return ResourceManager.GetString("FormulaWrong", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Wrong type in formula_ ähnelt.
        /// </summary>
        public static string FormulaWrongType {
            get {
                return ResourceManager.GetString("FormulaWrongType", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _forth_ ähnelt.
        /// </summary>
        public static string forth {
            get {
                return ResourceManager.GetString("forth", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Forward_ ähnelt.
        /// </summary>
        public static string Forward {
            get {
                return ResourceManager.GetString("Forward", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Forwarding_ ähnelt.
        /// </summary>
        public static string Forwarding {
            get {
                return ResourceManager.GetString("Forwarding", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Forward on busy / not reachable_ ähnelt.
        /// </summary>
        public static string ForwardOnBusy {
            get {
                return ResourceManager.GetString("ForwardOnBusy", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Forward on no answer_ ähnelt.
        /// </summary>
        public static string ForwardOnNoAnswer {
            get {
                return ResourceManager.GetString("ForwardOnNoAnswer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Friday_ ähnelt.
        /// </summary>
        public static string Friday {
            get {
                return ResourceManager.GetString("Friday", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _From_ ähnelt.
        /// </summary>
        public static string From {
            get {
                return ResourceManager.GetString("From", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Unspecific error_ ähnelt.
        /// </summary>
        public static string FromWrong {
            get {
                return ResourceManager.GetString("FromWrong", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fullscreen_ ähnelt.
        /// </summary>
        public static string Fullscreen {
            get {
                return ResourceManager.GetString("Fullscreen", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Fullscreen mode_ ähnelt.
        /// </summary>
        public static string FullScreenMode {
            get {
                return ResourceManager.GetString("FullScreenMode", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _GDPR_ ähnelt.
        /// </summary>
        public static string GDPR {
            get {
                return ResourceManager.GetString("GDPR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _General_ ähnelt.
        /// </summary>
        public static string General {
            get {
                return ResourceManager.GetString("General", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Designs that could be imported from store will not be available_ ähnelt.
        /// </summary>
        public static string GeneralDesignsNotSavedToStore {
            get {
                return ResourceManager.GetString("GeneralDesignsNotSavedToStore", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Dialog Filter_ ähnelt.
        /// </summary>
        public static string GeneralFilter {
            get {
                return ResourceManager.GetString("GeneralFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _General error in mail and fax workitem handling. Please check log for more information_ ähnelt.
        /// </summary>
        public static string GeneralMailFaxError {
            get {
                return ResourceManager.GetString("GeneralMailFaxError", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _General permissions_ ähnelt.
        /// </summary>
        public static string GeneralPermissions {
            get {
                return ResourceManager.GetString("GeneralPermissions", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Give the recipients for search and statistic analysis:_ ähnelt.
        /// </summary>
        public static string GiveRecipient {
            get {
                return ResourceManager.GetString("GiveRecipient", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Global elements_ ähnelt.
        /// </summary>
        public static string GlobalElements {
            get {
                return ResourceManager.GetString("GlobalElements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die _Greeting_ ähnelt.
        /// </summary>
        public static string Greeting {
            get {
                return ResourceManager.GetString("Greeting", resourceCulture);
            }
        }
    }
}
