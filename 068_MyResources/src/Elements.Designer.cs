namespace My.Resources {
    using System;
    
    
    /// <summary>
    ///   Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    /// </summary>
    // Diese Klasse wurde von der StronglyTypedResourceBuilder automatisch generiert
    // -Klasse über ein Tool wie ResGen oder Visual Studio automatisch generiert.
    // Um einen Member hinzuzufügen oder zu entfernen, bearbeiten Sie die .ResX-Datei und führen Sie dann ResGen
    // mit der Option /str erneut aus, oder Sie erstellen Ihr VS-Projekt neu.
    public partial class Elements {
        
        /// <summary>
        ///   Looks up a localized string similar to Ende.
        /// </summary>
        public static string AlarmClosedTime {
            get {
                return ResourceManager.GetString("AlarmClosedTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarm-Konfiguration.
        /// </summary>
        public static string AlarmConfiguration {
            get {
                return ResourceManager.GetString("AlarmConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarm-Konfiguration löschen.
        /// </summary>
        public static string AlarmConfigurationDelete {
            get {
                return ResourceManager.GetString("AlarmConfigurationDelete", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarm-Historie.
        /// </summary>
        public static string AlarmHistory {
            get {
                return ResourceManager.GetString("AlarmHistory", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Alarm wurde erzeugt.
        /// </summary>
        public static string AlarmOccurredHint {
            get {
                return ResourceManager.GetString("AlarmOccurredHint", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarmverursacher.
        /// </summary>
        public static string AlarmOriginatorName {
            get {
                return ResourceManager.GetString("AlarmOriginatorName", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarmverursachertyp.
        /// </summary>
        public static string AlarmOriginatorType {
            get {
                return ResourceManager.GetString("AlarmOriginatorType", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarm ausgelöst.
        /// </summary>
        public static string AlarmRaised {
            get {
                return ResourceManager.GetString("AlarmRaised", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarm-Beginn.
        /// </summary>
        public static string AlarmRaisedTime {
            get {
                return ResourceManager.GetString("AlarmRaisedTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Alarm wurde empfangen.
        /// </summary>
        public static string AlarmReceivedHint {
            get {
                return ResourceManager.GetString("AlarmReceivedHint", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Alarm wurde beendet.
        /// </summary>
        public static string AlarmResolvedHint {
            get {
                return ResourceManager.GetString("AlarmResolvedHint", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alarme.
        /// </summary>
        public static string Alarms {
            get {
                return ResourceManager.GetString("Alarms", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anordnung.
        /// </summary>
        public static string Alignment {
            get {
                return ResourceManager.GetString("Alignment", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alle.
        /// </summary>
        public static string All {
            get {
                return ResourceManager.GetString("All", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alle Agenten.
        /// </summary>
        public static string AllAgents {
            get {
                return ResourceManager.GetString("AllAgents", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Weitersurfen erlauben.
        /// </summary>
        public static string AllowBrowsing {
            get {
                return ResourceManager.GetString("AllowBrowsing", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anruf aufnehmen erlauben.
        /// </summary>
        public static string AllowCallRecording {
            get {
                return ResourceManager.GetString("AllowCallRecording", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufe erlauben.
        /// </summary>
        public static string AllowCalls {
            get {
                return ResourceManager.GetString("AllowCalls", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Das Hervorheben änderen und sofort eine Nummer wählen erlauben.
        /// </summary>
        public static string AllowChangeHighlightAndDialImmediately {
            get {
                return ResourceManager.GetString("AllowChangeHighlightAndDialImmediately", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Änderung des Unterdrückens der Ausgangsrufnummer erlauben.
        /// </summary>
        public static string AllowChangeOutgoingNumberSuppressState {
            get {
                return ResourceManager.GetString("AllowChangeOutgoingNumberSuppressState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Chat erlauben.
        /// </summary>
        public static string AllowChat {
            get {
                return ResourceManager.GetString("AllowChat", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Kontakte erlauben.
        /// </summary>
        public static string AllowContacts {
            get {
                return ResourceManager.GetString("AllowContacts", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Sprachwechsel erlauben.
        /// </summary>
        public static string AllowCultureChange {
            get {
                return ResourceManager.GetString("AllowCultureChange", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Zugelassene URL&apos;s.
        /// </summary>
        public static string AllowedURLs {
            get {
                return ResourceManager.GetString("AllowedURLs", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Grafische Benutzeroberfläche erlauben.
        /// </summary>
        public static string AllowGraphicalUserInterface {
            get {
                return ResourceManager.GetString("AllowGraphicalUserInterface", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Tastenkombination ändern erlauben.
        /// </summary>
        public static string AllowHotKeyChange {
            get {
                return ResourceManager.GetString("AllowHotKeyChange", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Integriertes Softphone erlauben.
        /// </summary>
        public static string AllowIntegratedSoftphone {
            get {
                return ResourceManager.GetString("AllowIntegratedSoftphone", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Private Anrufe erlauben.
        /// </summary>
        public static string AllowPrivateCall {
            get {
                return ResourceManager.GetString("AllowPrivateCall", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Private Anrufe mit Aufnahme erlauben.
        /// </summary>
        public static string AllowPrivateCallRecording {
            get {
                return ResourceManager.GetString("AllowPrivateCallRecording", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to E-Mail privat erlauben.
        /// </summary>
        public static string AllowPrivateEMail {
            get {
                return ResourceManager.GetString("AllowPrivateEMail", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Fax privat erlauben.
        /// </summary>
        public static string AllowPrivateFax {
            get {
                return ResourceManager.GetString("AllowPrivateFax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Qualifizierung ohne Rückfrage erlauben.
        /// </summary>
        public static string AllowQualifiedCall {
            get {
                return ResourceManager.GetString("AllowQualifiedCall", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Qualifizierung mit Aufnahme erlauben.
        /// </summary>
        public static string AllowQualifiedCallRecording {
            get {
                return ResourceManager.GetString("AllowQualifiedCallRecording", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to E-Mail qualifiziert erlauben.
        /// </summary>
        public static string AllowQualifiedEMail {
            get {
                return ResourceManager.GetString("AllowQualifiedEMail", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Fax qualifiziert erlauben.
        /// </summary>
        public static string AllowQualifiedFax {
            get {
                return ResourceManager.GetString("AllowQualifiedFax", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Direkte Anrufverteilung erlauben.
        /// </summary>
        public static string AllowQuickACDTransfer {
            get {
                return ResourceManager.GetString("AllowQuickACDTransfer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Direkte Transfer zu einem anderen Agenten erlauben.
        /// </summary>
        public static string AllowQuickAgentTransfer {
            get {
                return ResourceManager.GetString("AllowQuickAgentTransfer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Designen von Berichten erlauben.
        /// </summary>
        public static string AllowReportDesign {
            get {
                return ResourceManager.GetString("AllowReportDesign", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Ausführen von Berichten erlauben.
        /// </summary>
        public static string AllowReportExecution {
            get {
                return ResourceManager.GetString("AllowReportExecution", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Benutzerdefinierte Scripts ausführen erlauben.
        /// </summary>
        public static string AllowScripting {
            get {
                return ResourceManager.GetString("AllowScripting", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Suchen erlauben.
        /// </summary>
        public static string AllowSearch {
            get {
                return ResourceManager.GetString("AllowSearch", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Design änderen erlauben.
        /// </summary>
        public static string AllowTheming {
            get {
                return ResourceManager.GetString("AllowTheming", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Bildet alle angegebenen Telefonanrufe ab.
        /// </summary>
        public static string AllPhoneCallsBand {
            get {
                return ResourceManager.GetString("AllPhoneCallsBand", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alle Fertigkeiten.
        /// </summary>
        public static string AllSkills {
            get {
                return ResourceManager.GetString("AllSkills", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alle Zugriffsschemata.
        /// </summary>
        public static string AllUsers {
            get {
                return ResourceManager.GetString("AllUsers", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alternativer Master.
        /// </summary>
        public static string AlternativeMaster {
            get {
                return ResourceManager.GetString("AlternativeMaster", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alternative Rufnummer.
        /// </summary>
        public static string AlternativeNumberToPresent {
            get {
                return ResourceManager.GetString("AlternativeNumberToPresent", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alternative Rufnummer muss ganz oder gar nicht angegeben werden.
        /// </summary>
        public static string AlternativeNumberToPresentField {
            get {
                return ResourceManager.GetString("AlternativeNumberToPresentField", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alternative Anmeldstelle.
        /// </summary>
        public static string AlternativeRegistrationPoint {
            get {
                return ResourceManager.GetString("AlternativeRegistrationPoint", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alternative Standbystelle.
        /// </summary>
        public static string AlternativeStandby {
            get {
                return ResourceManager.GetString("AlternativeStandby", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Mehrdeutiger Aufruf des Konstruktors.
        /// </summary>
        public static string AmbiguousConstructorInvocation {
            get {
                return ResourceManager.GetString("AmbiguousConstructorInvocation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Mehrdeutiger Aufruf des Indexers.
        /// </summary>
        public static string AmbiguousIndexerInvocation {
            get {
                return ResourceManager.GetString("AmbiguousIndexerInvocation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Mehrdeutiger Aufruf von Methoden.
        /// </summary>
        public static string AmbiguousMethodInvocation {
            get {
                return ResourceManager.GetString("AmbiguousMethodInvocation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Hinweis! 
        ///An Stelle der personenbezogenen Daten wurden Anonymisiert
        ///jedoch bleibt der anonymisierte Datensatz in der Datenbank erhalten.
        /// </summary>
        public static string AnonymizedPersonalDataResult {
            get {
                return ResourceManager.GetString("AnonymizedPersonalDataResult", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Beantwortung per Supervisor.
        /// </summary>
        public static string AnswerBySupervisor {
            get {
                return ResourceManager.GetString("AnswerBySupervisor", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Beantwortung.
        /// </summary>
        public static string Answering {
            get {
                return ResourceManager.GetString("Answering", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Kunden-Anfragen.
        /// </summary>
        public static string AnswerRequests {
            get {
                return ResourceManager.GetString("AnswerRequests", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Antwortvorlagen.
        /// </summary>
        public static string AnswerTemplates {
            get {
                return ResourceManager.GetString("AnswerTemplates", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Alle Klassierungen erlaubt.
        /// </summary>
        public static string AnyClassificationPermitted {
            get {
                return ResourceManager.GetString("AnyClassificationPermitted", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Beliebig.
        /// </summary>
        public static string AnyVersion {
            get {
                return ResourceManager.GetString("AnyVersion", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Zellen - Erscheinungsbild.
        /// </summary>
        public static string AppearenceCells {
            get {
                return ResourceManager.GetString("AppearenceCells", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Übernehmen.
        /// </summary>
        public static string Apply {
            get {
                return ResourceManager.GetString("Apply", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Freischalt-Schlüssel für die Software konnte nicht aktiviert werden.
        ///Stellen Sie sicher, dass Die richtige Version/MAC-Adresse verwendet wird..
        /// </summary>
        public static string APPLYACTIVATIONERROR {
            get {
                return ResourceManager.GetString("APPLYACTIVATIONERROR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Freischalt-Schlüssel wurde erfolgreich installiert.
        /// </summary>
        public static string ApplyActivationKeyResult_AddedSuccessfully {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_AddedSuccessfully", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Die Datenbank konnte nicht aktualisiert werden.
        /// </summary>
        public static string ApplyActivationKeyResult_DatabaseAccessFailed {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_DatabaseAccessFailed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Aufgrund eines Fehlers konnte der Freischaltschlüssel für diese Releaseversion nicht gespeichert werden.
        /// </summary>
        public static string ApplyActivationKeyResult_DatabaseIsCorrupted {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_DatabaseIsCorrupted", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Freischaltschlüssel ist ungültig.
        /// </summary>
        public static string ApplyActivationKeyResult_KeyInvalid {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_KeyInvalid", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Freischaltschüssel wird bereits verwendet.
        /// </summary>
        public static string ApplyActivationKeyResult_KeyIsAlreadyInUse {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_KeyIsAlreadyInUse", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Freischaltschlüssel ist veraltet.
        /// </summary>
        public static string ApplyActivationKeyResult_KeyIsTooOld {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_KeyIsTooOld", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Lizensierungsschlüssel ist für diese Hardware nicht gültig.
        /// </summary>
        public static string ApplyActivationKeyResult_KeyWithInvalidHardware {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_KeyWithInvalidHardware", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Die Systemzeit ist ungültig.
        /// </summary>
        public static string ApplyActivationKeyResult_SystemTimeInvalid {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_SystemTimeInvalid", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Undefiniert.
        /// </summary>
        public static string ApplyActivationKeyResult_Undefined {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_Undefined", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Die Version des Freischaltschlüssels ist ungültig.
        /// </summary>
        public static string ApplyActivationKeyResult_VersionConflict {
            get {
                return ResourceManager.GetString("ApplyActivationKeyResult_VersionConflict", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Der Freischalt-Schlüssel für die Software wurde erfolgreich aktiviert.
        /// </summary>
        public static string APPLYACTIVATIONSUCCESS {
            get {
                return ResourceManager.GetString("APPLYACTIVATIONSUCCESS", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Übernehmen in.
        /// </summary>
        public static string ApplyTo {
            get {
                return ResourceManager.GetString("ApplyTo", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Termin.
        /// </summary>
        public static string Appointment {
            get {
                return ResourceManager.GetString("Appointment", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to args sind inkompatibel zum Lambda-Ausdruch.
        /// </summary>
        public static string ArgsIncompatibleWithLambda {
            get {
                return ResourceManager.GetString("ArgsIncompatibleWithLambda", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Aufsteigend.
        /// </summary>
        public static string Ascending {
            get {
                return ResourceManager.GetString("Ascending", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Datenbank führt Wartschlange auf dem Vorgarndsstatus. Eine der Wartschlangen wird nicht angezeigt!&lt;br/&gt;
        ///Möchten Sie die Daten der Datenbank bereinigen?.
        /// </summary>
        public static string AskCleanDataBase {
            get {
                return ResourceManager.GetString("AskCleanDataBase", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Angehängte Daten.
        /// </summary>
        public static string AttachedData {
            get {
                return ResourceManager.GetString("AttachedData", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Daten {0}.
        /// </summary>
        public static string AttachedDataDisplayText {
            get {
                return ResourceManager.GetString("AttachedDataDisplayText", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Angehängte Daten.
        /// </summary>
        public static string AttachedDataFilter {
            get {
                return ResourceManager.GetString("AttachedDataFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anhang.
        /// </summary>
        public static string Attachement {
            get {
                return ResourceManager.GetString("Attachement", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anhänge.
        /// </summary>
        public static string Attachements {
            get {
                return ResourceManager.GetString("Attachements", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anlagen.
        /// </summary>
        public static string Attachments {
            get {
                return ResourceManager.GetString("Attachments", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to um.
        /// </summary>
        public static string atTime {
            get {
                return ResourceManager.GetString("atTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Audiomitteilung.
        /// </summary>
        public static string AudioMessage {
            get {
                return ResourceManager.GetString("AudioMessage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Audiosignalisierte Kontakte.
        /// </summary>
        public static string AudioSignalingConversations {
            get {
                return ResourceManager.GetString("AudioSignalingConversations", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Hörtöne.
        /// </summary>
        public static string AudioSignals {
            get {
                return ResourceManager.GetString("AudioSignals", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to CallInfos automatisch an/abmelden.
        /// </summary>
        public static string AutoCallInfoCB {
            get {
                return ResourceManager.GetString("AutoCallInfoCB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Automatische Anrufannahme.
        /// </summary>
        public static string AutomaticCallPick {
            get {
                return ResourceManager.GetString("AutomaticCallPick", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Automatische Auslösung.
        /// </summary>
        public static string AutomaticRelease {
            get {
                return ResourceManager.GetString("AutomaticRelease", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Automatisierte Berichterstellung.
        /// </summary>
        public static string AutomaticReportCreation {
            get {
                return ResourceManager.GetString("AutomaticReportCreation", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Autoaktualisierung.
        /// </summary>
        public static string AutoRefresh {
            get {
                return ResourceManager.GetString("AutoRefresh", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Funktionsstatus.
        /// </summary>
        public static string AutoRunState {
            get {
                return ResourceManager.GetString("AutoRunState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Inaktiv.
        /// </summary>
        public static string AutoRunState_Disabled {
            get {
                return ResourceManager.GetString("AutoRunState_Disabled", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Aktiv.
        /// </summary>
        public static string AutoRunState_Enabled {
            get {
                return ResourceManager.GetString("AutoRunState_Enabled", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Keine Lizenz.
        /// </summary>
        public static string AutoRunState_NoLicense {
            get {
                return ResourceManager.GetString("AutoRunState_NoLicense", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Available.
        /// </summary>
        public static string Available {
            get {
                return ResourceManager.GetString("Available", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Verfügbare Agenten.
        /// </summary>
        public static string AvailableAgents {
            get {
                return ResourceManager.GetString("AvailableAgents", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Verfügbare Feiertage.
        /// </summary>
        public static string AvailableHolidays {
            get {
                return ResourceManager.GetString("AvailableHolidays", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to EA.
        /// </summary>
        public static string AW {
            get {
                return ResourceManager.GetString("AW", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Zurück.
        /// </summary>
        public static string Back {
            get {
                return ResourceManager.GetString("Back", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Hintergrundfarbe.
        /// </summary>
        public static string Backgroundcolor {
            get {
                return ResourceManager.GetString("Backgroundcolor", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Hintegrundfarbe.
        /// </summary>
        public static string BackgroundColorByRanges {
            get {
                return ResourceManager.GetString("BackgroundColorByRanges", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Hintergründe.
        /// </summary>
        public static string Backgrounds {
            get {
                return ResourceManager.GetString("Backgrounds", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Backup erstellen.
        /// </summary>
        public static string Backup {
            get {
                return ResourceManager.GetString("Backup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Backup erfolgreich erstellt!.
        /// </summary>
        public static string BackupCreated {
            get {
                return ResourceManager.GetString("BackupCreated", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Backup wird erstellt!.
        /// </summary>
        public static string BackupCreating {
            get {
                return ResourceManager.GetString("BackupCreating", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Backup erfolgreich gelöscht!.
        /// </summary>
        public static string BackupDeleted {
            get {
                return ResourceManager.GetString("BackupDeleted", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Fehler beim Löschen von Backup!.
        /// </summary>
        public static string BackupDeleteFailed {
            get {
                return ResourceManager.GetString("BackupDeleteFailed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Fehler beim Backup erstellen.
        /// </summary>
        public static string BackupFailed {
            get {
                return ResourceManager.GetString("BackupFailed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Backup erfoglreich zurückgesetzt!&lt;br/&gt;&lt;br/&gt;
        ///Der Server muss neu gestartet werden!.
        /// </summary>
        public static string BackupRestored {
            get {
                return ResourceManager.GetString("BackupRestored", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Fehler beim zurücksetzten des Backups.
        /// </summary>
        public static string BackupRestoreFailed {
            get {
                return ResourceManager.GetString("BackupRestoreFailed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Verbotene Rufnummern Nummernkreis Konfigurieren.
        /// </summary>
        public static string BannedNumberConfig {
            get {
                return ResourceManager.GetString("BannedNumberConfig", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Verbotene Rufnummern.
        /// </summary>
        public static string BannedNumbers {
            get {
                return ResourceManager.GetString("BannedNumbers", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Konfiguration des Verbotene Rufnummern Nummernkreis.
        /// </summary>
        public static string BannedNumbersConfiguration {
            get {
                return ResourceManager.GetString("BannedNumbersConfiguration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to In diesem Bereich können Sie den Nummernkreis von Verbotenen Rufnummern konfigurieren.
        ///Hinweis: Es wird nur eine CLIP&apos;s mit normalen Rufnummern überprüft - keine Funktionen.
        /// </summary>
        public static string BannedNumbersDescription {
            get {
                return ResourceManager.GetString("BannedNumbersDescription", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to BasisID.
        /// </summary>
        public static string BaseID {
            get {
                return ResourceManager.GetString("BaseID", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Grunddaten.
        /// </summary>
        public static string BasicData {
            get {
                return ResourceManager.GetString("BasicData", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Gehört zur Routinggruppe.
        /// </summary>
        public static string BelongsToRoutingGroup {
            get {
                return ResourceManager.GetString("BelongsToRoutingGroup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Bestes Ergebnis.
        /// </summary>
        public static string BestMatchFilter {
            get {
                return ResourceManager.GetString("BestMatchFilter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to "Geburtsort.
        /// </summary>
        public static string BirthCityField {
            get {
                return ResourceManager.GetString("BirthCityField", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to &quot;Geburtstag.
        /// </summary>
        public static string BirthdayField {
            get {
                return ResourceManager.GetString("BirthdayField", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Schwarzweiß.
        /// </summary>
        public static string BlackAndWhite {
            get {
                return ResourceManager.GetString("BlackAndWhite", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Vermengungen.
        /// </summary>
        public static string Blending {
            get {
                return ResourceManager.GetString("Blending", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Hinzufügen einer Vermengung.
        /// </summary>
        public static string BlendingAdd {
            get {
                return ResourceManager.GetString("BlendingAdd", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Vermengung wirklich löschen?.
        /// </summary>
        public static string BlendingDelete {
            get {
                return ResourceManager.GetString("BlendingDelete", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Vermengungsschema.
        /// </summary>
        public static string BlendingScheme {
            get {
                return ResourceManager.GetString("BlendingScheme", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Vermengungsschemata.
        /// </summary>
        public static string BlendingSchemes {
            get {
                return ResourceManager.GetString("BlendingSchemes", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Textvorlagen.
        /// </summary>
        public static string BoilerPlate {
            get {
                return ResourceManager.GetString("BoilerPlate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Textvorlage Konfiguration.
        /// </summary>
        public static string BoilerPlate_Configuration {
            get {
                return ResourceManager.GetString("BoilerPlate_Configuration", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Textvorlagen Konfiguration.
        /// </summary>
        public static string BoilerPlate_Configuraton {
            get {
                return ResourceManager.GetString("BoilerPlate_Configuraton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Textvorlagen.
        /// </summary>
        public static string BoilerPlates {
            get {
                return ResourceManager.GetString("BoilerPlates", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Fett.
        /// </summary>
        public static string Bold {
            get {
                return ResourceManager.GetString("Bold", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Gebucht.
        /// </summary>
        public static string Booked {
            get {
                return ResourceManager.GetString("Booked", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Beide Einträge zum jeweils anderen konvertieren.
        /// </summary>
        public static string BothTypesConvertToOther {
            get {
                return ResourceManager.GetString("BothTypesConvertToOther", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Automatisch bei Bildschirmschoner in Pause gehen.
        /// </summary>
        public static string BreakOnScreensave {
            get {
                return ResourceManager.GetString("BreakOnScreensave", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Automatisch bei Sperre in Pause gehen.
        /// </summary>
        public static string BreakOnSessionLock {
            get {
                return ResourceManager.GetString("BreakOnSessionLock", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Vom Pausecode in den vorherigen Vorgangscode wechseln.
        /// </summary>
        public static string BreakReactivate {
            get {
                return ResourceManager.GetString("BreakReactivate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to In den Vordergrund.
        /// </summary>
        public static string BringToFront {
            get {
                return ResourceManager.GetString("BringToFront", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Rundsendeaudiodatei.
        /// </summary>
        public static string BroadcastAudioFile {
            get {
                return ResourceManager.GetString("BroadcastAudioFile", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Rundsendeaudiodateien.
        /// </summary>
        public static string BroadcastAudioFiles {
            get {
                return ResourceManager.GetString("BroadcastAudioFiles", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Aktiv.
        /// </summary>
        public static string BROADCASTPRODUCTION {
            get {
                return ResourceManager.GetString("BROADCASTPRODUCTION", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Inaktiv.
        /// </summary>
        public static string BROADCASTSTANDBY {
            get {
                return ResourceManager.GetString("BROADCASTSTANDBY", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Browser.
        /// </summary>
        public static string Browser {
            get {
                return ResourceManager.GetString("Browser", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Abbrechen.
        /// </summary>
        public static string BTNCancel {
            get {
                return ResourceManager.GetString("BTNCancel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Chat schliessen.
        /// </summary>
        public static string BTNCloseChat {
            get {
                return ResourceManager.GetString("BTNCloseChat", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Neu.
        /// </summary>
        public static string BTNNew {
            get {
                return ResourceManager.GetString("BTNNew", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Speichern.
        /// </summary>
        public static string BTNSave {
            get {
                return ResourceManager.GetString("BTNSave", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Suchen.
        /// </summary>
        public static string BTNSearch {
            get {
                return ResourceManager.GetString("BTNSearch", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Geschäftszeiten.
        /// </summary>
        public static string BusinessHours {
            get {
                return ResourceManager.GetString("BusinessHours", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Durch Agent.
        /// </summary>
        public static string ByAgenrt {
            get {
                return ResourceManager.GetString("ByAgenrt", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Durch Manager.
        /// </summary>
        public static string ByManager {
            get {
                return ResourceManager.GetString("ByManager", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Durch Server.
        /// </summary>
        public static string ByServer {
            get {
                return ResourceManager.GetString("ByServer", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Durch Supervisor.
        /// </summary>
        public static string BySuperVisor {
            get {
                return ResourceManager.GetString("BySuperVisor", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Cache.
        /// </summary>
        public static string Cache {
            get {
                return ResourceManager.GetString("Cache", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Neue Kontakte zwischengespeichert.
        /// </summary>
        public static string CachedNewContacts {
            get {
                return ResourceManager.GetString("CachedNewContacts", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Wiederwahl Kontakte zwischengespeichert.
        /// </summary>
        public static string CachedRedialContacts {
            get {
                return ResourceManager.GetString("CachedRedialContacts", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Cachefaktor absolut.
        /// </summary>
        public static string CacheFactorAbsolut {
            get {
                return ResourceManager.GetString("CacheFactorAbsolut", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Zache Faktor relativ.
        /// </summary>
        public static string CacheFactorRelative {
            get {
                return ResourceManager.GetString("CacheFactorRelative", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Cache Aktualisierungszeit.
        /// </summary>
        public static string CacheRefreshTime {
            get {
                return ResourceManager.GetString("CacheRefreshTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Cachegröße zu klein.
        /// </summary>
        public static string CacheSizeToSmall {
            get {
                return ResourceManager.GetString("CacheSizeToSmall", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Berechnet.
        /// </summary>
        public static string Calculated {
            get {
                return ResourceManager.GetString("Calculated", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Bericht berechnen.
        /// </summary>
        public static string CalculateReport {
            get {
                return ResourceManager.GetString("CalculateReport", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to "Kalender.
        /// </summary>
        public static string Calendar {
            get {
                return ResourceManager.GetString("Calendar", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Aktive.
        /// </summary>
        public static string CalendarActive {
            get {
                return ResourceManager.GetString("CalendarActive", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Eintrag löschen.
        /// </summary>
        public static string CalendarDeleteEntry {
            get {
                return ResourceManager.GetString("CalendarDeleteEntry", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Eintrag bearbeiten.
        /// </summary>
        public static string CalendarEditEntry {
            get {
                return ResourceManager.GetString("CalendarEditEntry", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Eintragsreihe bearbeiten.
        /// </summary>
        public static string CalendarEditSeries {
            get {
                return ResourceManager.GetString("CalendarEditSeries", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Neuer ganztägiger Eintrag.
        /// </summary>
        public static string CalendarNewAllDayEntry {
            get {
                return ResourceManager.GetString("CalendarNewAllDayEntry", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Neuer Eintrag.
        /// </summary>
        public static string CalendarNewEntry {
            get {
                return ResourceManager.GetString("CalendarNewEntry", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Neuer wiederkehrender Eintrag.
        /// </summary>
        public static string CalendarNewRecurringEntry {
            get {
                return ResourceManager.GetString("CalendarNewRecurringEntry", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Eintrag öffnen.
        /// </summary>
        public static string CalendarOpen {
            get {
                return ResourceManager.GetString("CalendarOpen", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Eintrag ansehen.
        /// </summary>
        public static string CalendarShowEntry {
            get {
                return ResourceManager.GetString("CalendarShowEntry", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Eintragsreihe ansehen.
        /// </summary>
        public static string CalendarShowSeries {
            get {
                return ResourceManager.GetString("CalendarShowSeries", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anteil unbeantworteter Anrufe.
        /// </summary>
        public static string CallAbandonedRate {
            get {
                return ResourceManager.GetString("CallAbandonedRate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufbearbeitungszeit.
        /// </summary>
        public static string CallAVGHandling {
            get {
                return ResourceManager.GetString("CallAVGHandling", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Wartezeit der Anrufer.
        /// </summary>
        public static string CallAVGWait {
            get {
                return ResourceManager.GetString("CallAVGWait", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Rückruf.
        /// </summary>
        public static string CallBack {
            get {
                return ResourceManager.GetString("CallBack", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Wartezeit für Wählversuch.
        /// </summary>
        public static string CallBackAttemptIdleTime {
            get {
                return ResourceManager.GetString("CallBackAttemptIdleTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Wählversuche.
        /// </summary>
        public static string CallBackAttempts {
            get {
                return ResourceManager.GetString("CallBackAttempts", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Zeitdauer Freizeichen.
        /// </summary>
        public static string CallBackRingTime {
            get {
                return ResourceManager.GetString("CallBackRingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Startzeitpunkt.
        /// </summary>
        public static string CallBackStartTime {
            get {
                return ResourceManager.GetString("CallBackStartTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Zeitspanne des Starts.
        /// </summary>
        public static string CallBackStartTimeSpan {
            get {
                return ResourceManager.GetString("CallBackStartTimeSpan", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anteil erfolgter Verbindungen.
        /// </summary>
        public static string CallConnectRate {
            get {
                return ResourceManager.GetString("CallConnectRate", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anzahl der Anrufe.
        /// </summary>
        public static string CallCount {
            get {
                return ResourceManager.GetString("CallCount", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufverteilung.
        /// </summary>
        public static string CallDispatching {
            get {
                return ResourceManager.GetString("CallDispatching", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufverteilung zum Agenten.
        /// </summary>
        public static string CallDispatchingToAgent {
            get {
                return ResourceManager.GetString("CallDispatchingToAgent", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufzuteilung zur Sprache.
        /// </summary>
        public static string CallDispatchingToLanguage {
            get {
                return ResourceManager.GetString("CallDispatchingToLanguage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufzuteilung zur Wartschlange.
        /// </summary>
        public static string CallDispatchingToQueue {
            get {
                return ResourceManager.GetString("CallDispatchingToQueue", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufzuteilung zum unqualifizierten Agenten.
        /// </summary>
        public static string CallDispatchingToUnQualifiedAgent {
            get {
                return ResourceManager.GetString("CallDispatchingToUnQualifiedAgent", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufverteilungssystem.
        /// </summary>
        public static string CallDistributionScheme {
            get {
                return ResourceManager.GetString("CallDistributionScheme", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Angerufene Rufnummer.
        /// </summary>
        public static string CalledNumber {
            get {
                return ResourceManager.GetString("CalledNumber", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufer.
        /// </summary>
        public static string Caller {
            get {
                return ResourceManager.GetString("Caller", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anruferinfo.
        /// </summary>
        public static string CallerDataGB {
            get {
                return ResourceManager.GetString("CallerDataGB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufbearbeitung Kompetenzen.
        /// </summary>
        public static string CallHandlinePermissions {
            get {
                return ResourceManager.GetString("CallHandlinePermissions", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Kennung des Aufrufs.
        /// </summary>
        public static string CallID {
            get {
                return ResourceManager.GetString("CallID", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Max. Vorgangszeit.
        /// </summary>
        public static string CallMaxHandlingTime {
            get {
                return ResourceManager.GetString("CallMaxHandlingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Verschieben.
        /// </summary>
        public static string CallMove {
            get {
                return ResourceManager.GetString("CallMove", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufer verschieben ohne Aufleger.
        /// </summary>
        public static string CallMoveToPosition {
            get {
                return ResourceManager.GetString("CallMoveToPosition", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Priorität.
        /// </summary>
        public static string CallPriority {
            get {
                return ResourceManager.GetString("CallPriority", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to &quot;Anrufe pro Stunde herabsetzen wenn&quot;.
        /// </summary>
        public static string CallRateHitsIf {
            get {
                return ResourceManager.GetString("CallRateHitsIf", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to &quot;Anrufe pro Stunde bei Kampagnenstart herabsetzen wenn&quot;.
        /// </summary>
        public static string CallRateHitsIfCampaign {
            get {
                return ResourceManager.GetString("CallRateHitsIfCampaign", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Aufnahme.
        /// </summary>
        public static string CallRecording {
            get {
                return ResourceManager.GetString("CallRecording", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Einstellungen für die Gesprächsaufnahme.
        /// </summary>
        public static string CallRecordingBaseSettings {
            get {
                return ResourceManager.GetString("CallRecordingBaseSettings", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Dateiname der Gesprächsaufnahme.
        /// </summary>
        public static string CallRecordingFileName {
            get {
                return ResourceManager.GetString("CallRecordingFileName", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Einstellungen für die Gesprächsdateien.
        /// </summary>
        public static string CallRecordingFileSettings {
            get {
                return ResourceManager.GetString("CallRecordingFileSettings", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Erzeugungsverzeichnis.
        /// </summary>
        public static string CallRecordingPath {
            get {
                return ResourceManager.GetString("CallRecordingPath", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anzahl Anrufer die nicht angenommen wurden.
        /// </summary>
        public static string CallRejectCount {
            get {
                return ResourceManager.GetString("CallRejectCount", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anruferlistenposition.
        /// </summary>
        public static string CallRepositioning {
            get {
                return ResourceManager.GetString("CallRepositioning", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Verzögerung Wählbeginn.
        /// </summary>
        public static string CallSetupDelay {
            get {
                return ResourceManager.GetString("CallSetupDelay", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Signalisierungszeit.
        /// </summary>
        public static string CallSignalingTime {
            get {
                return ResourceManager.GetString("CallSignalingTime", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufe pro Stunde.
        /// </summary>
        public static string CallsPerHour {
            get {
                return ResourceManager.GetString("CallsPerHour", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Gesprächsstatus.
        /// </summary>
        public static string CallState {
            get {
                return ResourceManager.GetString("CallState", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Agent signalisiert.
        /// </summary>
        public static string CallStateAgentAlerting {
            get {
                return ResourceManager.GetString("CallStateAgentAlerting", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Agent verbunden.
        /// </summary>
        public static string CallStateAgentConnected {
            get {
                return ResourceManager.GetString("CallStateAgentConnected", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Agent wählt.
        /// </summary>
        public static string CallStateAgentDialing {
            get {
                return ResourceManager.GetString("CallStateAgentDialing", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Agent sucht.
        /// </summary>
        public static string CallStateAgentSearching {
            get {
                return ResourceManager.GetString("CallStateAgentSearching", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Signalisierung.
        /// </summary>
        public static string CallStateAlerting {
            get {
                return ResourceManager.GetString("CallStateAlerting", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Ansage.
        /// </summary>
        public static string CallStateAnnouncement {
            get {
                return ResourceManager.GetString("CallStateAnnouncement", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Anrufer gesperrt.
        /// </summary>
        public static string CallStateBanned {
            get {
                return ResourceManager.GetString("CallStateBanned", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Angerufener Agent ist belegt.
        /// </summary>
        public static string CallStateBusy {
            get {
                return ResourceManager.GetString("CallStateBusy", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Kalender wurde geschlossen.
        /// </summary>
        public static string CallStateCalendarClosed {
            get {
                return ResourceManager.GetString("CallStateCalendarClosed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Call Center übernimmt.
        /// </summary>
        public static string CallStateCCPick {
            get {
                return ResourceManager.GetString("CallStateCCPick", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Prüfung.
        /// </summary>
        public static string CallStateChecking {
            get {
                return ResourceManager.GetString("CallStateChecking", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Geschlossen.
        /// </summary>
        public static string CallStateClosed {
            get {
                return ResourceManager.GetString("CallStateClosed", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Codecs passen nicht zusammen.
        /// </summary>
        public static string CallStateCodecMismatch {
            get {
                return ResourceManager.GetString("CallStateCodecMismatch", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Verbunden.
        /// </summary>
        public static string CallStateConnected {
            get {
                return ResourceManager.GetString("CallStateConnected", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Korrektur.
        /// </summary>
        public static string CallStateCorrecting {
            get {
                return ResourceManager.GetString("CallStateCorrecting", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Kunde verbunden.
        /// </summary>
        public static string CallStateCustomerConnected {
            get {
                return ResourceManager.GetString("CallStateCustomerConnected", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Datenübergabe angenommen.
        /// </summary>
        public static string CallStateDataAccepted {
            get {
                return ResourceManager.GetString("CallStateDataAccepted", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Datenübergabe.
        /// </summary>
        public static string CallStateDataSend {
            get {
                return ResourceManager.GetString("CallStateDataSend", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Datenübergabe gesendet.
        /// </summary>
        public static string CallStateDataSent {
            get {
                return ResourceManager.GetString("CallStateDataSent", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Daten an den Kundenclient.
        /// </summary>
        public static string CallStateDataTransferToClient {
            get {
                return ResourceManager.GetString("CallStateDataTransferToClient", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Daten an den Server.
        /// </summary>
        public static string CallStateDataTransferToServer {
            get {
                return ResourceManager.GetString("CallStateDataTransferToServer", resourceCulture);
            }
        }
    }
}
