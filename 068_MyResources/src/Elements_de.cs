/*
 * Maps each localized text entry to a static string property, so callers write Elements.Agent
 * instead of passing a key string to a lookup. Every property getter passes its own name, spelled
 * exactly as the property, to the shared ResourceManager together with the culture held in
 * resourceCulture. The manager is built on first use from the embedded resources of the assembly
 * that contains Elements, under the base name given to its constructor, and is reused after that.
 * Setting Culture before reading properties ties every lookup to that culture; leaving it null
 * lets each lookup follow the calling thread's current UI culture. No property stores its text, so
 * every read performs a fresh lookup.
 */
namespace My.Resources {
    /// <summary>
    ///   Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    /// </summary>
    // Diese Klasse wurde von der StronglyTypedResourceBuilder automatisch generiert
    // -Klasse über ein Tool wie ResGen oder Visual Studio automatisch generiert.
    // Um einen Member hinzuzufügen oder zu entfernen, bearbeiten Sie die .ResX-Datei und führen Sie dann ResGen
    // mit der /str-Option erneut aus, oder Sie erstellen Ihr VS-Projekt neu.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public partial class Elements {
        
        /// <summary>
        /// Holds the one ResourceManager that every property uses. It stays null until the
        /// ResourceManager getter first runs. After that, every lookup goes through this same
        /// instance, so its per-culture cache of loaded resource sets is shared by all properties.
        /// </summary>
        private static global::System.Resources.ResourceManager resourceMan;
        
        /// <summary>
        /// Culture passed to every GetString call below. It starts as null, and a null culture
        /// makes ResourceManager use CultureInfo.CurrentUICulture of the thread doing the read.
        /// While this stays null, two threads with different UI cultures can therefore get
        /// different texts from the same property. Because the field is static, a value assigned
        /// here applies to all threads at once.
        /// </summary>
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        /// <summary>
        /// The class exposes only static members, and the internal constructor keeps code outside
        /// this assembly from creating instances. The attribute silences the code-analysis warning
        /// that this constructor is never called.
        /// </summary>
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Elements() {
        }
        
        /// <summary>
        ///   Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            // Creates the manager lazily, so nothing is set up until the first property read or
            // the first direct access to this getter.
            get {
                // ReferenceEquals tests the field against null directly, without going through any
                // equality operator overload.
                if (object.ReferenceEquals(resourceMan, null)) {
                    // The base name string, not the C# namespace My.Resources, decides which
                    // embedded resource is found. The neutral resources must be embedded in this
                    // assembly under that exact name, and satellite assemblies for specific
                    // cultures must use the same base name. Passing typeof(Elements).Assembly ties
                    // the search to the assembly that holds this class, not to whichever assembly
                    // is calling.
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("wellevex.Localization.Resources.Elements", typeof(Elements).Assembly);
                    // Building the manager in a local first means the field only ever receives a
                    // fully constructed instance.
                    resourceMan = temp;
                }
                // Every call after the first returns the same instance. Resource sets for each
                // culture are loaded on demand by GetString, not when the manager is created.
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        ///   Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            // Returns whatever was last assigned, including null. Reading this does not resolve
            // the thread's culture: null here means lookups follow CurrentUICulture, not that no
            // culture is in use.
            get {
                return resourceCulture;
            }
            // An assignment affects only property reads that come after it; strings fetched
            // earlier keep their old language. For example, setting this to fr-FR makes
            // Elements.Agent search fr-FR, then fr, then the neutral resources. Setting it back to
            // null returns to per-thread behavior. The setter does not check the value.
            set {
                // The setter leaves resourceMan untouched, so switching cultures reuses the
                // existing manager and any resource sets it has already cached for cultures loaded
                // earlier.
                resourceCulture = value;
            }
        }
        
        /// <summary>
        /// Each property below follows the same pattern: its key is a string literal equal to the
        /// property name, and GetString matches it against resource names with the manager's
        /// default case-sensitive comparison. With Culture null and a thread UI culture of de-DE,
        /// reading Abandoned searches de-DE, then de, then the neutral resources, and returns the
        /// first entry it finds.
        /// </summary>
        public static string Abandoned {
            get {
                // If no resource set in that chain has an Abandoned entry, GetString returns null
                // rather than throwing. It throws MissingManifestResourceException only when no
                // neutral resources can be found at all for the base name.
                return ResourceManager.GetString("Abandoned", resourceCulture);
            }
        }
        
        /// <summary>
        /// AbandonedCallsHandling and Abandoned are unrelated keys. Sharing a prefix gives no
        /// fallback from the longer name to the shorter one.
        /// </summary>
        public static string AbandonedCallsHandling {
            get {
                return ResourceManager.GetString("AbandonedCallsHandling", resourceCulture);
            }
        }
        
        /// <summary>
        /// AbandonThreshCount and AbandonThreshPercentage are independent entries. If a culture
        /// translates one but not the other, the two properties return texts from different levels
        /// of the fallback chain.
        /// </summary>
        public static string AbandonThreshCount {
            get {
                return ResourceManager.GetString("AbandonThreshCount", resourceCulture);
            }
        }
        
        public static string AbandonThreshPercentage {
            get {
                return ResourceManager.GetString("AbandonThreshPercentage", resourceCulture);
            }
        }
        
        /// <summary>
        /// The key ACD is matched with exact case, so an entry named Acd in a resource file would
        /// not be returned here.
        /// </summary>
        public static string ACD {
            get {
                return ResourceManager.GetString("ACD", resourceCulture);
            }
        }
        
        /// <summary>
        /// The underscore is part of the key, so ACD_Configuration and a key spelled
        /// ACDConfiguration would be two distinct entries.
        /// </summary>
        public static string ACD_Configuration {
            get {
                return ResourceManager.GetString("ACD_Configuration", resourceCulture);
            }
        }
        
        /// <summary>
        /// ACDCallMembership, ACDEMailMembership and ACDFaxMembership each do their own lookup.
        /// None of them is built from another or from ACDMembership further down.
        /// </summary>
        public static string ACDCallMembership {
            get {
                return ResourceManager.GetString("ACDCallMembership", resourceCulture);
            }
        }
        
        public static string ACDEMailMembership {
            get {
                return ResourceManager.GetString("ACDEMailMembership", resourceCulture);
            }
        }
        
        public static string ACDFaxMembership {
            get {
                return ResourceManager.GetString("ACDFaxMembership", resourceCulture);
            }
        }
        
        public static string ACDLicenses {
            get {
                return ResourceManager.GetString("ACDLicenses", resourceCulture);
            }
        }
        
        public static string ACDList {
            get {
                return ResourceManager.GetString("ACDList", resourceCulture);
            }
        }
        
        public static string ACDMembership {
            get {
                return ResourceManager.GetString("ACDMembership", resourceCulture);
            }
        }
        
        public static string ACDPermissions {
            get {
                return ResourceManager.GetString("ACDPermissions", resourceCulture);
            }
        }
        
        public static string ACDProfiles {
            get {
                return ResourceManager.GetString("ACDProfiles", resourceCulture);
            }
        }
        
        /// <summary>
        /// ACDs and ACD differ only by the trailing letter and are separate keys; neither falls
        /// back to the other.
        /// </summary>
        public static string ACDs {
            get {
                return ResourceManager.GetString("ACDs", resourceCulture);
            }
        }
        
        public static string ACDStrategy {
            get {
                return ResourceManager.GetString("ACDStrategy", resourceCulture);
            }
        }
        
        /// <summary>
        /// The key repeats the property name exactly as spelled, Acending. A resource entry must
        /// use that same spelling to be found, and any other spelling would leave this property
        /// returning null.
        /// </summary>
        public static string Acending {
            get {
                return ResourceManager.GetString("Acending", resourceCulture);
            }
        }
        
        public static string Acknowledge {
            get {
                return ResourceManager.GetString("Acknowledge", resourceCulture);
            }
        }
        
        /// <summary>
        /// The text comes back exactly as stored. This getter does no formatting or substitution,
        /// so any placeholders in the entry are left for the caller to fill.
        /// </summary>
        public static string AcknowledgeTemplate {
            get {
                return ResourceManager.GetString("AcknowledgeTemplate", resourceCulture);
            }
        }
        
        public static string ActionChoosingReason {
            get {
                return ResourceManager.GetString("ActionChoosingReason", resourceCulture);
            }
        }
        
        /// <summary>
        /// Like every key here, ActionChossing is matched character for character. Renaming the
        /// property without renaming the resource entry, or the other way round, still compiles but
        /// makes the lookup return null.
        /// </summary>
        public static string ActionChossing {
            get {
                return ResourceManager.GetString("ActionChossing", resourceCulture);
            }
        }
        
        /// <summary>
        /// ActionNotAllowed and ActionNotAllowedReason are fetched separately. A caller showing
        /// both makes two lookups, each resolved against the same culture chain.
        /// </summary>
        public static string ActionNotAllowed {
            get {
                return ResourceManager.GetString("ActionNotAllowed", resourceCulture);
            }
        }
        
        public static string ActionNotAllowedReason {
            get {
                return ResourceManager.GetString("ActionNotAllowedReason", resourceCulture);
            }
        }
        
        public static string Activate {
            get {
                return ResourceManager.GetString("Activate", resourceCulture);
            }
        }
        
        public static string ActivateActivity {
            get {
                return ResourceManager.GetString("ActivateActivity", resourceCulture);
            }
        }
        
        /// <summary>
        /// ACTIVATED and Activate are different keys, and the case-sensitive match would keep them
        /// apart even without the suffix.
        /// </summary>
        public static string ACTIVATED {
            get {
                return ResourceManager.GetString("ACTIVATED", resourceCulture);
            }
        }
        
        public static string ActivateWrapup {
            get {
                return ResourceManager.GetString("ActivateWrapup", resourceCulture);
            }
        }
        
        /// <summary>
        /// Lower-case property names such as activatiocodes keep their case in the key, so the
        /// resource entry must be lower case too.
        /// </summary>
        public static string activatiocodes {
            get {
                return ResourceManager.GetString("activatiocodes", resourceCulture);
            }
        }
        
        public static string Activation {
            get {
                return ResourceManager.GetString("Activation", resourceCulture);
            }
        }
        
        public static string ActivationData {
            get {
                return ResourceManager.GetString("ActivationData", resourceCulture);
            }
        }
        
        public static string ActivationFailed {
            get {
                return ResourceManager.GetString("ActivationFailed", resourceCulture);
            }
        }
        
        public static string ActivationReason {
            get {
                return ResourceManager.GetString("ActivationReason", resourceCulture);
            }
        }
        
        /// <summary>
        /// The ActivationReason_ entries share a prefix, but each is looked up on its own, and
        /// nothing here lists them as a group. Adding a new reason therefore needs both a resource
        /// entry and a new property of this same shape.
        /// </summary>
        public static string ActivationReason_CanNotBeEncrypted {
            get {
                return ResourceManager.GetString("ActivationReason_CanNotBeEncrypted", resourceCulture);
            }
        }
        
        public static string ActivationReason_CustomerRequired {
            get {
                return ResourceManager.GetString("ActivationReason_CustomerRequired", resourceCulture);
            }
        }
        
        public static string ActivationReason_DatabaseIsOffline {
            get {
                return ResourceManager.GetString("ActivationReason_DatabaseIsOffline", resourceCulture);
            }
        }
        
        public static string ActivationReason_HardwareRequired {
            get {
                return ResourceManager.GetString("ActivationReason_HardwareRequired", resourceCulture);
            }
        }
        
        /// <summary>
        /// The result is display text only. This property does not inspect or parse any JSON; it
        /// returns the entry named ActivationReason_InvalidJsonString.
        /// </summary>
        public static string ActivationReason_InvalidJsonString {
            get {
                return ResourceManager.GetString("ActivationReason_InvalidJsonString", resourceCulture);
            }
        }
        
        public static string ActivationReason_LicensingStateRequired {
            get {
                return ResourceManager.GetString("ActivationReason_LicensingStateRequired", resourceCulture);
            }
        }
        
        public static string ActivationReason_NonEvalServerKeyRequired {
            get {
                return ResourceManager.GetString("ActivationReason_NonEvalServerKeyRequired", resourceCulture);
            }
        }
        
        public static string ActivationReason_RequestingUserRequired {
            get {
                return ResourceManager.GetString("ActivationReason_RequestingUserRequired", resourceCulture);
            }
        }
        
        public static string ActivationReason_Successfully {
            get {
                return ResourceManager.GetString("ActivationReason_Successfully", resourceCulture);
            }
        }
        
        public static string ActivationReason_SystemInformationRequired {
            get {
                return ResourceManager.GetString("ActivationReason_SystemInformationRequired", resourceCulture);
            }
        }
        
        /// <summary>
        /// Undefined is looked up like any other reason. A null result here means the entry itself
        /// is missing from every resource set in the chain.
        /// </summary>
        public static string ActivationReason_Undefined {
            get {
                return ResourceManager.GetString("ActivationReason_Undefined", resourceCulture);
            }
        }
        
        public static string ActivationRequest {
            get {
                return ResourceManager.GetString("ActivationRequest", resourceCulture);
            }
        }
        
        /// <summary>
        /// The all-capital key must match in case. It is unrelated to ActivationRequest just above,
        /// which differs both in case and in suffix.
        /// </summary>
        public static string ACTIVATIONREQUESTERROR {
            get {
                return ResourceManager.GetString("ACTIVATIONREQUESTERROR", resourceCulture);
            }
        }
        
        public static string ActivationSuccess {
            get {
                return ResourceManager.GetString("ActivationSuccess", resourceCulture);
            }
        }
        
        public static string Active {
            get {
                return ResourceManager.GetString("Active", resourceCulture);
            }
        }
        
        /// <summary>
        /// ActiveAgents and AgentsActive, further down, contain the same words in a different
        /// order. They are separate entries and can carry different texts.
        /// </summary>
        public static string ActiveAgents {
            get {
                return ResourceManager.GetString("ActiveAgents", resourceCulture);
            }
        }
        
        public static string ActiveDuration {
            get {
                return ResourceManager.GetString("ActiveDuration", resourceCulture);
            }
        }
        
        /// <summary>
        /// activeemail, activefax, activeinbound and activeoutbound use lower-case keys, so a
        /// resource named ActiveEmail would not satisfy this lookup.
        /// </summary>
        public static string activeemail {
            get {
                return ResourceManager.GetString("activeemail", resourceCulture);
            }
        }
        
        public static string activefax {
            get {
                return ResourceManager.GetString("activefax", resourceCulture);
            }
        }
        
        public static string ActiveHolidays {
            get {
                return ResourceManager.GetString("ActiveHolidays", resourceCulture);
            }
        }
        
        public static string activeinbound {
            get {
                return ResourceManager.GetString("activeinbound", resourceCulture);
            }
        }
        
        public static string activeoutbound {
            get {
                return ResourceManager.GetString("activeoutbound", resourceCulture);
            }
        }
        
        public static string ActiveSince {
            get {
                return ResourceManager.GetString("ActiveSince", resourceCulture);
            }
        }
        
        /// <summary>
        /// Activity is a key of its own. Reading it never combines with or falls back to
        /// ActivityType, ActivityCount or the other Activity-prefixed entries.
        /// </summary>
        public static string Activity {
            get {
                return ResourceManager.GetString("Activity", resourceCulture);
            }
        }
        
        public static string Activity_Configuration {
            get {
                return ResourceManager.GetString("Activity_Configuration", resourceCulture);
            }
        }
        
        /// <summary>
        /// ActivityAnswereState and ActivityAnswereStateOff share the same stem. The resource file
        /// must reproduce that stem exactly for both lookups to succeed.
        /// </summary>
        public static string ActivityAnswereState {
            get {
                return ResourceManager.GetString("ActivityAnswereState", resourceCulture);
            }
        }
        
        public static string ActivityAnswereStateOff {
            get {
                return ResourceManager.GetString("ActivityAnswereStateOff", resourceCulture);
            }
        }
        
        public static string ActivityCount {
            get {
                return ResourceManager.GetString("ActivityCount", resourceCulture);
            }
        }
        
        public static string ActivityDuration {
            get {
                return ResourceManager.GetString("ActivityDuration", resourceCulture);
            }
        }
        
        public static string ActivityManagement {
            get {
                return ResourceManager.GetString("ActivityManagement", resourceCulture);
            }
        }
        
        public static string ActivityOK {
            get {
                return ResourceManager.GetString("ActivityOK", resourceCulture);
            }
        }
        
        public static string ActivityRequest {
            get {
                return ResourceManager.GetString("ActivityRequest", resourceCulture);
            }
        }
        
        public static string ActivitySelect {
            get {
                return ResourceManager.GetString("ActivitySelect", resourceCulture);
            }
        }
        
        public static string ActivityStatistics {
            get {
                return ResourceManager.GetString("ActivityStatistics", resourceCulture);
            }
        }
        
        public static string ActivityTerminate {
            get {
                return ResourceManager.GetString("ActivityTerminate", resourceCulture);
            }
        }
        
        /// <summary>
        /// ActivityTime and ActivityTimeSpan return plain strings and format no time value. The
        /// culture setting only decides which translated entry is chosen, not how numbers or dates
        /// look.
        /// </summary>
        public static string ActivityTime {
            get {
                return ResourceManager.GetString("ActivityTime", resourceCulture);
            }
        }
        
        public static string ActivityTimeSpan {
            get {
                return ResourceManager.GetString("ActivityTimeSpan", resourceCulture);
            }
        }
        
        public static string ActivityType {
            get {
                return ResourceManager.GetString("ActivityType", resourceCulture);
            }
        }
        
        public static string ADate {
            get {
                return ResourceManager.GetString("ADate", resourceCulture);
            }
        }
        
        /// <summary>
        /// A short key such as Add still has to match in full. Add never returns the text of Added,
        /// AddColumn or any other entry that starts with Add.
        /// </summary>
        public static string Add {
            get {
                return ResourceManager.GetString("Add", resourceCulture);
            }
        }
        
        public static string AddACDPerformanceIndicator {
            get {
                return ResourceManager.GetString("AddACDPerformanceIndicator", resourceCulture);
            }
        }
        
        public static string AddAgentPerformanceIndicator {
            get {
                return ResourceManager.GetString("AddAgentPerformanceIndicator", resourceCulture);
            }
        }
        
        public static string AddAttachment {
            get {
                return ResourceManager.GetString("AddAttachment", resourceCulture);
            }
        }
        
        public static string AddCampaignPerformanceIndicator {
            get {
                return ResourceManager.GetString("AddCampaignPerformanceIndicator", resourceCulture);
            }
        }
        
        public static string AddColumn {
            get {
                return ResourceManager.GetString("AddColumn", resourceCulture);
            }
        }
        
        public static string AddContactPerformanceIndicator {
            get {
                return ResourceManager.GetString("AddContactPerformanceIndicator", resourceCulture);
            }
        }
        
        public static string AddConversationTime {
            get {
                return ResourceManager.GetString("AddConversationTime", resourceCulture);
            }
        }
        
        /// <summary>
        /// The digits are part of the key. This code does not read or use the number; the text
        /// about 30 seconds is whatever the entry holds.
        /// </summary>
        public static string AddConversationTime30Secs {
            get {
                return ResourceManager.GetString("AddConversationTime30Secs", resourceCulture);
            }
        }
        
        public static string Added {
            get {
                return ResourceManager.GetString("Added", resourceCulture);
            }
        }
        
        /// <summary>
        /// AddedAttachementList and AddedAttachements use the same stem in property and key. They
        /// resolve correctly as long as the resource file uses the identical spelling.
        /// </summary>
        public static string AddedAttachementList {
            get {
                return ResourceManager.GetString("AddedAttachementList", resourceCulture);
            }
        }
        
        public static string AddedAttachements {
            get {
                return ResourceManager.GetString("AddedAttachements", resourceCulture);
            }
        }
        
        public static string AddFromAD {
            get {
                return ResourceManager.GetString("AddFromAD", resourceCulture);
            }
        }
        
        public static string AddGeneralPerformanceIndicator {
            get {
                return ResourceManager.GetString("AddGeneralPerformanceIndicator", resourceCulture);
            }
        }
        
        public static string Additionals {
            get {
                return ResourceManager.GetString("Additionals", resourceCulture);
            }
        }
        
        public static string AddLic {
            get {
                return ResourceManager.GetString("AddLic", resourceCulture);
            }
        }
        
        public static string AddListVariable {
            get {
                return ResourceManager.GetString("AddListVariable", resourceCulture);
            }
        }
        
        public static string AddNumericVariable {
            get {
                return ResourceManager.GetString("AddNumericVariable", resourceCulture);
            }
        }
        
        /// <summary>
        /// Admin, Admin_Configuration and Admin_ProfileConfiguration are three keys. The underscore
        /// forms are not looked up through Admin.
        /// </summary>
        public static string Admin {
            get {
                return ResourceManager.GetString("Admin", resourceCulture);
            }
        }
        
        public static string Admin_Configuration {
            get {
                return ResourceManager.GetString("Admin_Configuration", resourceCulture);
            }
        }
        
        public static string Admin_ProfileConfiguration {
            get {
                return ResourceManager.GetString("Admin_ProfileConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        /// The AdminError entries below are looked up independently. For example, with Culture set
        /// to de-DE, if the de satellite has AdminErrorAgent but not AdminErrorAgentList, the first
        /// returns the German text and the second falls back to the neutral text.
        /// </summary>
        public static string AdminErrorAgent {
            get {
                return ResourceManager.GetString("AdminErrorAgent", resourceCulture);
            }
        }
        
        public static string AdminErrorAgentList {
            get {
                return ResourceManager.GetString("AdminErrorAgentList", resourceCulture);
            }
        }
        
        public static string AdminErrorDisconnectReasons {
            get {
                return ResourceManager.GetString("AdminErrorDisconnectReasons", resourceCulture);
            }
        }
        
        public static string AdminErrorException {
            get {
                return ResourceManager.GetString("AdminErrorException", resourceCulture);
            }
        }
        
        public static string AdminErrorExceptions {
            get {
                return ResourceManager.GetString("AdminErrorExceptions", resourceCulture);
            }
        }
        
        public static string AdminErrorLastDisconnectReason {
            get {
                return ResourceManager.GetString("AdminErrorLastDisconnectReason", resourceCulture);
            }
        }
        
        public static string AdminErrorLastException {
            get {
                return ResourceManager.GetString("AdminErrorLastException", resourceCulture);
            }
        }
        
        /// <summary>
        /// AdminErrorLineFailureAdditonalInfo is matched with exactly this spelling, as is
        /// AdminErrorParsingMailAdditonalInfo further down.
        /// </summary>
        public static string AdminErrorLineFailureAdditonalInfo {
            get {
                return ResourceManager.GetString("AdminErrorLineFailureAdditonalInfo", resourceCulture);
            }
        }
        
        public static string AdminErrorMailHeaders {
            get {
                return ResourceManager.GetString("AdminErrorMailHeaders", resourceCulture);
            }
        }
        
        public static string AdminErrorMailMessageID {
            get {
                return ResourceManager.GetString("AdminErrorMailMessageID", resourceCulture);
            }
        }
        
        public static string AdminErrorParsingMailAdditonalInfo {
            get {
                return ResourceManager.GetString("AdminErrorParsingMailAdditonalInfo", resourceCulture);
            }
        }
        
        /// <summary>
        /// AdminErrorUpdateTimerError, AdminErrorUpdateTimerInfo and AdminErrorUpdateTimerWarning
        /// only supply texts. Choosing which one applies is up to the caller.
        /// </summary>
        public static string AdminErrorUpdateTimerError {
            get {
                return ResourceManager.GetString("AdminErrorUpdateTimerError", resourceCulture);
            }
        }
        
        public static string AdminErrorUpdateTimerInfo {
            get {
                return ResourceManager.GetString("AdminErrorUpdateTimerInfo", resourceCulture);
            }
        }
        
        public static string AdminErrorUpdateTimerWarning {
            get {
                return ResourceManager.GetString("AdminErrorUpdateTimerWarning", resourceCulture);
            }
        }
        
        /// <summary>
        /// ADMINISTRATORPRODUCTION and ADMINISTRATORSTANDBY use all-capital keys that must match in
        /// case. Administrators and AdministratorProfiles, by contrast, use mixed case.
        /// </summary>
        public static string ADMINISTRATORPRODUCTION {
            get {
                return ResourceManager.GetString("ADMINISTRATORPRODUCTION", resourceCulture);
            }
        }
        
        public static string AdministratorProfiles {
            get {
                return ResourceManager.GetString("AdministratorProfiles", resourceCulture);
            }
        }
        
        public static string Administrators {
            get {
                return ResourceManager.GetString("Administrators", resourceCulture);
            }
        }
        
        public static string ADMINISTRATORSTANDBY {
            get {
                return ResourceManager.GetString("ADMINISTRATORSTANDBY", resourceCulture);
            }
        }
        
        public static string AdminLicenses {
            get {
                return ResourceManager.GetString("AdminLicenses", resourceCulture);
            }
        }
        
        /// <summary>
        /// Agent is the first of many keys that start with Agent. Each property reads only its own
        /// entry, so the ones that follow share nothing except the manager and the culture.
        /// </summary>
        public static string Agent {
            get {
                return ResourceManager.GetString("Agent", resourceCulture);
            }
        }
        
        public static string Agent_Configuration {
            get {
                return ResourceManager.GetString("Agent_Configuration", resourceCulture);
            }
        }
        
        /// <summary>
        /// This key combines an upper-case prefix with an underscore. Agent_ProfileConfiguration
        /// below starts with Agent in mixed case, so the two prefixes are not interchangeable.
        /// </summary>
        public static string AGENT_InboundCallAnswering {
            get {
                return ResourceManager.GetString("AGENT_InboundCallAnswering", resourceCulture);
            }
        }
        
        public static string Agent_ProfileConfiguration {
            get {
                return ResourceManager.GetString("Agent_ProfileConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        /// The CB suffix on these entries is simply part of the key string. It has no effect on the
        /// lookup other than having to match.
        /// </summary>
        public static string AgentActivateCampaignsCB {
            get {
                return ResourceManager.GetString("AgentActivateCampaignsCB", resourceCulture);
            }
        }
        
        public static string AgentActivatedCB {
            get {
                return ResourceManager.GetString("AgentActivatedCB", resourceCulture);
            }
        }
        
        public static string AgentActivateEMailsCB {
            get {
                return ResourceManager.GetString("AgentActivateEMailsCB", resourceCulture);
            }
        }
        
        public static string AgentActivateFaxCB {
            get {
                return ResourceManager.GetString("AgentActivateFaxCB", resourceCulture);
            }
        }
        
        public static string AgentActivateLanguagesCB {
            get {
                return ResourceManager.GetString("AgentActivateLanguagesCB", resourceCulture);
            }
        }
        
        public static string AgentActivateSkillsCB {
            get {
                return ResourceManager.GetString("AgentActivateSkillsCB", resourceCulture);
            }
        }
        
        public static string AgentActivity {
            get {
                return ResourceManager.GetString("AgentActivity", resourceCulture);
            }
        }
        
        public static string AgentActivityPB {
            get {
                return ResourceManager.GetString("AgentActivityPB", resourceCulture);
            }
        }
        
        /// <summary>
        /// The repeated Agent and the trailing E are kept exactly as written in the key.
        /// AgentStatisticsE further down is a separate entry.
        /// </summary>
        public static string AgentAgentStatisticsE {
            get {
                return ResourceManager.GetString("AgentAgentStatisticsE", resourceCulture);
            }
        }
        
        public static string AgentBasicProfileBand {
            get {
                return ResourceManager.GetString("AgentBasicProfileBand", resourceCulture);
            }
        }
        
        public static string AgentChangeLanguagesCB {
            get {
                return ResourceManager.GetString("AgentChangeLanguagesCB", resourceCulture);
            }
        }
        
        public static string AgentChangeSkillsCB {
            get {
                return ResourceManager.GetString("AgentChangeSkillsCB", resourceCulture);
            }
        }
        
        public static string AgentEffectiveState {
            get {
                return ResourceManager.GetString("AgentEffectiveState", resourceCulture);
            }
        }
        
        public static string AgentEMailStatisticsE {
            get {
                return ResourceManager.GetString("AgentEMailStatisticsE", resourceCulture);
            }
        }
        
        public static string AgentError {
            get {
                return ResourceManager.GetString("AgentError", resourceCulture);
            }
        }
        
        public static string AgentExtension {
            get {
                return ResourceManager.GetString("AgentExtension", resourceCulture);
            }
        }
        
        public static string AgentFaxState {
            get {
                return ResourceManager.GetString("AgentFaxState", resourceCulture);
            }
        }
        
        public static string AgentFaxStatisticsE {
            get {
                return ResourceManager.GetString("AgentFaxStatisticsE", resourceCulture);
            }
        }
        
        public static string AgentHitsIf {
            get {
                return ResourceManager.GetString("AgentHitsIf", resourceCulture);
            }
        }
        
        public static string AgentInboundPhoneCallStatisticsE {
            get {
                return ResourceManager.GetString("AgentInboundPhoneCallStatisticsE", resourceCulture);
            }
        }
        
        public static string AgentInternalNumber {
            get {
                return ResourceManager.GetString("AgentInternalNumber", resourceCulture);
            }
        }
        
        public static string AgentLanguageAddButton {
            get {
                return ResourceManager.GetString("AgentLanguageAddButton", resourceCulture);
            }
        }
        
        public static string AgentLanguagesBand {
            get {
                return ResourceManager.GetString("AgentLanguagesBand", resourceCulture);
            }
        }
        
        public static string AgentLineError {
            get {
                return ResourceManager.GetString("AgentLineError", resourceCulture);
            }
        }
        
        public static string AgentMailState {
            get {
                return ResourceManager.GetString("AgentMailState", resourceCulture);
            }
        }
        
        public static string AgentName {
            get {
                return ResourceManager.GetString("AgentName", resourceCulture);
            }
        }
        
        public static string AgentOutboundPhoneCallStatisticsE {
            get {
                return ResourceManager.GetString("AgentOutboundPhoneCallStatisticsE", resourceCulture);
            }
        }
        
        public static string AgentOutboundState {
            get {
                return ResourceManager.GetString("AgentOutboundState", resourceCulture);
            }
        }
        
        public static string AgentOverruleActivityCB {
            get {
                return ResourceManager.GetString("AgentOverruleActivityCB", resourceCulture);
            }
        }
        
        public static string AgentOverruleWrapupCB {
            get {
                return ResourceManager.GetString("AgentOverruleWrapupCB", resourceCulture);
            }
        }
        
        public static string AgentPhoneState {
            get {
                return ResourceManager.GetString("AgentPhoneState", resourceCulture);
            }
        }
        
        /// <summary>
        /// AgentPrintAgentStatistics has no BTN suffix, while the four AgentPrint keys after it do.
        /// Because each key is the property name, the resource entry must have the suffix exactly
        /// where the property does.
        /// </summary>
        public static string AgentPrintAgentStatistics {
            get {
                return ResourceManager.GetString("AgentPrintAgentStatistics", resourceCulture);
            }
        }
        
        public static string AgentPrintEMailBTN {
            get {
                return ResourceManager.GetString("AgentPrintEMailBTN", resourceCulture);
            }
        }
        
        public static string AgentPrintFaxBTN {
            get {
                return ResourceManager.GetString("AgentPrintFaxBTN", resourceCulture);
            }
        }
        
        public static string AgentPrintInboundBTN {
            get {
                return ResourceManager.GetString("AgentPrintInboundBTN", resourceCulture);
            }
        }
        
        public static string AgentPrintOutboundBTN {
            get {
                return ResourceManager.GetString("AgentPrintOutboundBTN", resourceCulture);
            }
        }
        
        public static string AgentProfile {
            get {
                return ResourceManager.GetString("AgentProfile", resourceCulture);
            }
        }
        
        /// <summary>
        /// AgentProfileCreate, AgentProfileDelete and AgentProfileSave are read on demand. A screen
        /// that labels all three actions makes three lookups, each served from the manager's cached
        /// resource set once that culture has been loaded.
        /// </summary>
        public static string AgentProfileCreate {
            get {
                return ResourceManager.GetString("AgentProfileCreate", resourceCulture);
            }
        }
        
        public static string AgentProfileDelete {
            get {
                return ResourceManager.GetString("AgentProfileDelete", resourceCulture);
            }
        }
        
        public static string AgentProfiles {
            get {
                return ResourceManager.GetString("AgentProfiles", resourceCulture);
            }
        }
        
        public static string AgentProfileSave {
            get {
                return ResourceManager.GetString("AgentProfileSave", resourceCulture);
            }
        }
        
        public static string AgentPublicNumbers {
            get {
                return ResourceManager.GetString("AgentPublicNumbers", resourceCulture);
            }
        }
        
        public static string AgentReleaseTime {
            get {
                return ResourceManager.GetString("AgentReleaseTime", resourceCulture);
            }
        }
        
        /// <summary>
        /// Agents, AgentsActive, AgentsTotal and similar keys differ only by suffix, and none of
        /// them falls back to Agents.
        /// </summary>
        public static string Agents {
            get {
                return ResourceManager.GetString("Agents", resourceCulture);
            }
        }
        
        public static string AgentsActive {
            get {
                return ResourceManager.GetString("AgentsActive", resourceCulture);
            }
        }
        
        public static string AgentSeeActiveCallsCB {
            get {
                return ResourceManager.GetString("AgentSeeActiveCallsCB", resourceCulture);
            }
        }
        
        public static string AgentSeeAgentStatusStatisticsCB {
            get {
                return ResourceManager.GetString("AgentSeeAgentStatusStatisticsCB", resourceCulture);
            }
        }
        
        public static string AgentSeeEMailStatisticsCB {
            get {
                return ResourceManager.GetString("AgentSeeEMailStatisticsCB", resourceCulture);
            }
        }
        
        public static string AgentSeeFaxStatisticsCB {
            get {
                return ResourceManager.GetString("AgentSeeFaxStatisticsCB", resourceCulture);
            }
        }
        
        public static string AgentSeeLanguagesCB {
            get {
                return ResourceManager.GetString("AgentSeeLanguagesCB", resourceCulture);
            }
        }
        
        public static string AgentSeeOtherAgentsCB {
            get {
                return ResourceManager.GetString("AgentSeeOtherAgentsCB", resourceCulture);
            }
        }
        
        public static string AgentSeePhonecallStatisticsCB {
            get {
                return ResourceManager.GetString("AgentSeePhonecallStatisticsCB", resourceCulture);
            }
        }
        
        public static string AgentSeeSkillsCB {
            get {
                return ResourceManager.GetString("AgentSeeSkillsCB", resourceCulture);
            }
        }
        
        /// <summary>
        /// AgentSeeWebChatStatistics lacks the CB suffix that the other AgentSee keys have. The key
        /// is literally the property name, so the resource entry must lack it too.
        /// </summary>
        public static string AgentSeeWebChatStatistics {
            get {
                return ResourceManager.GetString("AgentSeeWebChatStatistics", resourceCulture);
            }
        }
        
        public static string AgentsInactivityHandling {
            get {
                return ResourceManager.GetString("AgentsInactivityHandling", resourceCulture);
            }
        }
        
        public static string AgentSkillAddButton {
            get {
                return ResourceManager.GetString("AgentSkillAddButton", resourceCulture);
            }
        }
        
        public static string AgentSkillsBand {
            get {
                return ResourceManager.GetString("AgentSkillsBand", resourceCulture);
            }
        }
        
        /// <summary>
        /// The lower-case i in AgentsLoggedin is part of the key. An entry named AgentsLoggedIn
        /// would not be found, and this property would return null.
        /// </summary>
        public static string AgentsLoggedin {
            get {
                return ResourceManager.GetString("AgentsLoggedin", resourceCulture);
            }
        }
        
        public static string Agentsonly {
            get {
                return ResourceManager.GetString("Agentsonly", resourceCulture);
            }
        }
        
        public static string AgentsPresenting {
            get {
                return ResourceManager.GetString("AgentsPresenting", resourceCulture);
            }
        }
        
        public static string AgentStatistics {
            get {
                return ResourceManager.GetString("AgentStatistics", resourceCulture);
            }
        }
        
        public static string AgentStatisticsBand {
            get {
                return ResourceManager.GetString("AgentStatisticsBand", resourceCulture);
            }
        }
        
        /// <summary>
        /// AgentStatisticsChartFrom and AgentStatisticsChartTill return label texts only. No time
        /// range is calculated or checked here.
        /// </summary>
        public static string AgentStatisticsChartFrom {
            get {
                return ResourceManager.GetString("AgentStatisticsChartFrom", resourceCulture);
            }
        }
        
        public static string AgentStatisticsChartTill {
            get {
                return ResourceManager.GetString("AgentStatisticsChartTill", resourceCulture);
            }
        }
        
        public static string AgentStatisticsE {
            get {
                return ResourceManager.GetString("AgentStatisticsE", resourceCulture);
            }
        }
        
        public static string AgentStatusGB {
            get {
                return ResourceManager.GetString("AgentStatusGB", resourceCulture);
            }
        }
        
        public static string AgentsTotal {
            get {
                return ResourceManager.GetString("AgentsTotal", resourceCulture);
            }
        }
        
        public static string AgentsUnavailable {
            get {
                return ResourceManager.GetString("AgentsUnavailable", resourceCulture);
            }
        }
        
        public static string AgentTalkTimePB {
            get {
                return ResourceManager.GetString("AgentTalkTimePB", resourceCulture);
            }
        }
        
        /// <summary>
        /// AgentWrapup, AgentWrapupPB and AgentWrapupTime are three separate entries. A missing
        /// AgentWrapupPB does not fall back to the AgentWrapup text.
        /// </summary>
        public static string AgentWrapup {
            get {
                return ResourceManager.GetString("AgentWrapup", resourceCulture);
            }
        }
        
        public static string AgentWrapupPB {
            get {
                return ResourceManager.GetString("AgentWrapupPB", resourceCulture);
            }
        }
        
        public static string AgentWrapupTime {
            get {
                return ResourceManager.GetString("AgentWrapupTime", resourceCulture);
            }
        }
        
        /// <summary>
        /// Alarm and the ALARM_ keys after it differ in case as well as suffix, and the
        /// case-sensitive match keeps them apart.
        /// </summary>
        public static string Alarm {
            get {
                return ResourceManager.GetString("Alarm", resourceCulture);
            }
        }
        
        /// <summary>
        /// Each ALARM_ getter only supplies wording. It reads no threshold, measurement or alarm
        /// state.
        /// </summary>
        public static string ALARM_AbandonedRate {
            get {
                return ResourceManager.GetString("ALARM_AbandonedRate", resourceCulture);
            }
        }
        
        public static string ALARM_Activity {
            get {
                return ResourceManager.GetString("ALARM_Activity", resourceCulture);
            }
        }
        
        /// <summary>
        /// ALARM_AdministratorLicenseCountLow and the agent license keys that follow are resolved
        /// one at a time. A culture that translates only some of them gives a mix of translated and
        /// neutral texts.
        /// </summary>
        public static string ALARM_AdministratorLicenseCountLow {
            get {
                return ResourceManager.GetString("ALARM_AdministratorLicenseCountLow", resourceCulture);
            }
        }
        
        public static string ALARM_AgentCount {
            get {
                return ResourceManager.GetString("ALARM_AgentCount", resourceCulture);
            }
        }
        
        public static string ALARM_AgentLicenseCountLow {
            get {
                return ResourceManager.GetString("ALARM_AgentLicenseCountLow", resourceCulture);
            }
        }
        
        public static string ALARM_AgentPredictiveLicenseCountLow {
            get {
                return ResourceManager.GetString("ALARM_AgentPredictiveLicenseCountLow", resourceCulture);
            }
        }
        
        public static string ALARM_AgentPreviewLicenseCountLow {
            get {
                return ResourceManager.GetString("ALARM_AgentPreviewLicenseCountLow", resourceCulture);
            }
        }
        
        public static string ALARM_AgentQueueLicenseCountLow {
            get {
                return ResourceManager.GetString("ALARM_AgentQueueLicenseCountLow", resourceCulture);
            }
        }
        
        public static string ALARM_CallReject {
            get {
                return ResourceManager.GetString("ALARM_CallReject", resourceCulture);
            }
        }
        
        /// <summary>
        /// ALARM_CPULoad, ALARM_DiscSpace and ALARM_MemoryLoad return names only; reading them
        /// takes no measurement.
        /// </summary>
        public static string ALARM_CPULoad {
            get {
                return ResourceManager.GetString("ALARM_CPULoad", resourceCulture);
            }
        }
        
        public static string ALARM_DiscSpace {
            get {
                return ResourceManager.GetString("ALARM_DiscSpace", resourceCulture);
            }
        }
        
        /// <summary>
        /// ALARM_Efficency and its Fax, Inbound, Mail and Outbound variants all use this spelling,
        /// and their resource entries must use it as well.
        /// </summary>
        public static string ALARM_Efficency {
            get {
                return ResourceManager.GetString("ALARM_Efficency", resourceCulture);
            }
        }
        
        public static string ALARM_ExpectedWaitTimeToLong {
            get {
                return ResourceManager.GetString("ALARM_ExpectedWaitTimeToLong", resourceCulture);
            }
        }
        
        public static string ALARM_FaxEfficency {
            get {
                return ResourceManager.GetString("ALARM_FaxEfficency", resourceCulture);
            }
        }
        
        public static string ALARM_InboundEfficency {
            get {
                return ResourceManager.GetString("ALARM_InboundEfficency", resourceCulture);
            }
        }
        
        public static string ALARM_LineError {
            get {
                return ResourceManager.GetString("ALARM_LineError", resourceCulture);
            }
        }
        
        public static string ALARM_LongestWaiting {
            get {
                return ResourceManager.GetString("ALARM_LongestWaiting", resourceCulture);
            }
        }
        
        public static string ALARM_MailEfficency {
            get {
                return ResourceManager.GetString("ALARM_MailEfficency", resourceCulture);
            }
        }
        
        public static string ALARM_ManualClosed {
            get {
                return ResourceManager.GetString("ALARM_ManualClosed", resourceCulture);
            }
        }
        
        /// <summary>
        /// ALARM_MasterDispatcherDown and ALARM_MasterDown, like the Standby pair further down, are
        /// four separate keys. Reading them has no effect beyond the lookup.
        /// </summary>
        public static string ALARM_MasterDispatcherDown {
            get {
                return ResourceManager.GetString("ALARM_MasterDispatcherDown", resourceCulture);
            }
        }
        
        public static string ALARM_MasterDown {
            get {
                return ResourceManager.GetString("ALARM_MasterDown", resourceCulture);
            }
        }
        
        public static string ALARM_MemoryLoad {
            get {
                return ResourceManager.GetString("ALARM_MemoryLoad", resourceCulture);
            }
        }
        
        public static string ALARM_OutboundEfficency {
            get {
                return ResourceManager.GetString("ALARM_OutboundEfficency", resourceCulture);
            }
        }
        
        public static string ALARM_QueueFull {
            get {
                return ResourceManager.GetString("ALARM_QueueFull", resourceCulture);
            }
        }
        
        public static string ALARM_ReportRenderTime {
            get {
                return ResourceManager.GetString("ALARM_ReportRenderTime", resourceCulture);
            }
        }
        
        public static string ALARM_StandbyDispatcherDown {
            get {
                return ResourceManager.GetString("ALARM_StandbyDispatcherDown", resourceCulture);
            }
        }
        
        public static string ALARM_StandbyDown {
            get {
                return ResourceManager.GetString("ALARM_StandbyDown", resourceCulture);
            }
        }
        
        public static string ALARM_WallboardLicenseCountLow {
            get {
                return ResourceManager.GetString("ALARM_WallboardLicenseCountLow", resourceCulture);
            }
        }
        
        public static string ALARM_Wrapup {
            get {
                return ResourceManager.GetString("ALARM_Wrapup", resourceCulture);
            }
        }
        
        public static string ALARM_WrongExtension {
            get {
                return ResourceManager.GetString("ALARM_WrongExtension", resourceCulture);
            }
        }
        
        /// <summary>
        /// AlarmChanged, AlarmChangedHint and AlarmChangedTime are separate entries. A caller that
        /// shows the hint next to the alarm text makes one lookup for each.
        /// </summary>
        public static string AlarmChanged {
            get {
                return ResourceManager.GetString("AlarmChanged", resourceCulture);
            }
        }
        
        public static string AlarmChangedHint {
            get {
                return ResourceManager.GetString("AlarmChangedHint", resourceCulture);
            }
        }
        
        public static string AlarmChangedTime {
            get {
                return ResourceManager.GetString("AlarmChangedTime", resourceCulture);
            }
        }
        
        /// <summary>
        /// AlarmClosed works like every other property here. It returns the entry for the resolved
        /// culture, or null when no resource set in the chain contains the key.
        /// </summary>
        public static string AlarmClosed {
            get {
                // The culture read here is the one in effect at the moment of the call. Changing
                // Culture afterwards does not alter a string that has already been returned.
                return ResourceManager.GetString("AlarmClosed", resourceCulture);
            }
        }
    }
}
