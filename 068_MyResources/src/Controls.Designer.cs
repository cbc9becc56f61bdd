namespace My.Resources {
    using System;
    
    
    /// <summary>
    ///   Eine stark typisierte Ressourcenklasse zum Suchen von lokalisierten Zeichenfolgen usw.
    /// </summary>
    // Diese Klasse wurde von der StronglyTypedResourceBuilder automatisch generiert.
    // -Klasse über ein Tool wie ResGen oder Visual Studio automatisch generiert.
    // Um einen Member hinzuzufügen oder zu entfernen, bearbeiten Sie die .ResX-Datei und führen Sie dann ResGen
    // mit der /str-Option erneut aus, oder Sie erstellen Ihr VS-Projekt neu.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    public class Controls {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal Controls() {
        }
        
        /// <summary>
        ///   Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("wellevex.Localization.Resources.Controls", typeof(Controls).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        ///   Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Add ähnelt.
        /// </summary>
        public static string AddButton {
            get {
                return ResourceManager.GetString("AddButton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Alarmeinstellungen ähnelt.
        /// </summary>
        public static string AlarmSettingsTAB {
            get {
                return ResourceManager.GetString("AlarmSettingsTAB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Durch Vorgesetzte antworten ähnelt.
        /// </summary>
        public static string AnswerBySuvervisorCheckEdit {
            get {
                return ResourceManager.GetString("AnswerBySuvervisorCheckEdit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Antwortvorlage ähnelt.
        /// </summary>
        public static string AnswerTemplateGroup {
            get {
                return ResourceManager.GetString("AnswerTemplateGroup", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Automatischer Release ähnelt.
        /// </summary>
        public static string AutomaticReleaseCheckEdit {
            get {
                return ResourceManager.GetString("AutomaticReleaseCheckEdit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Basiseinstellungen ähnelt.
        /// </summary>
        public static string BasicSettingsTAB {
            get {
                return ResourceManager.GetString("BasicSettingsTAB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Abbruch ähnelt.
        /// </summary>
        public static string BTNCancel {
            get {
                return ResourceManager.GetString("BTNCancel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Schließen ähnelt.
        /// </summary>
        public static string BTNClose {
            get {
                return ResourceManager.GetString("BTNClose", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Bericht erstellen ähnelt.
        /// </summary>
        public static string BTNCreateReport {
            get {
                return ResourceManager.GetString("BTNCreateReport", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die OK ähnelt.
        /// </summary>
        public static string BTNOK {
            get {
                return ResourceManager.GetString("BTNOK", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Ursprünglicher Wert ähnelt.
        /// </summary>
        public static string BTNReset {
            get {
                return ResourceManager.GetString("BTNReset", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Save ähnelt.
        /// </summary>
        public static string BTNSave {
            get {
                return ResourceManager.GetString("BTNSave", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Letzte Suche ähnelt.
        /// </summary>
        public static string CheckSUSDateLabel {
            get {
                return ResourceManager.GetString("CheckSUSDateLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Letzte Bereinigung ähnelt.
        /// </summary>
        public static string CleanDatabaseDateLabel {
            get {
                return ResourceManager.GetString("CleanDatabaseDateLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Datenbank bereinigen ähnelt.
        /// </summary>
        public static string CleanDatabaseForm {
            get {
                return ResourceManager.GetString("CleanDatabaseForm", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Farbschema ähnelt.
        /// </summary>
        public static string ColorSchemeLabel {
            get {
                return ResourceManager.GetString("ColorSchemeLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Datenbank-Name ähnelt.
        /// </summary>
        public static string DatabaseNameLabel {
            get {
                return ResourceManager.GetString("DatabaseNameLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Datenbank-Server ähnelt.
        /// </summary>
        public static string DatabaseServerLabel {
            get {
                return ResourceManager.GetString("DatabaseServerLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Datenbankpflege ähnelt.
        /// </summary>
        public static string DBMaintenanceTAB {
            get {
                return ResourceManager.GetString("DBMaintenanceTAB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Löschen ähnelt.
        /// </summary>
        public static string DeleteButton {
            get {
                return ResourceManager.GetString("DeleteButton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Beschreibung ähnelt.
        /// </summary>
        public static string DescriptionLabel {
            get {
                return ResourceManager.GetString("DescriptionLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Beschreibung ähnelt.
        /// </summary>
        public static string DescriptionLBL {
            get {
                return ResourceManager.GetString("DescriptionLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Dateiname: ähnelt.
        /// </summary>
        public static string FileNameLabel {
            get {
                return ResourceManager.GetString("FileNameLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Dateien ähnelt.
        /// </summary>
        public static string FilesTabPage {
            get {
                return ResourceManager.GetString("FilesTabPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Formel: ähnelt.
        /// </summary>
        public static string FormulaLBL {
            get {
                return ResourceManager.GetString("FormulaLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die FullScreen ähnelt.
        /// </summary>
        public static string FullScreenCheckEdit {
            get {
                return ResourceManager.GetString("FullScreenCheckEdit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Allgemeines ähnelt.
        /// </summary>
        public static string GeneralTAB {
            get {
                return ResourceManager.GetString("GeneralTAB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Begrüßung ähnelt.
        /// </summary>
        public static string GreetingFileLabel {
            get {
                return ResourceManager.GetString("GreetingFileLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Nachrichten pro Zeitschlitz ähnelt.
        /// </summary>
        public static string GROUP_TIME_COUNTLabel {
            get {
                return ResourceManager.GetString("GROUP_TIME_COUNTLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Zeitschlitz ähnelt.
        /// </summary>
        public static string GROUP_TIME_TYPELable {
            get {
                return ResourceManager.GetString("GROUP_TIME_TYPELable", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Sprache ähnelt.
        /// </summary>
        public static string LanguageLabel {
            get {
                return ResourceManager.GetString("LanguageLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Lizenzen ähnelt.
        /// </summary>
        public static string LicensesTabPage {
            get {
                return ResourceManager.GetString("LicensesTabPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Timeout für Privatwarteschlange (min) ähnelt.
        /// </summary>
        public static string MaxPrivateQueueTimeLBL {
            get {
                return ResourceManager.GetString("MaxPrivateQueueTimeLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Name: ähnelt.
        /// </summary>
        public static string NameLabel {
            get {
                return ResourceManager.GetString("NameLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Name: ähnelt.
        /// </summary>
        public static string NameLBL {
            get {
                return ResourceManager.GetString("NameLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Parameter ähnelt.
        /// </summary>
        public static string ParameterTabPage {
            get {
                return ResourceManager.GetString("ParameterTabPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Passwort: ähnelt.
        /// </summary>
        public static string PasswordLBL {
            get {
                return ResourceManager.GetString("PasswordLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Leistungsindikator ähnelt.
        /// </summary>
        public static string PerformanceIndicatorForm {
            get {
                return ResourceManager.GetString("PerformanceIndicatorForm", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Indikatortyp ähnelt.
        /// </summary>
        public static string PerformanceIndicatorTypeLBL {
            get {
                return ResourceManager.GetString("PerformanceIndicatorTypeLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Leistungsüberwachung ähnelt.
        /// </summary>
        public static string PerformanceMonitoringNode {
            get {
                return ResourceManager.GetString("PerformanceMonitoringNode", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Startzeit der Vorschau ähnelt.
        /// </summary>
        public static string PreviewTimeLabel {
            get {
                return ResourceManager.GetString("PreviewTimeLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Berichtszeitraum ähnelt.
        /// </summary>
        public static string RenderReportTimeSpanLabel {
            get {
                return ResourceManager.GetString("RenderReportTimeSpanLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Bericht ähnelt.
        /// </summary>
        public static string ReportTabPage {
            get {
                return ResourceManager.GetString("ReportTabPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Auslösen ähnelt.
        /// </summary>
        public static string RequestNumberForm {
            get {
                return ResourceManager.GetString("RequestNumberForm", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Ticketnummer ähnelt.
        /// </summary>
        public static string RequestNumberLabel {
            get {
                return ResourceManager.GetString("RequestNumberLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Zulässige Zeilenlänge ähnelt.
        /// </summary>
        public static string RowFormulaEdit {
            get {
                return ResourceManager.GetString("RowFormulaEdit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die SNMP-Trap senden ähnelt.
        /// </summary>
        public static string SendSNMPTrapCB {
            get {
                return ResourceManager.GetString("SendSNMPTrapCB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Einstellungen ähnelt.
        /// </summary>
        public static string SettingsTAB {
            get {
                return ResourceManager.GetString("SettingsTAB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Manuell geschlossene Alarme anzeigen ähnelt.
        /// </summary>
        public static string ShowManuallyClosedAlaramsCheckBox {
            get {
                return ResourceManager.GetString("ShowManuallyClosedAlaramsCheckBox", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Zeige Order ähnelt.
        /// </summary>
        public static string ShowOrderButton {
            get {
                return ResourceManager.GetString("ShowOrderButton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Bei Eskalationsinstanz überspringen ähnelt.
        /// </summary>
        public static string SkipInEscalationCheckEdit {
            get {
                return ResourceManager.GetString("SkipInEscalationCheckEdit", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Community: ähnelt.
        /// </summary>
        public static string SNMPCommunityLBL {
            get {
                return ResourceManager.GetString("SNMPCommunityLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Kontakt: ähnelt.
        /// </summary>
        public static string SNMPContactLBL {
            get {
                return ResourceManager.GetString("SNMPContactLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Ort: ähnelt.
        /// </summary>
        public static string SNMPLocationLBL {
            get {
                return ResourceManager.GetString("SNMPLocationLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Enterprise OID: ähnelt.
        /// </summary>
        public static string SNMPOidLBL {
            get {
                return ResourceManager.GetString("SNMPOidLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Port: ähnelt.
        /// </summary>
        public static string SNMPPortLBL {
            get {
                return ResourceManager.GetString("SNMPPortLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Security-Name: ähnelt.
        /// </summary>
        public static string SNMPSecurityNameLBL {
            get {
                return ResourceManager.GetString("SNMPSecurityNameLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Trap-Server ähnelt.
        /// </summary>
        public static string SNMPServerGRP {
            get {
                return ResourceManager.GetString("SNMPServerGRP", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Server ähnelt.
        /// </summary>
        public static string SNMPServerLBL {
            get {
                return ResourceManager.GetString("SNMPServerLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Version: ähnelt.
        /// </summary>
        public static string SNMPVersionLBL {
            get {
                return ResourceManager.GetString("SNMPVersionLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Besondere Vorfälle ähnelt.
        /// </summary>
        public static string SpecialActivitiesTabPage {
            get {
                return ResourceManager.GetString("SpecialActivitiesTabPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Betreff: ähnelt.
        /// </summary>
        public static string SubjectLabel {
            get {
                return ResourceManager.GetString("SubjectLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Suchlaufanalyse ähnelt.
        /// </summary>
        public static string SUSAnalysesTabPage {
            get {
                return ResourceManager.GetString("SUSAnalysesTabPage", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Text ähnelt.
        /// </summary>
        public static string TextTAB {
            get {
                return ResourceManager.GetString("TextTAB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Aktuelle Schwere ist höher als ähnelt.
        /// </summary>
        public static string UptoSeverityLabel {
            get {
                return ResourceManager.GetString("UptoSeverityLabel", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die &lt;!--&lt;AssemblyInfo AssemblyInfo version=&quot;5.10011.0&quot;
        ///            titleTranslationEN=&quot;Usage&quot; descriptionTranslationEN=&quot;Usage matrix&quot;
        ///            titleTranslationDE=&quot;Einsatz&quot; descriptionTranslationDE=&quot;Zeichenmatrix---&gt; ähnelt.
        /// </summary>
        public static string UsageMatrixTAB {
            get {
                return ResourceManager.GetString("UsageMatrixTAB", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Benutzername: ähnelt.
        /// </summary>
        public static string UserNameLBL {
            get {
                return ResourceManager.GetString("UserNameLBL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Mit SQL-Login anmelden ähnelt.
        /// </summary>
        public static string UseSQLLoginCheckBox {
            get {
                return ResourceManager.GetString("UseSQLLoginCheckBox", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Sucht eine lokalisierte Zeichenfolge, die Werte ordnen nach ähnelt.
        /// </summary>
        public static string ValueOrderLBL {
            get {
                return ResourceManager.GetString("ValueOrderLBL", resourceCulture);
            }
        }
    }
}
