namespace My.Resources {
    using System;
    
    
    /// <summary>
    ///   Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    /// </summary>
    // Diese Klasse wurde von der StronglyTypedResourceBuilder automatisch generiert
    // -Klasse über ein Tool wie ResGen oder Visual Studio automatisch generiert.
    // Um einen Member hinzuzufügen oder zu entfernen, bearbeiten Sie die .ResX-Datei und führen Sie dann ResGen
    // mit der /str-Option erneut aus, oder Sie erstellen Ihr VS-Projekt neu.
    public partial class Elements {
        
        /// <summary>
        ///   Konfiguration.
        /// </summary>
        public static string Language_Configuration {
            get {
                return ResourceManager.GetString("Language_Configuration", resourceCulture);
            }
        }

        /// <summary>
        ///   Gruppenzugehörigkeit.
        /// </summary>
        public static string Language_GroupConfiguration {
            get {
                return ResourceManager.GetString("Language_GroupConfiguration", resourceCulture);
            }
        }

        /// <summary>
        ///   Qualifikation.
        /// </summary>
        public static string Language_Qualification {
            get {
                return ResourceManager.GetString("Language_Qualification", resourceCulture);
            }
        }

        /// <summary>
        ///   Sie müssen eine Auswahl treffen.
        /// </summary>
        public static string LanguageChangeChoosing {
            get {
                return ResourceManager.GetString("LanguageChangeChoosing", resourceCulture);
            }
        }

        /// <summary>
        ///   Die Sprache des Kommunikationspartners konnte während der laufenden Kommunikation nicht verändert werden. Änderungen werden für die nächste Kommunikation übernommen
        /// </summary>
        public static string LanguageChangeNotAllowed {
            get {
                return ResourceManager.GetString("LanguageChangeNotAllowed", resourceCulture);
            }
        }

        /// <summary>
        ///   Anlegen einer Sprache.
        /// </summary>
        public static string LanguageCreate {
            get {
                return ResourceManager.GetString("LanguageCreate", resourceCulture);
            }
        }

        /// <summary>
        ///   Löschen einer Sprache.
        /// </summary>
        public static string LanguageDelete {
            get {
                return ResourceManager.GetString("LanguageDelete", resourceCulture);
            }
        }

        /// <summary>
        ///   Anzeigefilter.
        /// </summary>
        public static string LanguageFilter {
            get {
                return ResourceManager.GetString("LanguageFilter", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachgruppe.
        /// </summary>
        public static string LanguageGroup {
            get {
                return ResourceManager.GetString("LanguageGroup", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachengruppenzugehörigkeit.
        /// </summary>
        public static string LanguageGroupMembership {
            get {
                return ResourceManager.GetString("LanguageGroupMembership", resourceCulture);
            }
        }

        /// <summary>
        ///   Name der Sprachgruppe.
        /// </summary>
        public static string LanguageGroupName {
            get {
                return ResourceManager.GetString("LanguageGroupName", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachengruppen.
        /// </summary>
        public static string LanguageGroups {
            get {
                return ResourceManager.GetString("LanguageGroups", resourceCulture);
            }
        }

        /// <summary>
        ///   Zugehörigkeit der Sprachengruppe.
        /// </summary>
        public static string LanguageGroupsCalendar {
            get {
                return ResourceManager.GetString("LanguageGroupsCalendar", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachen-Liste.
        /// </summary>
        public static string LanguageList {
            get {
                return ResourceManager.GetString("LanguageList", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachenzugehörigkeit.
        /// </summary>
        public static string LanguageMembership {
            get {
                return ResourceManager.GetString("LanguageMembership", resourceCulture);
            }
        }

        /// <summary>
        ///   Bitte wählen Sie eine Sprache oder eine Sprachenqualifikation aus.
        /// </summary>
        public static string LanguageOrLanguageQualificationMissing {
            get {
                return ResourceManager.GetString("LanguageOrLanguageQualificationMissing", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachenqualifikation der Konfiguration.
        /// </summary>
        public static string LanguageQualificationConfig {
            get {
                return ResourceManager.GetString("LanguageQualificationConfig", resourceCulture);
            }
        }

        /// <summary>
        ///   Die Sprachqualifikation konnte nicht gespeichert werden.
        /// </summary>
        public static string LanguageQualificationSave {
            get {
                return ResourceManager.GetString("LanguageQualificationSave", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachen.
        /// </summary>
        public static string Languages {
            get {
                return ResourceManager.GetString("Languages", resourceCulture);
            }
        }

        /// <summary>
        ///   Die Sprache konnte nicht gespeichert werden.
        /// </summary>
        public static string LanguageSave {
            get {
                return ResourceManager.GetString("LanguageSave", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachenzugehörigkeit.
        /// </summary>
        public static string LanguagesBand {
            get {
                return ResourceManager.GetString("LanguagesBand", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprachenzuordnung.
        /// </summary>
        public static string LanguageSetCreator {
            get {
                return ResourceManager.GetString("LanguageSetCreator", resourceCulture);
            }
        }

        /// <summary>
        ///   Letzte.
        /// </summary>
        public static string last {
            get {
                return ResourceManager.GetString("last", resourceCulture);
            }
        }

        /// <summary>
        ///   Letzter Agent:.
        /// </summary>
        public static string LastAgentField {
            get {
                return ResourceManager.GetString("LastAgentField", resourceCulture);
            }
        }

        /// <summary>
        ///   Letzte Änderung:.
        /// </summary>
        public static string LastChange {
            get {
                return ResourceManager.GetString("LastChange", resourceCulture);
            }
        }

        /// <summary>
        ///   Anrufdauer:.
        /// </summary>
        public static string LastDialTimeField {
            get {
                return ResourceManager.GetString("LastDialTimeField", resourceCulture);
            }
        }

        /// <summary>
        ///   Letzter Name.
        /// </summary>
        public static string LastName {
            get {
                return ResourceManager.GetString("LastName", resourceCulture);
            }
        }

        /// <summary>
        ///   Zeit des letzten Aufpralls{0}:.
        /// </summary>
        public static string LastOccurrenceTimeStamp {
            get {
                return ResourceManager.GetString("LastOccurrenceTimeStamp", resourceCulture);
            }
        }

        /// <summary>
        ///   Letzte Statusänderung.
        /// </summary>
        public static string LastStateChangeTimeSpan {
            get {
                return ResourceManager.GetString("LastStateChangeTimeSpan", resourceCulture);
            }
        }

        /// <summary>
        ///   Letzter Status:.
        /// </summary>
        public static string LastStateField {
            get {
                return ResourceManager.GetString("LastStateField", resourceCulture);
            }
        }

        /// <summary>
        ///   Layout-Anpassung.
        /// </summary>
        public static string LayoutCustomisation {
            get {
                return ResourceManager.GetString("LayoutCustomisation", resourceCulture);
            }
        }

        /// <summary>
        ///   Layout Helfer.
        /// </summary>
        public static string LayoutHelper {
            get {
                return ResourceManager.GetString("LayoutHelper", resourceCulture);
            }
        }

        /// <summary>
        ///   Layoutänderungen wurden vorgenommen, möchten Sie die Änderungen speichern?.
        /// </summary>
        public static string LayoutNotSaved {
            get {
                return ResourceManager.GetString("LayoutNotSaved", resourceCulture);
            }
        }

        /// <summary>
        ///   Farbe.
        /// </summary>
        public static string LBLColor {
            get {
                return ResourceManager.GetString("LBLColor", resourceCulture);
            }
        }

        /// <summary>
        ///   Level.
        /// </summary>
        public static string Level {
            get {
                return ResourceManager.GetString("Level", resourceCulture);
            }
        }

        /// <summary>
        ///   Fehler.
        /// </summary>
        public static string Level_Error {
            get {
                return ResourceManager.GetString("Level_Error", resourceCulture);
            }
        }

        /// <summary>
        ///   Info.
        /// </summary>
        public static string Level_Info {
            get {
                return ResourceManager.GetString("Level_Info", resourceCulture);
            }
        }

        /// <summary>
        ///   Aus.
        /// </summary>
        public static string Level_Off {
            get {
                return ResourceManager.GetString("Level_Off", resourceCulture);
            }
        }

        /// <summary>
        ///   Debug.
        /// </summary>
        public static string Level_Verbose {
            get {
                return ResourceManager.GetString("Level_Verbose", resourceCulture);
            }
        }

        /// <summary>
        ///   Achtung.
        /// </summary>
        public static string Level_Warning {
            get {
                return ResourceManager.GetString("Level_Warning", resourceCulture);
            }
        }

        /// <summary>
        ///   E-Mail.
        /// </summary>
        public static string LevelEmail {
            get {
                return ResourceManager.GetString("LevelEmail", resourceCulture);
            }
        }

        /// <summary>
        ///   Fax.
        /// </summary>
        public static string LevelFax {
            get {
                return ResourceManager.GetString("LevelFax", resourceCulture);
            }
        }

        /// <summary>
        ///   eingehende Gespräche.
        /// </summary>
        public static string LevelInbound {
            get {
                return ResourceManager.GetString("LevelInbound", resourceCulture);
            }
        }

        /// <summary>
        ///   Sprache.
        /// </summary>
        public static string LevelLanguage {
            get {
                return ResourceManager.GetString("LevelLanguage", resourceCulture);
            }
        }

        /// <summary>
        ///   ausgehende Gespräche.
        /// </summary>
        public static string LevelOutbound {
            get {
                return ResourceManager.GetString("LevelOutbound", resourceCulture);
            }
        }

        /// <summary>
        ///   Stufen.
        /// </summary>
        public static string Levels {
            get {
                return ResourceManager.GetString("Levels", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenz-Details.
        /// </summary>
        public static string LICDetails {
            get {
                return ResourceManager.GetString("LICDetails", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenz.
        /// </summary>
        public static string License {
            get {
                return ResourceManager.GetString("License", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenzcode:.
        /// </summary>
        public static string LicenseCode {
            get {
                return ResourceManager.GetString("LicenseCode", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenzanzahl:.
        /// </summary>
        public static string LicenseCount {
            get {
                return ResourceManager.GetString("LicenseCount", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizensierte Merkmale.
        /// </summary>
        public static string LicensedFeatures {
            get {
                return ResourceManager.GetString("LicensedFeatures", resourceCulture);
            }
        }

        /// <summary>
        ///   Licence File.
        /// </summary>
        public static string LicenseFile {
            get {
                return ResourceManager.GetString("LicenseFile", resourceCulture);
            }
        }

        /// <summary>
        ///   StudioVSR - Lizenz für StudioVSR Version {0}.
        /// </summary>
        public static string LicenseForMCCVersion {
            get {
                return ResourceManager.GetString("LicenseForMCCVersion", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenzschlüssel wurde erfolgreich hinzugefügt.
        /// </summary>
        public static string LicenseKeyAdded {
            get {
                return ResourceManager.GetString("LicenseKeyAdded", resourceCulture);
            }
        }

        /// <summary>
        ///   Aufgrund der aktuellen Lizenz, sind keine weiteren Benutzer möglich.
        /// </summary>
        public static string LicenseLimitSaveFailed {
            get {
                return ResourceManager.GetString("LicenseLimitSaveFailed", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenzmanager.
        /// </summary>
        public static string LicenseManager {
            get {
                return ResourceManager.GetString("LicenseManager", resourceCulture);
            }
        }

        /// <summary>
        ///   StudioVSR:.
        /// </summary>
        public static string LicenseMCCVersion {
            get {
                return ResourceManager.GetString("LicenseMCCVersion", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenz-Modul.
        /// </summary>
        public static string LicenseModul {
            get {
                return ResourceManager.GetString("LicenseModul", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenzen.
        /// </summary>
        public static string Licenses {
            get {
                return ResourceManager.GetString("Licenses", resourceCulture);
            }
        }

        /// <summary>
        ///   Seriennummer:.
        /// </summary>
        public static string LicenseSerial {
            get {
                return ResourceManager.GetString("LicenseSerial", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenzbeschreibung.
        /// </summary>
        public static string LicenseTitle {
            get {
                return ResourceManager.GetString("LicenseTitle", resourceCulture);
            }
        }

        /// <summary>
        ///   Diese Funktion steht Ihnen nach einem Upgrade zur Verfgung.
        /// </summary>
        public static string LicenseUpgrade {
            get {
                return ResourceManager.GetString("LicenseUpgrade", resourceCulture);
            }
        }

        /// <summary>
        ///   Bitte beachten Sie die Ablaufdaten der einzelnen Funktionen.
        /// </summary>
        public static string LicenseValidDay {
            get {
                return ResourceManager.GetString("LicenseValidDay", resourceCulture);
            }
        }

        /// <summary>
        ///   Version:.
        /// </summary>
        public static string LicenseVersion {
            get {
                return ResourceManager.GetString("LicenseVersion", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenz.
        /// </summary>
        public static string Licensing {
            get {
                return ResourceManager.GetString("Licensing", resourceCulture);
            }
        }

        /// <summary>
        ///   Die Lizenz ist nicht vorhanden.
        /// </summary>
        public static string LicensingCorrupt {
            get {
                return ResourceManager.GetString("LicensingCorrupt", resourceCulture);
            }
        }

        /// <summary>
        ///   Die Lizenz wurde beschädigt.
        /// </summary>
        public static string LicensingCorrupted {
            get {
                return ResourceManager.GetString("LicensingCorrupted", resourceCulture);
            }
        }

        /// <summary>
        ///   Gültig bis:.
        /// </summary>
        public static string LICExperyDate {
            get {
                return ResourceManager.GetString("LICExperyDate", resourceCulture);
            }
        }

        /// <summary>
        ///   Lizenzmanager.
        /// </summary>
        public static string LicManager {
            get {
                return ResourceManager.GetString("LicManager", resourceCulture);
            }
        }

        /// <summary>
        ///   Anzahl:.
        /// </summary>
        public static string LICNumber {
            get {
                return ResourceManager.GetString("LICNumber", resourceCulture);
            }
        }

        /// <summary>
        ///   Swyx.
        /// </summary>
        public static string LICOEMManufacturerType_Swyx {
            get {
                return ResourceManager.GetString("LICOEMManufacturerType_Swyx", resourceCulture);
            }
        }

        /// <summary>
        ///   Universal.
        /// </summary>
        public static string LICOEMManufacturerType_Universal {
            get {
                return ResourceManager.GetString("LICOEMManufacturerType_Universal", resourceCulture);
            }
        }

        /// <summary>
        ///   Produktname:.
        /// </summary>
        public static string LICProductName {
            get {
                return ResourceManager.GetString("LICProductName", resourceCulture);
            }
        }

        /// <summary>
        ///   Seriennummer:.
        /// </summary>
        public static string LICSerialNumber {
            get {
                return ResourceManager.GetString("LICSerialNumber", resourceCulture);
            }
        }

        /// <summary>
        ///   Grenze.
        /// </summary>
        public static string Limit {
            get {
                return ResourceManager.GetString("Limit", resourceCulture);
            }
        }

        /// <summary>
        ///   Grenzen.
        /// </summary>
        public static string Limits {
            get {
                return ResourceManager.GetString("Limits", resourceCulture);
            }
        }

        /// <summary>
        ///   Linie.
        /// </summary>
        public static string Line {
            get {
                return ResourceManager.GetString("Line", resourceCulture);
            }
        }

        /// <summary>
        ///   Lineare Maßeinheit.
        /// </summary>
        public static string LinearGauge {
            get {
                return ResourceManager.GetString("LinearGauge", resourceCulture);
            }
        }

        /// <summary>
        ///   Leitung deaktiviert.
        /// </summary>
        public static string LineDisabled {
            get {
                return ResourceManager.GetString("LineDisabled", resourceCulture);
            }
        }

        /// <summary>
        ///   StudioVSR kann die verwendete Leitung nicht nutzen. StudioVSR wird ohne Sprach- oder Telefonie-Signalisierung gestartet.
        /// </summary>
        public static string LineDisabledInfo {
            get {
                return ResourceManager.GetString("LineDisabledInfo", resourceCulture);
            }
        }

        /// <summary>
        ///   Leitungsfehler.
        /// </summary>
        public static string LineError {
            get {
                return ResourceManager.GetString("LineError", resourceCulture);
            }
        }

        /// <summary>
        ///   Leitungsausfall.
        /// </summary>
        public static string LineFailure {
            get {
                return ResourceManager.GetString("LineFailure", resourceCulture);
            }
        }

        /// <summary>
        ///   Stadt.
        /// </summary>
        public static string ListCity {
            get {
                return ResourceManager.GetString("ListCity", resourceCulture);
            }
        }

        /// <summary>
        ///   Firma.
        /// </summary>
        public static string ListCompany {
            get {
                return ResourceManager.GetString("ListCompany", resourceCulture);
            }
        }

        /// <summary>
        ///   Anruferliste.
        /// </summary>
        public static string ListeCaller {
            get {
                return ResourceManager.GetString("ListeCaller", resourceCulture);
            }
        }

        /// <summary>
        ///   Überwachen.
        /// </summary>
        public static string Listen {
            get {
                return ResourceManager.GetString("Listen", resourceCulture);
            }
        }

        /// <summary>
        ///   Variabelliste.
        /// </summary>
        public static string ListVariable {
            get {
                return ResourceManager.GetString("ListVariable", resourceCulture);
            }
        }

        /// <summary>
        ///   Ziel.
        /// </summary>
        public static string ListView {
            get {
                return ResourceManager.GetString("ListView", resourceCulture);
            }
        }

        /// <summary>
        ///   PLZ.
        /// </summary>
        public static string ListZIP {
            get {
                return ResourceManager.GetString("ListZIP", resourceCulture);
            }
        }

        /// <summary>
        ///   Wörterbuch laden.
        /// </summary>
        public static string LoadDictionary {
            get {
                return ResourceManager.GetString("LoadDictionary", resourceCulture);
            }
        }

        /// <summary>
        ///   Datei importieren.
        /// </summary>
        public static string LoadFromFile {
            get {
                return ResourceManager.GetString("LoadFromFile", resourceCulture);
            }
        }

        /// <summary>
        ///   Bericht wird geladen...
        /// </summary>
        public static string LoadingReport {
            get {
                return ResourceManager.GetString("LoadingReport", resourceCulture);
            }
        }

        /// <summary>
        ///   Ressourcen laden.
        /// </summary>
        public static string Loadresources {
            get {
                return ResourceManager.GetString("Loadresources", resourceCulture);
            }
        }

        /// <summary>
        ///   Protokoll-Ordner:.
        /// </summary>
        public static string LogFilePath {
            get {
                return ResourceManager.GetString("LogFilePath", resourceCulture);
            }
        }

        /// <summary>
        ///   Zeit der Anmeldung.
        /// </summary>
        public static string Loggedin {
            get {
                return ResourceManager.GetString("Loggedin", resourceCulture);
            }
        }

        /// <summary>
        ///   Angemeldete Agenten.
        /// </summary>
        public static string LoggedinAgents {
            get {
                return ResourceManager.GetString("LoggedinAgents", resourceCulture);
            }
        }

        /// <summary>
        ///   Angemeldet am TK-Anlagen:.
        /// </summary>
        public static string LoggedonPBX {
            get {
                return ResourceManager.GetString("LoggedonPBX", resourceCulture);
            }
        }

        /// <summary>
        ///   Melde an TK-Anlagenserver:.
        /// </summary>
        public static string LogginPBXServer {
            get {
                return ResourceManager.GetString("LogginPBXServer", resourceCulture);
            }
        }

        /// <summary>
        ///   Anmelden?.
        /// </summary>
        public static string Login {
            get {
                return ResourceManager.GetString("Login", resourceCulture);
            }
        }

        /// <summary>
        ///   Geräteadresse:.
        /// </summary>
        public static string LoginDeviceIPAddress {
            get {
                return ResourceManager.GetString("LoginDeviceIPAddress", resourceCulture);
            }
        }

        /// <summary>
        ///   Fehler im Login.
        /// </summary>
        public static string LoginErr {
            get {
                return ResourceManager.GetString("LoginErr", resourceCulture);
            }
        }

        /// <summary>
        ///   Anmeldung kann nicht durchgeführt werden.
        /// </summary>
        public static string LoginImpossible {
            get {
                return ResourceManager.GetString("LoginImpossible", resourceCulture);
            }
        }

        /// <summary>
        ///   Uhrzeit der Anmeldung.
        /// </summary>
        public static string LoginTime {
            get {
                return ResourceManager.GetString("LoginTime", resourceCulture);
            }
        }

        /// <summary>
        ///   Anmeldezeit.
        /// </summary>
        public static string LoginTimeSpan {
            get {
                return ResourceManager.GetString("LoginTimeSpan", resourceCulture);
            }
        }

        /// <summary>
        ///   Von:MCC()}{ abmelden.
        /// </summary>
        public static string Logoff {
            get {
                return ResourceManager.GetString("Logoff", resourceCulture);
            }
        }

        /// <summary>
        ///   Wollen Sie die Telefonanlage wirklich verlassen?.
        /// </summary>
        public static string LogoffAsk {
            get {
                return ResourceManager.GetString("LogoffAsk", resourceCulture);
            }
        }

        /// <summary>
        ///   Abmelden verwehrt.
        /// </summary>
        public static string LogoffDenied {
            get {
                return ResourceManager.GetString("LogoffDenied", resourceCulture);
            }
        }

        /// <summary>
        ///   Abmelden nicht möglich. Telefonat noch aktiv.
        /// </summary>
        public static string LogoffDeniedConversationInProgress {
            get {
                return ResourceManager.GetString("LogoffDeniedConversationInProgress", resourceCulture);
            }
        }

        /// <summary>
        ///   Abmelden nicht möglich, weil Leitung verwendet wird.
        /// </summary>
        public static string LogoffDeniedLineUsed {
            get {
                return ResourceManager.GetString("LogoffDeniedLineUsed", resourceCulture);
            }
        }

        /// <summary>
        ///   Aufgrund Ihrer aktuellen Lizenz ist die Abmeldung nicht mglich. Um diese Funktion zu verwenden schließen Sie bitte StudioVSR.
        /// </summary>
        public static string LogoffNotAllowed {
            get {
                return ResourceManager.GetString("LogoffNotAllowed", resourceCulture);
            }
        }

        /// <summary>
        ///   Abmeldegrund.
        /// </summary>
        public static string LogOffReason {
            get {
                return ResourceManager.GetString("LogOffReason", resourceCulture);
            }
        }

        /// <summary>
        ///   Anforderung Abmelden.
        /// </summary>
        public static string LogoffRequest {
            get {
                return ResourceManager.GetString("LogoffRequest", resourceCulture);
            }
        }

        /// <summary>
        ///   Agent anmelden.
        /// </summary>
        public static string Logon {
            get {
                return ResourceManager.GetString("Logon", resourceCulture);
            }
        }

        /// <summary>
        ///   MCC - Info Anmeldung.
        /// </summary>
        public static string LogonInfo {
            get {
                return ResourceManager.GetString("LogonInfo", resourceCulture);
            }
        }

        /// <summary>
        ///   MCC - Info GruppierungsAnmeldung.
        /// </summary>
        public static string LogonInfoGrouper {
            get {
                return ResourceManager.GetString("LogonInfoGrouper", resourceCulture);
            }
        }

        /// <summary>
        ///   Anmeldung nicht möglich.
        /// </summary>
        public static string LogonNotPossible {
            get {
                return ResourceManager.GetString("LogonNotPossible", resourceCulture);
            }
        }

        /// <summary>
        ///   Anmeldung nicht erfolgreich.
        /// </summary>
        public static string LogonNotSuccessful {
            get {
                return ResourceManager.GetString("LogonNotSuccessful", resourceCulture);
            }
        }

        /// <summary>
        ///   Kennwort:.
        /// </summary>
        public static string LogonPassword {
            get {
                return ResourceManager.GetString("LogonPassword", resourceCulture);
            }
        }

        /// <summary>
        ///   Anmeldung erfolgreich.
        /// </summary>
        public static string LogonSuccess {
            get {
                return ResourceManager.GetString("LogonSuccess", resourceCulture);
            }
        }

        /// <summary>
        ///   AgentFunktion wählen.
        /// </summary>
        public static string LogonToActivity {
            get {
                return ResourceManager.GetString("LogonToActivity", resourceCulture);
            }
        }

        /// <summary>
        ///   Nachbearbeitungsstatus anmelden.
        /// </summary>
        public static string LogonToWrapup {
            get {
                return ResourceManager.GetString("LogonToWrapup", resourceCulture);
            }
        }

        /// <summary>
        ///   Benutzername:.
        /// </summary>
        public static string LogonUserName {
            get {
                return ResourceManager.GetString("LogonUserName", resourceCulture);
            }
        }

        /// <summary>
        ///   Anmelden Nachbearbeitungsstatus.
        /// </summary>
        public static string LogonWrapupState {
            get {
                return ResourceManager.GetString("LogonWrapupState", resourceCulture);
            }
        }

        /// <summary>
        ///   Längste Leerlaufzeit.
        /// </summary>
        public static string LongestIdleTime {
            get {
                return ResourceManager.GetString("LongestIdleTime", resourceCulture);
            }
        }

        /// <summary>
        ///   Die Anzahl an Sekunden, die ein Agent in der Warteschlange auf einen Anruf in dieser Gruppe warten muss, um die Leerlaufzeit-Berechnung zu beeinflussen. Dieser Zahlenwert setzt sich dabei aus der Leerlaufzeit sowie der Leitungswahrscheinlichkeit zusammen.
        /// </summary>
        public static string LongestIdleTimeWeight {
            get {
                return ResourceManager.GetString("LongestIdleTimeWeight", resourceCulture);
            }
        }

        /// <summary>
        ///   Längste Wartezeit.
        /// </summary>
        public static string LongestWaiting {
            get {
                return ResourceManager.GetString("LongestWaiting", resourceCulture);
            }
        }

        /// <summary>
        ///   geringe Effizienz.
        /// </summary>
        public static string LowEfficency {
            get {
                return ResourceManager.GetString("LowEfficency", resourceCulture);
            }
        }

        /// <summary>
        ///   Niedrig.
        /// </summary>
        public static string Lower {
            get {
                return ResourceManager.GetString("Lower", resourceCulture);
            }
        }

        /// <summary>
        ///   Untergrenze.
        /// </summary>
        public static string LowerBound {
            get {
                return ResourceManager.GetString("LowerBound", resourceCulture);
            }
        }

        /// <summary>
        ///   Aktiv.
        /// </summary>
        public static string LSActive {
            get {
                return ResourceManager.GetString("LSActive", resourceCulture);
            }
        }

        /// <summary>
        ///   Aktiv-Alarm.
        /// </summary>
        public static string LSActiveAlerting {
            get {
                return ResourceManager.GetString("LSActiveAlerting", resourceCulture);
            }
        }

        /// <summary>
        ///   Aktiv-Alarm-Direktanruf.
        /// </summary>
        public static string LSActiveAlertingDirectCall {
            get {
                return ResourceManager.GetString("LSActiveAlertingDirectCall", resourceCulture);
            }
        }

        /// <summary>
        ///   Aktiv-Korrigieren.
        /// </summary>
        public static string LSActiveCorrecting {
            get {
                return ResourceManager.GetString("LSActiveCorrecting", resourceCulture);
            }
        }

        /// <summary>
        ///   Im Telefonat.
        /// </summary>
        public static string LSActiveOnSecondPhone {
            get {
                return ResourceManager.GetString("LSActiveOnSecondPhone", resourceCulture);
            }
        }

        /// <summary>
        ///   Aktiv-Überprüfen.
        /// </summary>
        public static string LSActiveReviewing {
            get {
                return ResourceManager.GetString("LSActiveReviewing", resourceCulture);
            }
        }

        /// <summary>
        ///   Überwachung.
        /// </summary>
        public static string LSAlerting {
            get {
                return ResourceManager.GetString("LSAlerting", resourceCulture);
            }
        }

        /// <summary>
        ///   Besetzt.
        /// </summary>
        public static string LSBusy {
            get {
                return ResourceManager.GetString("LSBusy", resourceCulture);
            }
        }

        /// <summary>
        ///   Konferenz-Aktiv.
        /// </summary>
        public static string LSConferenceActive {
            get {
                return ResourceManager.GetString("LSConferenceActive", resourceCulture);
            }
        }

        /// <summary>
        ///   Konferenz-Halten.
        /// </summary>
        public static string LSConferenceOnHold {
            get {
                return ResourceManager.GetString("LSConferenceOnHold", resourceCulture);
            }
        }

        /// <summary>
        ///   Wählen.
        /// </summary>
        public static string LSDialing {
            get {
                return ResourceManager.GetString("LSDialing", resourceCulture);
            }
        }

        /// <summary>
        ///   Direktanruf.
        /// </summary>
        public static string LSDirectCall {
            get {
                return ResourceManager.GetString("LSDirectCall", resourceCulture);
            }
        }

        /// <summary>
        ///   Deaktiviert.
        /// </summary>
        public static string LSDisabled {
            get {
                return ResourceManager.GetString("LSDisabled", resourceCulture);
            }
        }

        /// <summary>
        ///   Ausgangsruf.
        /// </summary>
        public static string LSHookOffExternal {
            get {
                return ResourceManager.GetString("LSHookOffExternal", resourceCulture);
            }
        }

        /// <summary>
        ///   Interner Ausgangsruf.
        /// </summary>
        public static string LSHookOffInternal {
            get {
                return ResourceManager.GetString("LSHookOffInternal", resourceCulture);
            }
        }

        /// <summary>
        ///   Nicht aktiv.
        /// </summary>
        public static string LSInactive {
            get {
                return ResourceManager.GetString("LSInactive", resourceCulture);
            }
        }

        /// <summary>
        ///   Klopfsignal.
        /// </summary>
        public static string LSKnocking {
            get {
                return ResourceManager.GetString("LSKnocking", resourceCulture);
            }
        }

        /// <summary>
        ///   Lade.
        /// </summary>
        public static string LSLoading {
            get {
                return ResourceManager.GetString("LSLoading", resourceCulture);
            }
        }

        /// <summary>
        ///   markiert für einkommenden Anruf.
        /// </summary>
        public static string LSMarkedForInboundCall {
            get {
                return ResourceManager.GetString("LSMarkedForInboundCall", resourceCulture);
            }
        }

        /// <summary>
        ///   markiert für ausgehender Anruf.
        /// </summary>
        public static string LSMarkedForOutboundCall {
            get {
                return ResourceManager.GetString("LSMarkedForOutboundCall", resourceCulture);
            }
        }

        /// <summary>
        ///   Halten.
        /// </summary>
        public static string LSOnHold {
            get {
                return ResourceManager.GetString("LSOnHold", resourceCulture);
            }
        }

        /// <summary>
        ///   Lesen.
        /// </summary>
        public static string LSReading {
            get {
                return ResourceManager.GetString("LSReading", resourceCulture);
            }
        }

        /// <summary>
        ///   Abgewiesen.
        /// </summary>
        public static string LSRejected {
            get {
                return ResourceManager.GetString("LSRejected", resourceCulture);
            }
        }

        /// <summary>
        ///   Abgewiesen-Rejected.
        /// </summary>
        public static string LSRejectTooBig {
            get {
                return ResourceManager.GetString("LSRejectTooBig", resourceCulture);
            }
        }

        /// <summary>
        ///   Klingeln.
        /// </summary>
        public static string LSRinging {
            get {
                return ResourceManager.GetString("LSRinging", resourceCulture);
            }
        }

        /// <summary>
        ///   Senden.
        /// </summary>
        public static string LSSending {
            get {
                return ResourceManager.GetString("LSSending", resourceCulture);
            }
        }

        /// <summary>
        ///   Beendet.
        /// </summary>
        public static string LSTerminated {
            get {
                return ResourceManager.GetString("LSTerminated", resourceCulture);
            }
        }

        /// <summary>
        ///   Übertragung.
        /// </summary>
        public static string LSTransferring {
            get {
                return ResourceManager.GetString("LSTransferring", resourceCulture);
            }
        }

        /// <summary>
        ///   Unbekannt.
        /// </summary>
        public static string LSUnknown {
            get {
                return ResourceManager.GetString("LSUnknown", resourceCulture);
            }
        }

        /// <summary>
        ///   Warte auf Konferenz-Aktiv.
        /// </summary>
        public static string LSWaitingForConferenceActive {
            get {
                return ResourceManager.GetString("LSWaitingForConferenceActive", resourceCulture);
            }
        }

        /// <summary>
        ///   Warte auf Konferenz-Halten.
        /// </summary>
        public static string LSWaitingForConferenceHold {
            get {
                return ResourceManager.GetString("LSWaitingForConferenceHold", resourceCulture);
            }
        }

        /// <summary>
        ///   Warte auf Verbinden.
        /// </summary>
        public static string LSWaitingForConnect {
            get {
                return ResourceManager.GetString("LSWaitingForConnect", resourceCulture);
            }
        }

        /// <summary>
        ///   Warte auf Verbinden-Direkt-Anruf.
        /// </summary>
        public static string LSWaitingForConnectDirectCall {
            get {
                return ResourceManager.GetString("LSWaitingForConnectDirectCall", resourceCulture);
            }
        }

        /// <summary>
        ///   Warte auf Bestätigung-Wählen.
        /// </summary>
        public static string LSWaitingForDialAcknowledge {
            get {
                return ResourceManager.GetString("LSWaitingForDialAcknowledge", resourceCulture);
            }
        }

        /// <summary>
        ///   Warten auf Auflegen.
        /// </summary>
        public static string LSWaitingForDisconnect {
            get {
                return ResourceManager.GetString("LSWaitingForDisconnect", resourceCulture);
            }
        }

        /// <summary>
        ///   Warte auf Halten.
        /// </summary>
        public static string LSWaitingForOnHold {
            get {
                return ResourceManager.GetString("LSWaitingForOnHold", resourceCulture);
            }
        }

        /// <summary>
        ///   Warte-Auf-Halte-Transfer.
        /// </summary>
        public static string LSWaitingForOnHoldTransfer {
            get {
                return ResourceManager.GetString("LSWaitingForOnHoldTransfer", resourceCulture);
            }
        }

        /// <summary>
        ///   Wartung auf Übertragung.
        /// </summary>
        public static string LSWaitingForTransfer {
            get {
                return ResourceManager.GetString("LSWaitingForTransfer", resourceCulture);
            }
        }

        /// <summary>
        ///   E-Mail.
        /// </summary>
        public static string Mail {
            get {
                return ResourceManager.GetString("Mail", resourceCulture);
            }
        }

        /// <summary>
        ///   Blindkopie an:.
        /// </summary>
        public static string MailBlindCarbonCopy {
            get {
                return ResourceManager.GetString("MailBlindCarbonCopy", resourceCulture);
            }
        }

        /// <summary>
        ///   Text:.
        /// </summary>
        public static string MailBody {
            get {
                return ResourceManager.GetString("MailBody", resourceCulture);
            }
        }

        /// <summary>
        ///   Kopie an:.
        /// </summary>
        public static string MailCarbonCopy {
            get {
                return ResourceManager.GetString("MailCarbonCopy", resourceCulture);
            }
        }

        /// <summary>
        ///   Mail-Verteilstrategie.
        /// </summary>
        public static string MailDistributionStrategy {
            get {
                return ResourceManager.GetString("MailDistributionStrategy", resourceCulture);
            }
        }

        /// <summary>
        ///   E-Mail/Fax.
        /// </summary>
        public static string MailOrFax {
            get {
                return ResourceManager.GetString("MailOrFax", resourceCulture);
            }
        }

        /// <summary>
        ///   An:.
        /// </summary>
        public static string MailReceiver {
            get {
                return ResourceManager.GetString("MailReceiver", resourceCulture);
            }
        }

        /// <summary>
        ///   An:.
        /// </summary>
        public static string MailReceivers {
            get {
                return ResourceManager.GetString("MailReceivers", resourceCulture);
            }
        }

        /// <summary>
        ///   Änderungen im Menü werden erst nach Neustart von MCC übernommen.
        /// </summary>
        public static string MailReceiversFormInfoText {
            get {
                return ResourceManager.GetString("MailReceiversFormInfoText", resourceCulture);
            }
        }

        /// <summary>
        ///   /R.
        /// </summary>
        public static string MailReplyTag {
            get {
                return ResourceManager.GetString("MailReplyTag", resourceCulture);
            }
        }

        /// <summary>
        ///   MCC - E-Mail senden fehlgeschlagen.
        /// </summary>
        public static string MailSendFailed {
            get {
                return ResourceManager.GetString("MailSendFailed", resourceCulture);
            }
        }

        /// <summary>
        ///   MCC - Problem beim Versand der E-Mail.
        /// </summary>
        public static string MailSendFailure {
            get {
                return ResourceManager.GetString("MailSendFailure", resourceCulture);
            }
        }

        /// <summary>
        ///   E-Mail-Server:.
        /// </summary>
        public static string MailServer {
            get {
                return ResourceManager.GetString("MailServer", resourceCulture);
            }
        }

        /// <summary>
        ///   Thema:.
        /// </summary>
        public static string MailSubject {
            get {
                return ResourceManager.GetString("MailSubject", resourceCulture);
            }
        }

        /// <summary>
        ///   Hauptdatenbank.
        /// </summary>
        public static string MainDatabaseDescription {
            get {
                return ResourceManager.GetString("MainDatabaseDescription", resourceCulture);
            }
        }

        /// <summary>
        ///   Wartung.
        /// </summary>
        public static string MAINTENANCE {
            get {
                return ResourceManager.GetString("MAINTENANCE", resourceCulture);
            }
        }

        /// <summary>
        ///   Allgemeine Sprache.
        /// </summary>
        public static string MakeGeneral {
            get {
                return ResourceManager.GetString("MakeGeneral", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager.
        /// </summary>
        public static string Manager {
            get {
                return ResourceManager.GetString("Manager", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager-Aktivität.
        /// </summary>
        public static string ManagerActivity {
            get {
                return ResourceManager.GetString("ManagerActivity", resourceCulture);
            }
        }

        /// <summary>
        ///   Aktivität Manager Deaktiviert.
        /// </summary>
        public static string ManagerActivityOff {
            get {
                return ResourceManager.GetString("ManagerActivityOff", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager hinzufügen.
        /// </summary>
        public static string ManagerAdd {
            get {
                return ResourceManager.GetString("ManagerAdd", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager zugeordnet ist einer Zeichenfolge oder Leitung:.
        /// </summary>
        public static string ManagerAgentConfigurationLBL {
            get {
                return ResourceManager.GetString("ManagerAgentConfigurationLBL", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager löschen.
        /// </summary>
        public static string ManagerDelete {
            get {
                return ResourceManager.GetString("ManagerDelete", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager-Login ist erlaubt.
        /// </summary>
        public static string ManagerLoginAllowed {
            get {
                return ResourceManager.GetString("ManagerLoginAllowed", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager-Profils.
        /// </summary>
        public static string ManagerProfile {
            get {
                return ResourceManager.GetString("ManagerProfile", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager-Profile.
        /// </summary>
        public static string ManagerProfiles {
            get {
                return ResourceManager.GetString("ManagerProfiles", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager speichern.
        /// </summary>
        public static string ManagerSave {
            get {
                return ResourceManager.GetString("ManagerSave", resourceCulture);
            }
        }

        /// <summary>
        ///   Manager Identifikation bezieht sich auf die Server-Position:.
        /// </summary>
        public static string ManagerServerConfigurationLBL {
            get {
                return ResourceManager.GetString("ManagerServerConfigurationLBL", resourceCulture);
            }
        }

        /// <summary>
        ///   Pflichtfeld.
        /// </summary>
        public static string Mandatory {
            get {
                return ResourceManager.GetString("Mandatory", resourceCulture);
            }
        }

        /// <summary>
        ///   Rufaufschaltung aktiv (obligatorisch).
        /// </summary>
        public static string MandatoryAudioSignalingConversations {
            get {
                return ResourceManager.GetString("MandatoryAudioSignalingConversations", resourceCulture);
            }
        }

        /// <summary>
        ///   Automatische-Anrufanahme (erforderlich).
        /// </summary>
        public static string MandatoryAutoCallPick {
            get {
                return ResourceManager.GetString("MandatoryAutoCallPick", resourceCulture);
            }
        }

        /// <summary>
        ///   Farbschema (obligatorisch).
        /// </summary>
        public static string MandatoryColorscheme {
            get {
                return ResourceManager.GetString("MandatoryColorscheme", resourceCulture);
            }
        }

        /// <summary>
        ///   Wiedergabe des Status verhindern (obligatorisch).
        /// </summary>
        public static string MandatorySuppressNumberState {
            get {
                return ResourceManager.GetString("MandatorySuppressNumberState", resourceCulture);
            }
        }

        /// <summary>
        ///   Systembeitragsbenachrichtigung (obligatorisch).
        /// </summary>
        public static string MandatoryTrayNotification {
            get {
                return ResourceManager.GetString("MandatoryTrayNotification", resourceCulture);
            }
        }

        /// <summary>
        ///   Manuelle Schließung.
        /// </summary>
        public static string ManualClose {
            get {
                return ResourceManager.GetString("ManualClose", resourceCulture);
            }
        }

        /// <summary>
        ///   manuelle Schließugsvorlage.
        /// </summary>
        public static string ManualClosedTemplate {
            get {
                return ResourceManager.GetString("ManualClosedTemplate", resourceCulture);
            }
        }

        /// <summary>
        ///   Beim manuellen Ticket anlegen ist ein Fehler aufgetreten.
        /// </summary>
        public static string ManualCreateResult_ErrorOccurred {
            get {
                return ResourceManager.GetString("ManualCreateResult_ErrorOccurred", resourceCulture);
            }
        }

        /// <summary>
        ///   Sie versuchen eine interne Mailbox-Adresse zu aktivieren. 
        ///
        ///Mailbox-Adressen sind nicht für die aktive Kommunikation bestimmt.
        /// </summary>
        public static string ManualCreateResult_InternalMailboxAddressNoSupported {
            get {
                return ResourceManager.GetString("ManualCreateResult_InternalMailboxAddressNoSupported", resourceCulture);
            }
        }

        /// <summary>
        ///   Das Ticket wurde erfolgreich erstellt.
        ///Klicken Sie im nächsten Dialog auf „Suchen“, um das Ticket im Explorer anzuzeigen.
        ///Doppelklicken Sie auf den entsprechenden Eintrag, um es in TK-Messenger zu öffnen.
        /// </summary>
        public static string ManualCreateResult_Success {
            get {
                return ResourceManager.GetString("ManualCreateResult_Success", resourceCulture);
            }
        }

        /// <summary>
        ///   Manueller Erstellungsfehler.
        /// </summary>
        public static string ManualCreateResultError {
            get {
                return ResourceManager.GetString("ManualCreateResultError", resourceCulture);
            }
        }

        /// <summary>
        ///   manueller E-Mail herausgehender Modus.
        /// </summary>
        public static string ManualOpen {
            get {
                return ResourceManager.GetString("ManualOpen", resourceCulture);
            }
        }

        /// <summary>
        ///   manuelle E-Mail ausgehende Zeit.
        /// </summary>
        public static string ManualOutboundCallTime {
            get {
                return ResourceManager.GetString("ManualOutboundCallTime", resourceCulture);
            }
        }

        /// <summary>
        ///   Manuelle Aufnahme.
        /// </summary>
        public static string ManualRecordings {
            get {
                return ResourceManager.GetString("ManualRecordings", resourceCulture);
            }
        }

        /// <summary>
        ///   Marker.
        /// </summary>
        public static string Markers {
            get {
                return ResourceManager.GetString("Markers", resourceCulture);
            }
        }

        /// <summary>
        ///   Master.
        /// </summary>
        public static string Master {
            get {
                return ResourceManager.GetString("Master", resourceCulture);
            }
        }

        /// <summary>
        ///   Master-ID.
        /// </summary>
        public static string MasterID {
            get {
                return ResourceManager.GetString("MasterID", resourceCulture);
            }
        }

        /// <summary>
        ///   Master trennen.
        /// </summary>
        public static string MasterStandbyDetach {
            get {
                return ResourceManager.GetString("MasterStandbyDetach", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximum Activity reached.
        /// </summary>
        public static string MaxActivityReached {
            get {
                return ResourceManager.GetString("MaxActivityReached", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Alarmzeit.
        /// </summary>
        public static string MaxAlertingTime {
            get {
                return ResourceManager.GetString("MaxAlertingTime", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximal zulässige Anrufe pro Kampagne.
        /// </summary>
        public static string MaxAllowedCallsInCampaign {
            get {
                return ResourceManager.GetString("MaxAllowedCallsInCampaign", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Gesprächsdauer:.
        /// </summary>
        public static string MaxCallDuration {
            get {
                return ResourceManager.GetString("MaxCallDuration", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Anrufrate nach Kampagne.
        /// </summary>
        public static string MaxCallRateInCampaign {
            get {
                return ResourceManager.GetString("MaxCallRateInCampaign", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Anrufe verwenden.
        /// </summary>
        public static string MaxCallsUse {
            get {
                return ResourceManager.GetString("MaxCallsUse", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Anrufe warten.
        /// </summary>
        public static string MaxCallsWaiting {
            get {
                return ResourceManager.GetString("MaxCallsWaiting", resourceCulture);
            }
        }

        /// <summary>
        ///   Max maximale Verarbeitungszeit.
        /// </summary>
        public static string MaxContactHandlingTime {
            get {
                return ResourceManager.GetString("MaxContactHandlingTime", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Bearbeitungszeit erreicht.
        /// </summary>
        public static string MaxContactHandlingTimeReached {
            get {
                return ResourceManager.GetString("MaxContactHandlingTimeReached", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Wählfrequenz.
        /// </summary>
        public static string MaxDialRate {
            get {
                return ResourceManager.GetString("MaxDialRate", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale Dauer:.
        /// </summary>
        public static string MaxDuration {
            get {
                return ResourceManager.GetString("MaxDuration", resourceCulture);
            }
        }

        /// <summary>
        ///   Max  Histogram-Spalten gebraucht:.
        /// </summary>
        public static string MaxHistogramColumnUsed {
            get {
                return ResourceManager.GetString("MaxHistogramColumnUsed", resourceCulture);
            }
        }

        /// <summary>
        ///   höchste eingehende Qualifikation.
        /// </summary>
        public static string MaxInboundQualification {
            get {
                return ResourceManager.GetString("MaxInboundQualification", resourceCulture);
            }
        }

        /// <summary>
        ///   Höchstsprachenkennung.
        /// </summary>
        public static string MaxLanguageQualification {
            get {
                return ResourceManager.GetString("MaxLanguageQualification", resourceCulture);
            }
        }

        /// <summary>
        ///   Nutzung der maximalen Leitungen:.
        /// </summary>
        public static string MaxLinesUse {
            get {
                return ResourceManager.GetString("MaxLinesUse", resourceCulture);
            }
        }

        /// <summary>
        ///   maximale E-Mail-Größe.
        /// </summary>
        public static string MaxMailSize {
            get {
                return ResourceManager.GetString("MaxMailSize", resourceCulture);
            }
        }

        /// <summary>
        ///   Maximale E-Mail-Größe überschritten.
        /// </summary>
        public static string MaxMailSizeExceeded {
            get {
                return ResourceManager.GetString("MaxMailSizeExceeded", resourceCulture);
            }
        }

        /// <summary>
        ///   Höchste Nachbearbeitung erreicht.
        /// </summary>
        public static string MaxManualWrapup {
            get {
                return ResourceManager.GetString("MaxManualWrapup", resourceCulture);
            }
        }

        /// <summary>
        ///   höchste ausgehende Qualifikation.
        /// </summary>
        public static string MaxOutboundQualification {
            get {
                return ResourceManager.GetString("MaxOutboundQualification", resourceCulture);
            }
        }

        /// <summary>
        ///   höchste Skill Qualifikation.
        /// </summary>
        public static string MaxSkillQualification {
            get {
                return ResourceManager.GetString("MaxSkillQualification", resourceCulture);
            }
        }

        /// <summary>
        ///   maximale Vorlagengröße.
        /// </summary>
        public static string MaxTemplateSize {
            get {
                return ResourceManager.GetString("MaxTemplateSize", resourceCulture);
            }
        }

        /// <summary>
        ///   Max Transfer-Zeit.
        /// </summary>
        public static string MaxTransferTime {
            get {
                return ResourceManager.GetString("MaxTransferTime", resourceCulture);
            }
        }

        /// <summary>
        ///   Max Wartezeit.
        /// </summary>
        public static string MaxWaitTime {
            get {
                return ResourceManager.GetString("MaxWaitTime", resourceCulture);
            }
        }

        /// <summary>
        ///   StudioVSR-Server:.
        /// </summary>
        public static string MCCServer {
            get {
                return ResourceManager.GetString("MCCServer", resourceCulture);
            }
        }

        /// <summary>
        ///   Stream-Modus verwenden.
        /// </summary>
        public static string MediaStreamMode {
            get {
                return ResourceManager.GetString("MediaStreamMode", resourceCulture);
            }
        }

        /// <summary>
        ///   Ruf auflegen.
        /// </summary>
        public static string MenuDropCall {
            get {
                return ResourceManager.GetString("MenuDropCall", resourceCulture);
            }
        }

        /// <summary>
        ///   Aufnehmen.
        /// </summary>
        public static string MenuPickCall {
            get {
                return ResourceManager.GetString("MenuPickCall", resourceCulture);
            }
        }

        /// <summary>
        ///   Stop Wrapup.
        /// </summary>
        public static string MenuStopWrapup {
            get {
                return ResourceManager.GetString("MenuStopWrapup", resourceCulture);
            }
        }

        /// <summary>
        ///   Nachricht.
        /// </summary>
        public static string Message {
            get {
                return ResourceManager.GetString("Message", resourceCulture);
            }
        }

        /// <summary>
        ///   Chat.
        /// </summary>
        public static string Messaging {
            get {
                return ResourceManager.GetString("Messaging", resourceCulture);
            }
        }

        /// <summary>
        ///   Methode kann keine Werte zurückgeben.
        /// </summary>
        public static string MethodIsVoid {
            get {
                return ResourceManager.GetString("MethodIsVoid", resourceCulture);
            }
        }
    }
}
