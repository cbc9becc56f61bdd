Partial Class ServerDataForm
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.ServerGB = New DevExpress.XtraEditors.GroupControl()
        Me.ColorSchemeCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.DatabaseLBL = New DevExpress.XtraEditors.LabelControl()
        Me.VersionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.ServerStateLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ConfiguredAgents = New DevExpress.XtraEditors.LabelControl()
        Me.LoggedInAgents = New DevExpress.XtraEditors.LabelControl()
        Me.LBLColorScheme = New DevExpress.XtraEditors.LabelControl()
        Me.UseAgentReleaseAtPauseToLong = New DevExpress.XtraEditors.CheckEdit()
        Me.UseForceAgentLogoutAtNoActivityCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseAgentPauseAtNoPickCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseAgentLogoutAtNoPickCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PowerDialerUseWindowsAccount = New DevExpress.XtraEditors.CheckEdit()
        Me.LogonInfoGB = New DevExpress.XtraEditors.GroupControl()
        Me.PowerDialerUser = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.PowerDialerUserLabel = New DevExpress.XtraEditors.LabelControl()
        Me.PowerDialerPasswordLabel = New DevExpress.XtraEditors.LabelControl()
        Me.PowerDialerPasswordValue = New DevExpress.XtraEditors.TextEdit()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.AddLicenceBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCheckPDConnectBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.ScriptTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.BTN_ScriptCheck = New DevExpress.XtraEditors.SimpleButton()
        Me.DefaultScriptEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.PowerDialerTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DialerRateGroup = New DevExpress.XtraEditors.GroupControl()
        Me.CAPSEB = New DevExpress.XtraEditors.TextEdit()
        Me.LBLCAPS = New DevExpress.XtraEditors.LabelControl()
        Me.PowerDialerGB = New DevExpress.XtraEditors.GroupControl()
        Me.AgentInactivityGB = New DevExpress.XtraEditors.GroupControl()
        Me.LogonToActivityComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.UseBestCB = New DevExpress.XtraEditors.CheckEdit()
        Me.LogonToActivityLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.LogonToWrapupCB = New DevExpress.XtraEditors.CheckEdit()
        Me.BreakReaktivateCB = New DevExpress.XtraEditors.CheckEdit()
        Me.MaxWrapupTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.AgentReleaseAtPauseToLongLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AgentPauseNoPickThresholdLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AgentPauseNoPickThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.AgentReleaseAtPauseToLongValue = New myCCControls.TimeSpanEdit()
        Me.MaxManulaWrapupTimeEB = New myCCControls.TimeSpanEdit()
        Me.ConfigTabs = New DevExpress.XtraTab.XtraTabControl()
        Me.ConfigTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.GeneralSettings = New DevExpress.XtraEditors.GroupControl()
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit = New myCCControls.TimeSpanEdit()
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit = New myCCControls.TimeSpanEdit()
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit = New myCCControls.TimeSpanEdit()
        Me.AdminErrorUpdateTimerInfoLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.AdminErrorUpdateTimerWarningLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.AdminErrorUpdateTimerErrorLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.RejectOutboundCallOnPreviewTimeoutCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.GeneralDefaultGB = New DevExpress.XtraEditors.GroupControl()
        Me.RecordingFileTemplateTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.RecordingFileTemplateLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.RecordingFileLocationTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.RecordingFileLocationLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ReportExportFileTemplateTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ReportExportFileTemplateLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ReportLocationTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ReportLocationLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.EMailPreviewSizeLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.EMailPreviewSizeTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.TicketTAGLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.MaxMailSizeEB = New DevExpress.XtraEditors.TextEdit()
        Me.TicketTAGTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.MaxMailSizeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.MaxPrivateQueueTimeEdit = New myCCControls.TimeSpanEdit()
        Me.MaxPrivateQueueTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.StandbyTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SyncGroupBox = New DevExpress.XtraEditors.GroupControl()
        Me.SyncStatisticsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.BTN_Sync = New DevExpress.XtraEditors.SimpleButton()
        Me.SyncConfigCB = New DevExpress.XtraEditors.CheckEdit()
        Me.DispatcherGroupBox = New DevExpress.XtraEditors.GroupControl()
        Me.StandbySystemIDLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.MasterSystemIDLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.StandbyExternalAddress = New DevExpress.XtraEditors.TextEdit()
        Me.MasterAlternativeAddressLBL = New DevExpress.XtraEditors.LabelControl()
        Me.StandbyAlternativeAddressLBL = New DevExpress.XtraEditors.LabelControl()
        Me.MasterExternalAddress = New DevExpress.XtraEditors.TextEdit()
        Me.StandbyEB = New DevExpress.XtraEditors.TextEdit()
        Me.MasterLBL = New DevExpress.XtraEditors.LabelControl()
        Me.StandbyLBL = New DevExpress.XtraEditors.LabelControl()
        Me.MasterEB = New DevExpress.XtraEditors.TextEdit()
        Me.DataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.BannedContacts = New myCCControls.BannedNumbersControl()
        Me.InternalHistogramGB = New DevExpress.XtraEditors.GroupControl()
        Me.HistogramWidthLBL = New DevExpress.XtraEditors.LabelControl()
        Me.HistogramCumulationPointsValue = New DevExpress.XtraEditors.TextEdit()
        Me.HistogramCumulationPointsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.HistogramLengthLBL = New DevExpress.XtraEditors.LabelControl()
        Me.HistogramLengthValue = New myCCControls.TimeSpanEdit()
        Me.HistogramWidthValue = New myCCControls.TimeSpanEdit()
        Me.PBXClusterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.PBXClusterServerGrid = New DevExpress.XtraGrid.GridControl()
        Me.ClusterView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.EMailConfigTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailConfigTABs = New DevExpress.XtraTab.XtraTabControl()
        Me.EMailServersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailSettings = New myCCControls.MailSettingsControl()
        Me.MailSkillFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.MailSkillFilter = New myCCControls.SkillFilterControl()
        Me.MailLanguageFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.MailLanguageFilter = New myCCControls.LanguageFilterControl()
        Me.EMailTemplatesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailAutoAnswereBoilerPlateMappingControl = New myCCControls.AutoAnswerBoilerPlateConfigurator()
        Me.EMailDefaultsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailMaxTemplateSizeEB = New DevExpress.XtraEditors.TextEdit()
        Me.EMailMaxTemplateSizeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DefaultSkillEMailsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DefaultLanguageEMailsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMailDefaultSkillCombo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.EMailDefaultLanguageCombo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.EMailAttachedDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailAttachedDataFilter = New myCCControls.AttachedDataFilterControl()
        Me.EMailHeaderDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailAttachedHeaderData = New myCCControls.AttachedHeaderDataControl()
        Me.FaxConfigTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxConfigTABs = New DevExpress.XtraTab.XtraTabControl()
        Me.FaxServersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxSettings = New myCCControls.MailSettingsControl()
        Me.FaxSkillFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxSkillFilter = New myCCControls.SkillFilterControl()
        Me.FaxLanguageFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxLanguageFilter = New myCCControls.LanguageFilterControl()
        Me.FaxTemplatesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxAutoAnswereBoilerPlateMappingControl = New myCCControls.AutoAnswerBoilerPlateConfigurator()
        Me.FaxDefaultsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxMaxTemplateSizeEB = New DevExpress.XtraEditors.TextEdit()
        Me.FaxMaxTemplateSizeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DefaultSkillFAXLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DefaultLanguageFAXLBL = New DevExpress.XtraEditors.LabelControl()
        Me.FaxDefaultSkillCombo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.FaxDefaultLanguageCombo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.FAXAttachedDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FAXAttachedDataFilter = New myCCControls.AttachedDataFilterControl()
        Me.FaxHeaderDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxAttachedHeaderData = New myCCControls.AttachedHeaderDataControl()
        Me.RegularExpressionTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DBMaintenanceTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.MaintenanceCalendar = New myCCControls.CalendarControl_DatabaseMaintenance()
        Me.TracingSettingsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.TraceSettingsControl = New CCAdministrationSnapin.TraceSettingsControl()
        Me.AlarmSettingsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.AnswerTemplateGroup = New DevExpress.XtraEditors.GroupControl()
        Me.AlarmEMailSubjectEditControl = New DevExpress.XtraEditors.TextEdit()
        Me.SubjectLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AlarmEMailRichEdit = New DevExpress.XtraRichEdit.RichEditControl()
        Me.SNMPServerGRP = New DevExpress.XtraEditors.GroupControl()
        Me.SNMPIDEB = New DevExpress.XtraEditors.TextEdit()
        Me.SNMPIDLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SNMPContactEB = New DevExpress.XtraEditors.TextEdit()
        Me.SNMPContactLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SNMPLocationEB = New DevExpress.XtraEditors.TextEdit()
        Me.SNMPLocationLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SNMPVersionCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SNMPVersionLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SNMPCommunityEB = New DevExpress.XtraEditors.TextEdit()
        Me.SNMPCommunityLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SNMPPortEB = New DevExpress.XtraEditors.TextEdit()
        Me.SNMPPortLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SNMPServerEB = New DevExpress.XtraEditors.TextEdit()
        Me.SNMPServerLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SpecialActivitiesTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.SpecialActivitiesGrid = New DevExpress.XtraGrid.GridControl()
        Me.SpecialActivitiesView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.WebChat = New DevExpress.XtraTab.XtraTabPage()
        Me.WebChatDefaultGroup = New DevExpress.XtraEditors.GroupControl()
        Me.WebChatDefaultLanguageCombo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.WebChatMaxTemplateSizeEB = New DevExpress.XtraEditors.TextEdit()
        Me.WebChatDefaultSkillCombo = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.WebChatMaxTemplateSizeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebChatDefaultLanguageLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebChatDefaultSkillLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebChatAnswereTemplates = New DevExpress.XtraEditors.GroupControl()
        Me.WebChatAutoAnswereBoilerPlateMappingControl = New myCCControls.AutoAnswerBoilerPlateConfigurator()
        Me.FaxFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        CType(Me.ServerGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ServerGB.SuspendLayout()
        CType(Me.ColorSchemeCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseAgentReleaseAtPauseToLong.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseForceAgentLogoutAtNoActivityCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseAgentPauseAtNoPickCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseAgentLogoutAtNoPickCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PowerDialerUseWindowsAccount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogonInfoGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.LogonInfoGB.SuspendLayout()
        CType(Me.PowerDialerUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PowerDialerPasswordValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ScriptTAB.SuspendLayout()
        CType(Me.DefaultScriptEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PowerDialerTAB.SuspendLayout()
        CType(Me.DialerRateGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DialerRateGroup.SuspendLayout()
        CType(Me.CAPSEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PowerDialerGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PowerDialerGB.SuspendLayout()
        CType(Me.AgentInactivityGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AgentInactivityGB.SuspendLayout()
        CType(Me.LogonToActivityComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseBestCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogonToWrapupCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BreakReaktivateCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentPauseNoPickThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentReleaseAtPauseToLongValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxManulaWrapupTimeEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConfigTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConfigTabs.SuspendLayout()
        Me.ConfigTAB.SuspendLayout()
        CType(Me.GeneralSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GeneralSettings.SuspendLayout()
        CType(Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GeneralDefaultGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GeneralDefaultGB.SuspendLayout()
        CType(Me.RecordingFileTemplateTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RecordingFileLocationTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportExportFileTemplateTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportLocationTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMailPreviewSizeTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxMailSizeEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TicketTAGTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxPrivateQueueTimeEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StandbyTAB.SuspendLayout()
        CType(Me.SyncGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SyncGroupBox.SuspendLayout()
        CType(Me.SyncStatisticsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SyncConfigCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DispatcherGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DispatcherGroupBox.SuspendLayout()
        CType(Me.StandbyExternalAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterExternalAddress.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StandbyEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MasterEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DataTAB.SuspendLayout()
        CType(Me.InternalHistogramGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InternalHistogramGB.SuspendLayout()
        CType(Me.HistogramCumulationPointsValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HistogramLengthValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.HistogramWidthValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PBXClusterTAB.SuspendLayout()
        CType(Me.PBXClusterServerGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClusterView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailConfigTAB.SuspendLayout()
        CType(Me.EMailConfigTABs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailConfigTABs.SuspendLayout()
        Me.EMailServersTAB.SuspendLayout()
        Me.MailSkillFilterTAB.SuspendLayout()
        Me.MailLanguageFilterTAB.SuspendLayout()
        Me.EMailTemplatesTAB.SuspendLayout()
        Me.EMailDefaultsTAB.SuspendLayout()
        CType(Me.EMailMaxTemplateSizeEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMailDefaultSkillCombo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMailDefaultLanguageCombo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailAttachedDataTAB.SuspendLayout()
        Me.EMailHeaderDataTAB.SuspendLayout()
        Me.FaxConfigTAB.SuspendLayout()
        CType(Me.FaxConfigTABs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FaxConfigTABs.SuspendLayout()
        Me.FaxServersTAB.SuspendLayout()
        Me.FaxSkillFilterTAB.SuspendLayout()
        Me.FaxLanguageFilterTAB.SuspendLayout()
        Me.FaxTemplatesTAB.SuspendLayout()
        Me.FaxDefaultsTAB.SuspendLayout()
        CType(Me.FaxMaxTemplateSizeEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FaxDefaultSkillCombo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FaxDefaultLanguageCombo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FAXAttachedDataTAB.SuspendLayout()
        Me.FaxHeaderDataTAB.SuspendLayout()
        Me.DBMaintenanceTAB.SuspendLayout()
        Me.TracingSettingsTAB.SuspendLayout()
        Me.AlarmSettingsTAB.SuspendLayout()
        CType(Me.AnswerTemplateGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AnswerTemplateGroup.SuspendLayout()
        CType(Me.AlarmEMailSubjectEditControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPServerGRP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SNMPServerGRP.SuspendLayout()
        CType(Me.SNMPIDEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPContactEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPLocationEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPVersionCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPCommunityEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPPortEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPServerEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SpecialActivitiesTabPage.SuspendLayout()
        CType(Me.SpecialActivitiesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SpecialActivitiesView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebChat.SuspendLayout()
        CType(Me.WebChatDefaultGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebChatDefaultGroup.SuspendLayout()
        CType(Me.WebChatDefaultLanguageCombo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WebChatMaxTemplateSizeEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WebChatDefaultSkillCombo.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WebChatAnswereTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebChatAnswereTemplates.SuspendLayout()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(367, 420)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 55
        Me.BTNCancel.Text = "Cancel"
        '
        'ServerGB
        '
        Me.ServerGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ServerGB.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ServerGB.Appearance.Options.UseBackColor = True
        Me.ServerGB.Controls.Add(Me.ColorSchemeCB)
        Me.ServerGB.Controls.Add(Me.DatabaseLBL)
        Me.ServerGB.Controls.Add(Me.VersionLabel)
        Me.ServerGB.Controls.Add(Me.ServerStateLBL)
        Me.ServerGB.Controls.Add(Me.ConfiguredAgents)
        Me.ServerGB.Controls.Add(Me.LoggedInAgents)
        Me.ServerGB.Controls.Add(Me.LBLColorScheme)
        Me.ServerGB.Location = New System.Drawing.Point(1, 167)
        Me.ServerGB.Name = "ServerGB"
        Me.ServerGB.Size = New System.Drawing.Size(533, 133)
        Me.ServerGB.TabIndex = 13
        Me.ServerGB.Text = "Server"
        '
        'ColorSchemeCB
        '
        Me.ColorSchemeCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorSchemeCB.Location = New System.Drawing.Point(283, 25)
        Me.ColorSchemeCB.Name = "ColorSchemeCB"
        Me.ColorSchemeCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ColorSchemeCB.Properties.Sorted = True
        Me.ColorSchemeCB.Size = New System.Drawing.Size(232, 20)
        Me.ColorSchemeCB.TabIndex = 92
        '
        'DatabaseLBL
        '
        Me.DatabaseLBL.Location = New System.Drawing.Point(10, 111)
        Me.DatabaseLBL.Name = "DatabaseLBL"
        Me.DatabaseLBL.Size = New System.Drawing.Size(28, 13)
        Me.DatabaseLBL.TabIndex = 91
        Me.DatabaseLBL.Text = "label1"
        '
        'VersionLabel
        '
        Me.VersionLabel.Location = New System.Drawing.Point(10, 90)
        Me.VersionLabel.Name = "VersionLabel"
        Me.VersionLabel.Size = New System.Drawing.Size(28, 13)
        Me.VersionLabel.TabIndex = 90
        Me.VersionLabel.Text = "label1"
        '
        'ServerStateLBL
        '
        Me.ServerStateLBL.Location = New System.Drawing.Point(10, 71)
        Me.ServerStateLBL.Name = "ServerStateLBL"
        Me.ServerStateLBL.Size = New System.Drawing.Size(28, 13)
        Me.ServerStateLBL.TabIndex = 89
        Me.ServerStateLBL.Text = "label1"
        '
        'ConfiguredAgents
        '
        Me.ConfiguredAgents.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfiguredAgents.Location = New System.Drawing.Point(268, 53)
        Me.ConfiguredAgents.Name = "ConfiguredAgents"
        Me.ConfiguredAgents.Size = New System.Drawing.Size(28, 13)
        Me.ConfiguredAgents.TabIndex = 88
        Me.ConfiguredAgents.Text = "label1"
        '
        'LoggedInAgents
        '
        Me.LoggedInAgents.Location = New System.Drawing.Point(10, 51)
        Me.LoggedInAgents.Name = "LoggedInAgents"
        Me.LoggedInAgents.Size = New System.Drawing.Size(28, 13)
        Me.LoggedInAgents.TabIndex = 87
        Me.LoggedInAgents.Text = "label1"
        '
        'LBLColorScheme
        '
        Me.LBLColorScheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLColorScheme.Appearance.Options.UseTextOptions = True
        Me.LBLColorScheme.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LBLColorScheme.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LBLColorScheme.Location = New System.Drawing.Point(-21, 28)
        Me.LBLColorScheme.Name = "LBLColorScheme"
        Me.LBLColorScheme.Size = New System.Drawing.Size(283, 13)
        Me.LBLColorScheme.TabIndex = 86
        Me.LBLColorScheme.Text = "Select Color scheme"
        '
        'UseAgentReleaseAtPauseToLong
        '
        Me.UseAgentReleaseAtPauseToLong.Location = New System.Drawing.Point(9, 63)
        Me.UseAgentReleaseAtPauseToLong.Name = "UseAgentReleaseAtPauseToLong"
        Me.UseAgentReleaseAtPauseToLong.Properties.AutoWidth = True
        Me.UseAgentReleaseAtPauseToLong.Properties.Caption = "Agent freigeben wenn zu lange in Pause"
        Me.UseAgentReleaseAtPauseToLong.Size = New System.Drawing.Size(216, 20)
        Me.UseAgentReleaseAtPauseToLong.TabIndex = 4
        '
        'UseForceAgentLogoutAtNoActivityCB
        '
        Me.UseForceAgentLogoutAtNoActivityCB.Location = New System.Drawing.Point(9, 82)
        Me.UseForceAgentLogoutAtNoActivityCB.Name = "UseForceAgentLogoutAtNoActivityCB"
        Me.UseForceAgentLogoutAtNoActivityCB.Properties.AutoWidth = True
        Me.UseForceAgentLogoutAtNoActivityCB.Properties.Caption = "Agent abmelden wenn keine Aktivität"
        Me.UseForceAgentLogoutAtNoActivityCB.Size = New System.Drawing.Size(201, 20)
        Me.UseForceAgentLogoutAtNoActivityCB.TabIndex = 6
        '
        'UseAgentPauseAtNoPickCB
        '
        Me.UseAgentPauseAtNoPickCB.Location = New System.Drawing.Point(9, 25)
        Me.UseAgentPauseAtNoPickCB.Name = "UseAgentPauseAtNoPickCB"
        Me.UseAgentPauseAtNoPickCB.Properties.AutoWidth = True
        Me.UseAgentPauseAtNoPickCB.Properties.Caption = "Pause wenn Agent Rufe nicht annimmt"
        Me.UseAgentPauseAtNoPickCB.Size = New System.Drawing.Size(208, 20)
        Me.UseAgentPauseAtNoPickCB.TabIndex = 15
        '
        'UseAgentLogoutAtNoPickCB
        '
        Me.UseAgentLogoutAtNoPickCB.Location = New System.Drawing.Point(9, 44)
        Me.UseAgentLogoutAtNoPickCB.Name = "UseAgentLogoutAtNoPickCB"
        Me.UseAgentLogoutAtNoPickCB.Properties.AutoWidth = True
        Me.UseAgentLogoutAtNoPickCB.Properties.Caption = "Abmelden wenn Agent Rufe nicht annimmt"
        Me.UseAgentLogoutAtNoPickCB.Size = New System.Drawing.Size(226, 20)
        Me.UseAgentLogoutAtNoPickCB.TabIndex = 15
        '
        'PowerDialerUseWindowsAccount
        '
        Me.PowerDialerUseWindowsAccount.Location = New System.Drawing.Point(5, 43)
        Me.PowerDialerUseWindowsAccount.Name = "PowerDialerUseWindowsAccount"
        Me.PowerDialerUseWindowsAccount.Properties.AutoWidth = True
        Me.PowerDialerUseWindowsAccount.Properties.Caption = "Windows Anmeldung verwenden"
        Me.PowerDialerUseWindowsAccount.Size = New System.Drawing.Size(179, 20)
        Me.PowerDialerUseWindowsAccount.TabIndex = 5
        '
        'LogonInfoGB
        '
        Me.LogonInfoGB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogonInfoGB.Controls.Add(Me.PowerDialerUser)
        Me.LogonInfoGB.Controls.Add(Me.PowerDialerUserLabel)
        Me.LogonInfoGB.Controls.Add(Me.PowerDialerPasswordLabel)
        Me.LogonInfoGB.Controls.Add(Me.PowerDialerPasswordValue)
        Me.LogonInfoGB.Location = New System.Drawing.Point(202, 25)
        Me.LogonInfoGB.Name = "LogonInfoGB"
        Me.LogonInfoGB.Size = New System.Drawing.Size(343, 83)
        Me.LogonInfoGB.TabIndex = 6
        Me.LogonInfoGB.Text = "LogonInfo"
        '
        'PowerDialerUser
        '
        Me.PowerDialerUser.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PowerDialerUser.Location = New System.Drawing.Point(187, 31)
        Me.PowerDialerUser.Name = "PowerDialerUser"
        Me.PowerDialerUser.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PowerDialerUser.Properties.Sorted = True
        Me.PowerDialerUser.Size = New System.Drawing.Size(151, 20)
        Me.PowerDialerUser.TabIndex = 57
        '
        'PowerDialerUserLabel
        '
        Me.PowerDialerUserLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PowerDialerUserLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PowerDialerUserLabel.Appearance.Options.UseBackColor = True
        Me.PowerDialerUserLabel.Appearance.Options.UseTextOptions = True
        Me.PowerDialerUserLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.PowerDialerUserLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.PowerDialerUserLabel.Location = New System.Drawing.Point(63, 34)
        Me.PowerDialerUserLabel.Name = "PowerDialerUserLabel"
        Me.PowerDialerUserLabel.Size = New System.Drawing.Size(118, 13)
        Me.PowerDialerUserLabel.TabIndex = 91
        Me.PowerDialerUserLabel.Text = "Label2"
        '
        'PowerDialerPasswordLabel
        '
        Me.PowerDialerPasswordLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PowerDialerPasswordLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PowerDialerPasswordLabel.Appearance.Options.UseBackColor = True
        Me.PowerDialerPasswordLabel.Appearance.Options.UseTextOptions = True
        Me.PowerDialerPasswordLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.PowerDialerPasswordLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.PowerDialerPasswordLabel.Location = New System.Drawing.Point(63, 60)
        Me.PowerDialerPasswordLabel.Name = "PowerDialerPasswordLabel"
        Me.PowerDialerPasswordLabel.Size = New System.Drawing.Size(118, 13)
        Me.PowerDialerPasswordLabel.TabIndex = 90
        Me.PowerDialerPasswordLabel.Text = "Label2"
        '
        'PowerDialerPasswordValue
        '
        Me.PowerDialerPasswordValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PowerDialerPasswordValue.Location = New System.Drawing.Point(187, 57)
        Me.PowerDialerPasswordValue.Name = "PowerDialerPasswordValue"
        Me.PowerDialerPasswordValue.Properties.PasswordChar = CType("*"c, Char)
        Me.PowerDialerPasswordValue.Size = New System.Drawing.Size(151, 20)
        Me.PowerDialerPasswordValue.TabIndex = 89
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Appearance.Options.UseFont = True
        Me.BTNSave.Location = New System.Drawing.Point(461, 420)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 52
        Me.BTNSave.Text = "Save"
        '
        'AddLicenceBTN
        '
        Me.AddLicenceBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AddLicenceBTN.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AddLicenceBTN.Location = New System.Drawing.Point(4, 420)
        Me.AddLicenceBTN.Name = "AddLicenceBTN"
        Me.AddLicenceBTN.Size = New System.Drawing.Size(131, 23)
        Me.AddLicenceBTN.TabIndex = 53
        Me.AddLicenceBTN.Text = "Lizenz hinzufügen"
        '
        'BTNCheckPDConnectBTN
        '
        Me.BTNCheckPDConnectBTN.Location = New System.Drawing.Point(5, 73)
        Me.BTNCheckPDConnectBTN.Name = "BTNCheckPDConnectBTN"
        Me.BTNCheckPDConnectBTN.Size = New System.Drawing.Size(90, 23)
        Me.BTNCheckPDConnectBTN.TabIndex = 7
        Me.BTNCheckPDConnectBTN.Text = "Check"
        '
        'ScriptTAB
        '
        Me.ScriptTAB.Controls.Add(Me.BTN_ScriptCheck)
        Me.ScriptTAB.Controls.Add(Me.DefaultScriptEdit)
        Me.ScriptTAB.Name = "ScriptTAB"
        Me.ScriptTAB.Size = New System.Drawing.Size(560, 342)
        Me.ScriptTAB.Text = "Script"
        '
        'BTN_ScriptCheck
        '
        Me.BTN_ScriptCheck.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.BTN_ScriptCheck.Location = New System.Drawing.Point(3, 316)
        Me.BTN_ScriptCheck.Name = "BTN_ScriptCheck"
        Me.BTN_ScriptCheck.Size = New System.Drawing.Size(90, 23)
        Me.BTN_ScriptCheck.TabIndex = 1
        Me.BTN_ScriptCheck.Text = "Check"
        '
        'DefaultScriptEdit
        '
        Me.DefaultScriptEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DefaultScriptEdit.Location = New System.Drawing.Point(2, 3)
        Me.DefaultScriptEdit.Name = "DefaultScriptEdit"
        Me.DefaultScriptEdit.Size = New System.Drawing.Size(550, 307)
        Me.DefaultScriptEdit.TabIndex = 0
        '
        'PowerDialerTAB
        '
        Me.PowerDialerTAB.Controls.Add(Me.DialerRateGroup)
        Me.PowerDialerTAB.Controls.Add(Me.PowerDialerGB)
        Me.PowerDialerTAB.Name = "PowerDialerTAB"
        Me.PowerDialerTAB.Size = New System.Drawing.Size(560, 342)
        Me.PowerDialerTAB.Text = "Power Dialer"
        '
        'DialerRateGroup
        '
        Me.DialerRateGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DialerRateGroup.Controls.Add(Me.CAPSEB)
        Me.DialerRateGroup.Controls.Add(Me.LBLCAPS)
        Me.DialerRateGroup.Location = New System.Drawing.Point(2, 132)
        Me.DialerRateGroup.Name = "DialerRateGroup"
        Me.DialerRateGroup.Size = New System.Drawing.Size(550, 207)
        Me.DialerRateGroup.TabIndex = 94
        Me.DialerRateGroup.Text = "Diale rate"
        '
        'CAPSEB
        '
        Me.CAPSEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CAPSEB.EditValue = "1000"
        Me.CAPSEB.Location = New System.Drawing.Point(260, 24)
        Me.CAPSEB.Name = "CAPSEB"
        Me.CAPSEB.Properties.Mask.BeepOnError = True
        Me.CAPSEB.Properties.Mask.EditMask = "######"
        Me.CAPSEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.CAPSEB.Size = New System.Drawing.Size(77, 20)
        Me.CAPSEB.TabIndex = 92
        '
        'LBLCAPS
        '
        Me.LBLCAPS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LBLCAPS.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LBLCAPS.Appearance.Options.UseBackColor = True
        Me.LBLCAPS.Appearance.Options.UseTextOptions = True
        Me.LBLCAPS.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LBLCAPS.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LBLCAPS.Location = New System.Drawing.Point(-2, 28)
        Me.LBLCAPS.Name = "LBLCAPS"
        Me.LBLCAPS.Size = New System.Drawing.Size(247, 13)
        Me.LBLCAPS.TabIndex = 91
        Me.LBLCAPS.Text = "Calls per second"
        '
        'PowerDialerGB
        '
        Me.PowerDialerGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PowerDialerGB.Controls.Add(Me.BTNCheckPDConnectBTN)
        Me.PowerDialerGB.Controls.Add(Me.LogonInfoGB)
        Me.PowerDialerGB.Controls.Add(Me.PowerDialerUseWindowsAccount)
        Me.PowerDialerGB.Location = New System.Drawing.Point(2, 3)
        Me.PowerDialerGB.Name = "PowerDialerGB"
        Me.PowerDialerGB.Size = New System.Drawing.Size(550, 123)
        Me.PowerDialerGB.TabIndex = 53
        Me.PowerDialerGB.Text = "NGroupBox1"
        '
        'AgentInactivityGB
        '
        Me.AgentInactivityGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentInactivityGB.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AgentInactivityGB.Appearance.Options.UseBackColor = True
        Me.AgentInactivityGB.Controls.Add(Me.LogonToActivityComboBoxEdit)
        Me.AgentInactivityGB.Controls.Add(Me.UseBestCB)
        Me.AgentInactivityGB.Controls.Add(Me.LogonToActivityLabelControl)
        Me.AgentInactivityGB.Controls.Add(Me.LogonToWrapupCB)
        Me.AgentInactivityGB.Controls.Add(Me.BreakReaktivateCB)
        Me.AgentInactivityGB.Controls.Add(Me.MaxWrapupTimeLBL)
        Me.AgentInactivityGB.Controls.Add(Me.AgentReleaseAtPauseToLongLabel)
        Me.AgentInactivityGB.Controls.Add(Me.AgentPauseNoPickThresholdLabel)
        Me.AgentInactivityGB.Controls.Add(Me.AgentPauseNoPickThresholdValue)
        Me.AgentInactivityGB.Controls.Add(Me.UseForceAgentLogoutAtNoActivityCB)
        Me.AgentInactivityGB.Controls.Add(Me.UseAgentLogoutAtNoPickCB)
        Me.AgentInactivityGB.Controls.Add(Me.UseAgentPauseAtNoPickCB)
        Me.AgentInactivityGB.Controls.Add(Me.UseAgentReleaseAtPauseToLong)
        Me.AgentInactivityGB.Controls.Add(Me.AgentReleaseAtPauseToLongValue)
        Me.AgentInactivityGB.Controls.Add(Me.MaxManulaWrapupTimeEB)
        Me.AgentInactivityGB.Location = New System.Drawing.Point(2, 3)
        Me.AgentInactivityGB.Name = "AgentInactivityGB"
        Me.AgentInactivityGB.Size = New System.Drawing.Size(533, 159)
        Me.AgentInactivityGB.TabIndex = 12
        Me.AgentInactivityGB.Text = "Agenten Inaktivitäten"
        '
        'LogonToActivityComboBoxEdit
        '
        Me.LogonToActivityComboBoxEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogonToActivityComboBoxEdit.Location = New System.Drawing.Point(282, 132)
        Me.LogonToActivityComboBoxEdit.Name = "LogonToActivityComboBoxEdit"
        Me.LogonToActivityComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogonToActivityComboBoxEdit.Properties.Sorted = True
        Me.LogonToActivityComboBoxEdit.Size = New System.Drawing.Size(232, 20)
        Me.LogonToActivityComboBoxEdit.TabIndex = 57
        '
        'UseBestCB
        '
        Me.UseBestCB.Location = New System.Drawing.Point(9, 139)
        Me.UseBestCB.Name = "UseBestCB"
        Me.UseBestCB.Properties.AutoWidth = True
        Me.UseBestCB.Properties.Caption = "Use positive Permissions"
        Me.UseBestCB.Size = New System.Drawing.Size(139, 20)
        Me.UseBestCB.TabIndex = 90
        '
        'LogonToActivityLabelControl
        '
        Me.LogonToActivityLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LogonToActivityLabelControl.Location = New System.Drawing.Point(282, 113)
        Me.LogonToActivityLabelControl.Name = "LogonToActivityLabelControl"
        Me.LogonToActivityLabelControl.Size = New System.Drawing.Size(113, 13)
        Me.LogonToActivityLabelControl.TabIndex = 89
        Me.LogonToActivityLabelControl.Text = "Logon Agent to Activity"
        '
        'LogonToWrapupCB
        '
        Me.LogonToWrapupCB.Location = New System.Drawing.Point(9, 120)
        Me.LogonToWrapupCB.Name = "LogonToWrapupCB"
        Me.LogonToWrapupCB.Properties.AutoWidth = True
        Me.LogonToWrapupCB.Properties.Caption = "LogonToWrapupCB"
        Me.LogonToWrapupCB.Size = New System.Drawing.Size(115, 20)
        Me.LogonToWrapupCB.TabIndex = 87
        '
        'BreakReaktivateCB
        '
        Me.BreakReaktivateCB.Location = New System.Drawing.Point(9, 101)
        Me.BreakReaktivateCB.Name = "BreakReaktivateCB"
        Me.BreakReaktivateCB.Properties.AutoWidth = True
        Me.BreakReaktivateCB.Properties.Caption = "Agent freigeben nach Pausezeit"
        Me.BreakReaktivateCB.Size = New System.Drawing.Size(176, 20)
        Me.BreakReaktivateCB.TabIndex = 86
        '
        'MaxWrapupTimeLBL
        '
        Me.MaxWrapupTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxWrapupTimeLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxWrapupTimeLBL.Appearance.Options.UseBackColor = True
        Me.MaxWrapupTimeLBL.Appearance.Options.UseTextOptions = True
        Me.MaxWrapupTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxWrapupTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MaxWrapupTimeLBL.Location = New System.Drawing.Point(229, 89)
        Me.MaxWrapupTimeLBL.Name = "MaxWrapupTimeLBL"
        Me.MaxWrapupTimeLBL.Size = New System.Drawing.Size(207, 13)
        Me.MaxWrapupTimeLBL.TabIndex = 84
        Me.MaxWrapupTimeLBL.Text = "Maximumj manual WrapupTime"
        '
        'AgentReleaseAtPauseToLongLabel
        '
        Me.AgentReleaseAtPauseToLongLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentReleaseAtPauseToLongLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AgentReleaseAtPauseToLongLabel.Appearance.Options.UseBackColor = True
        Me.AgentReleaseAtPauseToLongLabel.Appearance.Options.UseTextOptions = True
        Me.AgentReleaseAtPauseToLongLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.AgentReleaseAtPauseToLongLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AgentReleaseAtPauseToLongLabel.Location = New System.Drawing.Point(229, 66)
        Me.AgentReleaseAtPauseToLongLabel.Name = "AgentReleaseAtPauseToLongLabel"
        Me.AgentReleaseAtPauseToLongLabel.Size = New System.Drawing.Size(207, 13)
        Me.AgentReleaseAtPauseToLongLabel.TabIndex = 82
        Me.AgentReleaseAtPauseToLongLabel.Text = "Label2"
        '
        'AgentPauseNoPickThresholdLabel
        '
        Me.AgentPauseNoPickThresholdLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentPauseNoPickThresholdLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AgentPauseNoPickThresholdLabel.Appearance.Options.UseBackColor = True
        Me.AgentPauseNoPickThresholdLabel.Appearance.Options.UseTextOptions = True
        Me.AgentPauseNoPickThresholdLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.AgentPauseNoPickThresholdLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AgentPauseNoPickThresholdLabel.Location = New System.Drawing.Point(229, 28)
        Me.AgentPauseNoPickThresholdLabel.Name = "AgentPauseNoPickThresholdLabel"
        Me.AgentPauseNoPickThresholdLabel.Size = New System.Drawing.Size(207, 13)
        Me.AgentPauseNoPickThresholdLabel.TabIndex = 80
        Me.AgentPauseNoPickThresholdLabel.Text = "Label2"
        '
        'AgentPauseNoPickThresholdValue
        '
        Me.AgentPauseNoPickThresholdValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentPauseNoPickThresholdValue.EditValue = "0"
        Me.AgentPauseNoPickThresholdValue.Location = New System.Drawing.Point(441, 24)
        Me.AgentPauseNoPickThresholdValue.Name = "AgentPauseNoPickThresholdValue"
        Me.AgentPauseNoPickThresholdValue.Properties.Mask.BeepOnError = True
        Me.AgentPauseNoPickThresholdValue.Properties.Mask.EditMask = "####"
        Me.AgentPauseNoPickThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.AgentPauseNoPickThresholdValue.Size = New System.Drawing.Size(73, 20)
        Me.AgentPauseNoPickThresholdValue.TabIndex = 79
        '
        'AgentReleaseAtPauseToLongValue
        '
        Me.AgentReleaseAtPauseToLongValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentReleaseAtPauseToLongValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.AgentReleaseAtPauseToLongValue.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.AgentReleaseAtPauseToLongValue.Location = New System.Drawing.Point(441, 62)
        Me.AgentReleaseAtPauseToLongValue.Margin = New System.Windows.Forms.Padding(0)
        Me.AgentReleaseAtPauseToLongValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.AgentReleaseAtPauseToLongValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.AgentReleaseAtPauseToLongValue.Name = "AgentReleaseAtPauseToLongValue"
        Me.AgentReleaseAtPauseToLongValue.Properties.Mask.EditMask = "HH:mm:ss"
        Me.AgentReleaseAtPauseToLongValue.Size = New System.Drawing.Size(67, 21)
        Me.AgentReleaseAtPauseToLongValue.TabIndex = 83
        '
        'MaxManulaWrapupTimeEB
        '
        Me.MaxManulaWrapupTimeEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxManulaWrapupTimeEB.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.MaxManulaWrapupTimeEB.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.MaxManulaWrapupTimeEB.Location = New System.Drawing.Point(441, 85)
        Me.MaxManulaWrapupTimeEB.Margin = New System.Windows.Forms.Padding(0)
        Me.MaxManulaWrapupTimeEB.MaximumSize = New System.Drawing.Size(67, 21)
        Me.MaxManulaWrapupTimeEB.MinimumSize = New System.Drawing.Size(67, 21)
        Me.MaxManulaWrapupTimeEB.Name = "MaxManulaWrapupTimeEB"
        Me.MaxManulaWrapupTimeEB.Properties.Mask.EditMask = "HH:mm:ss"
        Me.MaxManulaWrapupTimeEB.Size = New System.Drawing.Size(67, 21)
        Me.MaxManulaWrapupTimeEB.TabIndex = 85
        '
        'ConfigTabs
        '
        Me.ConfigTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfigTabs.Location = New System.Drawing.Point(1, 1)
        Me.ConfigTabs.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.ConfigTabs.Name = "ConfigTabs"
        Me.ConfigTabs.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.ConfigTabs.SelectedTabPage = Me.ConfigTAB
        Me.ConfigTabs.Size = New System.Drawing.Size(562, 413)
        Me.ConfigTabs.TabIndex = 54
        Me.ConfigTabs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.ConfigTAB, Me.PowerDialerTAB, Me.ScriptTAB, Me.StandbyTAB, Me.DataTAB, Me.PBXClusterTAB, Me.EMailConfigTAB, Me.FaxConfigTAB, Me.RegularExpressionTAB, Me.DBMaintenanceTAB, Me.TracingSettingsTAB, Me.AlarmSettingsTAB, Me.SpecialActivitiesTabPage, Me.WebChat})
        '
        'ConfigTAB
        '
        Me.ConfigTAB.AutoScroll = True
        Me.ConfigTAB.Controls.Add(Me.GeneralSettings)
        Me.ConfigTAB.Controls.Add(Me.GeneralDefaultGB)
        Me.ConfigTAB.Controls.Add(Me.AgentInactivityGB)
        Me.ConfigTAB.Controls.Add(Me.ServerGB)
        Me.ConfigTAB.Name = "ConfigTAB"
        Me.ConfigTAB.Size = New System.Drawing.Size(560, 342)
        Me.ConfigTAB.Text = "Configuration"
        '
        'GeneralSettings
        '
        Me.GeneralSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GeneralSettings.Controls.Add(Me.AdminErrorUpdateTimerInfoTimeSpanEdit)
        Me.GeneralSettings.Controls.Add(Me.AdminErrorUpdateTimerWarningTimeSpanEdit)
        Me.GeneralSettings.Controls.Add(Me.AdminErrorUpdateTimerErrorTimeSpanEdit)
        Me.GeneralSettings.Controls.Add(Me.AdminErrorUpdateTimerInfoLabelControl)
        Me.GeneralSettings.Controls.Add(Me.AdminErrorUpdateTimerWarningLabelControl)
        Me.GeneralSettings.Controls.Add(Me.AdminErrorUpdateTimerErrorLabelControl)
        Me.GeneralSettings.Controls.Add(Me.RejectOutboundCallOnPreviewTimeoutCheckEdit)
        Me.GeneralSettings.Location = New System.Drawing.Point(3, 509)
        Me.GeneralSettings.Name = "GeneralSettings"
        Me.GeneralSettings.Size = New System.Drawing.Size(530, 107)
        Me.GeneralSettings.TabIndex = 15
        Me.GeneralSettings.Text = "GeneralSettings"
        '
        'AdminErrorUpdateTimerInfoTimeSpanEdit
        '
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Location = New System.Drawing.Point(450, 75)
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Name = "AdminErrorUpdateTimerInfoTimeSpanEdit"
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Properties.Mask.EditMask = "HH:mm"
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Size = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerInfoTimeSpanEdit.TabIndex = 96
        '
        'AdminErrorUpdateTimerWarningTimeSpanEdit
        '
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Location = New System.Drawing.Point(450, 50)
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Name = "AdminErrorUpdateTimerWarningTimeSpanEdit"
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Properties.Mask.EditMask = "HH:mm"
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Size = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerWarningTimeSpanEdit.TabIndex = 95
        '
        'AdminErrorUpdateTimerErrorTimeSpanEdit
        '
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Location = New System.Drawing.Point(450, 27)
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Name = "AdminErrorUpdateTimerErrorTimeSpanEdit"
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Properties.Mask.EditMask = "HH:mm"
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Size = New System.Drawing.Size(67, 21)
        Me.AdminErrorUpdateTimerErrorTimeSpanEdit.TabIndex = 94
        '
        'AdminErrorUpdateTimerInfoLabelControl
        '
        Me.AdminErrorUpdateTimerInfoLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdminErrorUpdateTimerInfoLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AdminErrorUpdateTimerInfoLabelControl.Appearance.Options.UseBackColor = True
        Me.AdminErrorUpdateTimerInfoLabelControl.Appearance.Options.UseTextOptions = True
        Me.AdminErrorUpdateTimerInfoLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.AdminErrorUpdateTimerInfoLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AdminErrorUpdateTimerInfoLabelControl.Location = New System.Drawing.Point(262, 75)
        Me.AdminErrorUpdateTimerInfoLabelControl.Name = "AdminErrorUpdateTimerInfoLabelControl"
        Me.AdminErrorUpdateTimerInfoLabelControl.Size = New System.Drawing.Size(185, 20)
        Me.AdminErrorUpdateTimerInfoLabelControl.TabIndex = 86
        Me.AdminErrorUpdateTimerInfoLabelControl.Text = "AdminErrorUpdateTimerInfo"
        '
        'AdminErrorUpdateTimerWarningLabelControl
        '
        Me.AdminErrorUpdateTimerWarningLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdminErrorUpdateTimerWarningLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AdminErrorUpdateTimerWarningLabelControl.Appearance.Options.UseBackColor = True
        Me.AdminErrorUpdateTimerWarningLabelControl.Appearance.Options.UseTextOptions = True
        Me.AdminErrorUpdateTimerWarningLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.AdminErrorUpdateTimerWarningLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AdminErrorUpdateTimerWarningLabelControl.Location = New System.Drawing.Point(262, 50)
        Me.AdminErrorUpdateTimerWarningLabelControl.Name = "AdminErrorUpdateTimerWarningLabelControl"
        Me.AdminErrorUpdateTimerWarningLabelControl.Size = New System.Drawing.Size(185, 20)
        Me.AdminErrorUpdateTimerWarningLabelControl.TabIndex = 84
        Me.AdminErrorUpdateTimerWarningLabelControl.Text = "AdminErrorUpdateTimerWarning"
        '
        'AdminErrorUpdateTimerErrorLabelControl
        '
        Me.AdminErrorUpdateTimerErrorLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AdminErrorUpdateTimerErrorLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AdminErrorUpdateTimerErrorLabelControl.Appearance.Options.UseBackColor = True
        Me.AdminErrorUpdateTimerErrorLabelControl.Appearance.Options.UseTextOptions = True
        Me.AdminErrorUpdateTimerErrorLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.AdminErrorUpdateTimerErrorLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AdminErrorUpdateTimerErrorLabelControl.Location = New System.Drawing.Point(262, 25)
        Me.AdminErrorUpdateTimerErrorLabelControl.Name = "AdminErrorUpdateTimerErrorLabelControl"
        Me.AdminErrorUpdateTimerErrorLabelControl.Size = New System.Drawing.Size(185, 20)
        Me.AdminErrorUpdateTimerErrorLabelControl.TabIndex = 82
        Me.AdminErrorUpdateTimerErrorLabelControl.Text = "AdminErrorUpdateTimerError"
        '
        'RejectOutboundCallOnPreviewTimeoutCheckEdit
        '
        Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.Location = New System.Drawing.Point(9, 25)
        Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.Name = "RejectOutboundCallOnPreviewTimeoutCheckEdit"
        Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.Properties.Caption = "RejectOutboundCallOnPreviewTimeoutCheckEdit"
        Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.Size = New System.Drawing.Size(234, 20)
        Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.TabIndex = 0
        '
        'GeneralDefaultGB
        '
        Me.GeneralDefaultGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GeneralDefaultGB.Controls.Add(Me.RecordingFileTemplateTextEdit)
        Me.GeneralDefaultGB.Controls.Add(Me.RecordingFileTemplateLabelControl)
        Me.GeneralDefaultGB.Controls.Add(Me.RecordingFileLocationTextEdit)
        Me.GeneralDefaultGB.Controls.Add(Me.RecordingFileLocationLabelControl)
        Me.GeneralDefaultGB.Controls.Add(Me.ReportExportFileTemplateTextEdit)
        Me.GeneralDefaultGB.Controls.Add(Me.ReportExportFileTemplateLabelControl)
        Me.GeneralDefaultGB.Controls.Add(Me.ReportLocationTextEdit)
        Me.GeneralDefaultGB.Controls.Add(Me.ReportLocationLabelControl)
        Me.GeneralDefaultGB.Controls.Add(Me.EMailPreviewSizeLabelControl)
        Me.GeneralDefaultGB.Controls.Add(Me.EMailPreviewSizeTextEdit)
        Me.GeneralDefaultGB.Controls.Add(Me.TicketTAGLabelControl)
        Me.GeneralDefaultGB.Controls.Add(Me.MaxMailSizeEB)
        Me.GeneralDefaultGB.Controls.Add(Me.TicketTAGTextEdit)
        Me.GeneralDefaultGB.Controls.Add(Me.MaxMailSizeLBL)
        Me.GeneralDefaultGB.Controls.Add(Me.MaxPrivateQueueTimeEdit)
        Me.GeneralDefaultGB.Controls.Add(Me.MaxPrivateQueueTimeLBL)
        Me.GeneralDefaultGB.Location = New System.Drawing.Point(2, 306)
        Me.GeneralDefaultGB.Name = "GeneralDefaultGB"
        Me.GeneralDefaultGB.Size = New System.Drawing.Size(532, 197)
        Me.GeneralDefaultGB.TabIndex = 14
        Me.GeneralDefaultGB.Text = "General Defaults"
        '
        'RecordingFileTemplateTextEdit
        '
        Me.RecordingFileTemplateTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecordingFileTemplateTextEdit.EditValue = "%TIME%_%AGENTNAME%"
        Me.RecordingFileTemplateTextEdit.Location = New System.Drawing.Point(194, 154)
        Me.RecordingFileTemplateTextEdit.Name = "RecordingFileTemplateTextEdit"
        Me.RecordingFileTemplateTextEdit.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Custom
        Me.RecordingFileTemplateTextEdit.Properties.Mask.EditMask = "[^.]*"
        Me.RecordingFileTemplateTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.RecordingFileTemplateTextEdit.Size = New System.Drawing.Size(333, 20)
        Me.RecordingFileTemplateTextEdit.TabIndex = 108
        Me.RecordingFileTemplateTextEdit.ToolTip = "%TIME%%AGENTNAME%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%SKILL%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%LANGUAGE%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'RecordingFileTemplateLabelControl
        '
        Me.RecordingFileTemplateLabelControl.Location = New System.Drawing.Point(9, 157)
        Me.RecordingFileTemplateLabelControl.Name = "RecordingFileTemplateLabelControl"
        Me.RecordingFileTemplateLabelControl.Size = New System.Drawing.Size(110, 13)
        Me.RecordingFileTemplateLabelControl.TabIndex = 107
        Me.RecordingFileTemplateLabelControl.Text = "Recording file template"
        '
        'RecordingFileLocationTextEdit
        '
        Me.RecordingFileLocationTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RecordingFileLocationTextEdit.EditValue = ""
        Me.RecordingFileLocationTextEdit.Location = New System.Drawing.Point(194, 128)
        Me.RecordingFileLocationTextEdit.Name = "RecordingFileLocationTextEdit"
        Me.RecordingFileLocationTextEdit.Properties.Mask.EditMask = "d"
        Me.RecordingFileLocationTextEdit.Size = New System.Drawing.Size(333, 20)
        Me.RecordingFileLocationTextEdit.TabIndex = 106
        '
        'RecordingFileLocationLabelControl
        '
        Me.RecordingFileLocationLabelControl.Location = New System.Drawing.Point(9, 131)
        Me.RecordingFileLocationLabelControl.Name = "RecordingFileLocationLabelControl"
        Me.RecordingFileLocationLabelControl.Size = New System.Drawing.Size(105, 13)
        Me.RecordingFileLocationLabelControl.TabIndex = 105
        Me.RecordingFileLocationLabelControl.Text = "Recording file location"
        '
        'ReportExportFileTemplateTextEdit
        '
        Me.ReportExportFileTemplateTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportExportFileTemplateTextEdit.EditValue = "%TIME%_%REPORTNAME%"
        Me.ReportExportFileTemplateTextEdit.Location = New System.Drawing.Point(194, 102)
        Me.ReportExportFileTemplateTextEdit.Name = "ReportExportFileTemplateTextEdit"
        Me.ReportExportFileTemplateTextEdit.Properties.Mask.EditMask = "d"
        Me.ReportExportFileTemplateTextEdit.Size = New System.Drawing.Size(333, 20)
        Me.ReportExportFileTemplateTextEdit.TabIndex = 104
        Me.ReportExportFileTemplateTextEdit.ToolTip = "%TIME%""" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%REPORTNAME%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%REPORTID%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%REPORTSTARTTIME%" & Global.Microsoft.VisualBasic.ChrW(13) &
    Global.Microsoft.VisualBasic.ChrW(10) & "%REPORTENDTIME%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%REPORTRENDERTIME%" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "%SERVERNAME%"
        '
        'ReportExportFileTemplateLabelControl
        '
        Me.ReportExportFileTemplateLabelControl.Location = New System.Drawing.Point(9, 105)
        Me.ReportExportFileTemplateLabelControl.Name = "ReportExportFileTemplateLabelControl"
        Me.ReportExportFileTemplateLabelControl.Size = New System.Drawing.Size(95, 13)
        Me.ReportExportFileTemplateLabelControl.TabIndex = 103
        Me.ReportExportFileTemplateLabelControl.Text = "Report file template"
        '
        'ReportLocationTextEdit
        '
        Me.ReportLocationTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportLocationTextEdit.EditValue = ""
        Me.ReportLocationTextEdit.Location = New System.Drawing.Point(194, 76)
        Me.ReportLocationTextEdit.Name = "ReportLocationTextEdit"
        Me.ReportLocationTextEdit.Properties.Mask.EditMask = "d"
        Me.ReportLocationTextEdit.Size = New System.Drawing.Size(333, 20)
        Me.ReportLocationTextEdit.TabIndex = 102
        '
        'ReportLocationLabelControl
        '
        Me.ReportLocationLabelControl.Location = New System.Drawing.Point(9, 79)
        Me.ReportLocationLabelControl.Name = "ReportLocationLabelControl"
        Me.ReportLocationLabelControl.Size = New System.Drawing.Size(108, 13)
        Me.ReportLocationLabelControl.TabIndex = 101
        Me.ReportLocationLabelControl.Text = "Report export location"
        '
        'EMailPreviewSizeLabelControl
        '
        Me.EMailPreviewSizeLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailPreviewSizeLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EMailPreviewSizeLabelControl.Appearance.Options.UseBackColor = True
        Me.EMailPreviewSizeLabelControl.Appearance.Options.UseTextOptions = True
        Me.EMailPreviewSizeLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.EMailPreviewSizeLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMailPreviewSizeLabelControl.Location = New System.Drawing.Point(267, 53)
        Me.EMailPreviewSizeLabelControl.Name = "EMailPreviewSizeLabelControl"
        Me.EMailPreviewSizeLabelControl.Size = New System.Drawing.Size(157, 13)
        Me.EMailPreviewSizeLabelControl.TabIndex = 100
        Me.EMailPreviewSizeLabelControl.Text = "EMailPreviewSize"
        '
        'EMailPreviewSizeTextEdit
        '
        Me.EMailPreviewSizeTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailPreviewSizeTextEdit.EditValue = "80"
        Me.EMailPreviewSizeTextEdit.Location = New System.Drawing.Point(430, 50)
        Me.EMailPreviewSizeTextEdit.Name = "EMailPreviewSizeTextEdit"
        Me.EMailPreviewSizeTextEdit.Properties.Mask.BeepOnError = True
        Me.EMailPreviewSizeTextEdit.Properties.Mask.EditMask = "d"
        Me.EMailPreviewSizeTextEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.EMailPreviewSizeTextEdit.Size = New System.Drawing.Size(97, 20)
        Me.EMailPreviewSizeTextEdit.TabIndex = 99
        '
        'TicketTAGLabelControl
        '
        Me.TicketTAGLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TicketTAGLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TicketTAGLabelControl.Appearance.Options.UseBackColor = True
        Me.TicketTAGLabelControl.Appearance.Options.UseTextOptions = True
        Me.TicketTAGLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.TicketTAGLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TicketTAGLabelControl.Location = New System.Drawing.Point(267, 27)
        Me.TicketTAGLabelControl.Name = "TicketTAGLabelControl"
        Me.TicketTAGLabelControl.Size = New System.Drawing.Size(157, 13)
        Me.TicketTAGLabelControl.TabIndex = 98
        Me.TicketTAGLabelControl.Text = "TicketTAG"
        '
        'MaxMailSizeEB
        '
        Me.MaxMailSizeEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxMailSizeEB.EditValue = "5000"
        Me.MaxMailSizeEB.Location = New System.Drawing.Point(194, 50)
        Me.MaxMailSizeEB.Name = "MaxMailSizeEB"
        Me.MaxMailSizeEB.Properties.Mask.EditMask = "d"
        Me.MaxMailSizeEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.MaxMailSizeEB.Size = New System.Drawing.Size(67, 20)
        Me.MaxMailSizeEB.TabIndex = 93
        '
        'TicketTAGTextEdit
        '
        Me.TicketTAGTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TicketTAGTextEdit.EditValue = "MYCC"
        Me.TicketTAGTextEdit.Location = New System.Drawing.Point(430, 24)
        Me.TicketTAGTextEdit.Name = "TicketTAGTextEdit"
        Me.TicketTAGTextEdit.Properties.Mask.BeepOnError = True
        Me.TicketTAGTextEdit.Size = New System.Drawing.Size(97, 20)
        Me.TicketTAGTextEdit.TabIndex = 97
        '
        'MaxMailSizeLBL
        '
        Me.MaxMailSizeLBL.Location = New System.Drawing.Point(9, 53)
        Me.MaxMailSizeLBL.Name = "MaxMailSizeLBL"
        Me.MaxMailSizeLBL.Size = New System.Drawing.Size(63, 13)
        Me.MaxMailSizeLBL.TabIndex = 92
        Me.MaxMailSizeLBL.Text = "Max Mail Size"
        '
        'MaxPrivateQueueTimeEdit
        '
        Me.MaxPrivateQueueTimeEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxPrivateQueueTimeEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.MaxPrivateQueueTimeEdit.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.MaxPrivateQueueTimeEdit.Location = New System.Drawing.Point(194, 24)
        Me.MaxPrivateQueueTimeEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.MaxPrivateQueueTimeEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.MaxPrivateQueueTimeEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.MaxPrivateQueueTimeEdit.Name = "MaxPrivateQueueTimeEdit"
        Me.MaxPrivateQueueTimeEdit.Properties.Mask.EditMask = "HH:mm:ss"
        Me.MaxPrivateQueueTimeEdit.Size = New System.Drawing.Size(67, 21)
        Me.MaxPrivateQueueTimeEdit.TabIndex = 91
        '
        'MaxPrivateQueueTimeLBL
        '
        Me.MaxPrivateQueueTimeLBL.Location = New System.Drawing.Point(9, 27)
        Me.MaxPrivateQueueTimeLBL.Name = "MaxPrivateQueueTimeLBL"
        Me.MaxPrivateQueueTimeLBL.Size = New System.Drawing.Size(117, 13)
        Me.MaxPrivateQueueTimeLBL.TabIndex = 4
        Me.MaxPrivateQueueTimeLBL.Text = "Max Private Queue Time"
        '
        'StandbyTAB
        '
        Me.StandbyTAB.Controls.Add(Me.SyncGroupBox)
        Me.StandbyTAB.Controls.Add(Me.DispatcherGroupBox)
        Me.StandbyTAB.Name = "StandbyTAB"
        Me.StandbyTAB.Size = New System.Drawing.Size(560, 342)
        Me.StandbyTAB.Text = "Standby"
        '
        'SyncGroupBox
        '
        Me.SyncGroupBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SyncGroupBox.Controls.Add(Me.SyncStatisticsCB)
        Me.SyncGroupBox.Controls.Add(Me.BTN_Sync)
        Me.SyncGroupBox.Controls.Add(Me.SyncConfigCB)
        Me.SyncGroupBox.Location = New System.Drawing.Point(2, 159)
        Me.SyncGroupBox.Name = "SyncGroupBox"
        Me.SyncGroupBox.Size = New System.Drawing.Size(550, 180)
        Me.SyncGroupBox.TabIndex = 96
        Me.SyncGroupBox.Text = "SyncGroupBox"
        '
        'SyncStatisticsCB
        '
        Me.SyncStatisticsCB.Location = New System.Drawing.Point(8, 50)
        Me.SyncStatisticsCB.Name = "SyncStatisticsCB"
        Me.SyncStatisticsCB.Properties.AutoWidth = True
        Me.SyncStatisticsCB.Properties.Caption = "Windows Anmeldung verwenden"
        Me.SyncStatisticsCB.Size = New System.Drawing.Size(179, 20)
        Me.SyncStatisticsCB.TabIndex = 8
        '
        'BTN_Sync
        '
        Me.BTN_Sync.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Sync.Location = New System.Drawing.Point(283, 46)
        Me.BTN_Sync.Name = "BTN_Sync"
        Me.BTN_Sync.Size = New System.Drawing.Size(215, 23)
        Me.BTN_Sync.TabIndex = 7
        Me.BTN_Sync.Text = "Synchronize"
        Me.BTN_Sync.Visible = False
        '
        'SyncConfigCB
        '
        Me.SyncConfigCB.Location = New System.Drawing.Point(8, 31)
        Me.SyncConfigCB.Name = "SyncConfigCB"
        Me.SyncConfigCB.Properties.AutoWidth = True
        Me.SyncConfigCB.Properties.Caption = "Windows Anmeldung verwenden"
        Me.SyncConfigCB.Size = New System.Drawing.Size(179, 20)
        Me.SyncConfigCB.TabIndex = 5
        '
        'DispatcherGroupBox
        '
        Me.DispatcherGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DispatcherGroupBox.Controls.Add(Me.StandbySystemIDLabelControl)
        Me.DispatcherGroupBox.Controls.Add(Me.MasterSystemIDLabelControl)
        Me.DispatcherGroupBox.Controls.Add(Me.StandbyExternalAddress)
        Me.DispatcherGroupBox.Controls.Add(Me.MasterAlternativeAddressLBL)
        Me.DispatcherGroupBox.Controls.Add(Me.StandbyAlternativeAddressLBL)
        Me.DispatcherGroupBox.Controls.Add(Me.MasterExternalAddress)
        Me.DispatcherGroupBox.Controls.Add(Me.StandbyEB)
        Me.DispatcherGroupBox.Controls.Add(Me.MasterLBL)
        Me.DispatcherGroupBox.Controls.Add(Me.StandbyLBL)
        Me.DispatcherGroupBox.Controls.Add(Me.MasterEB)
        Me.DispatcherGroupBox.Location = New System.Drawing.Point(2, 3)
        Me.DispatcherGroupBox.Name = "DispatcherGroupBox"
        Me.DispatcherGroupBox.Size = New System.Drawing.Size(550, 150)
        Me.DispatcherGroupBox.TabIndex = 95
        Me.DispatcherGroupBox.Text = "DispatcherGroupBox"
        '
        'StandbySystemIDLabelControl
        '
        Me.StandbySystemIDLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StandbySystemIDLabelControl.Appearance.Options.UseBackColor = True
        Me.StandbySystemIDLabelControl.Appearance.Options.UseTextOptions = True
        Me.StandbySystemIDLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.StandbySystemIDLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.StandbySystemIDLabelControl.Location = New System.Drawing.Point(283, 126)
        Me.StandbySystemIDLabelControl.Name = "StandbySystemIDLabelControl"
        Me.StandbySystemIDLabelControl.Size = New System.Drawing.Size(215, 13)
        Me.StandbySystemIDLabelControl.TabIndex = 100
        Me.StandbySystemIDLabelControl.Text = "StandbySystemIDLabelControl"
        '
        'MasterSystemIDLabelControl
        '
        Me.MasterSystemIDLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MasterSystemIDLabelControl.Appearance.Options.UseBackColor = True
        Me.MasterSystemIDLabelControl.Appearance.Options.UseTextOptions = True
        Me.MasterSystemIDLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.MasterSystemIDLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MasterSystemIDLabelControl.Location = New System.Drawing.Point(11, 126)
        Me.MasterSystemIDLabelControl.Name = "MasterSystemIDLabelControl"
        Me.MasterSystemIDLabelControl.Size = New System.Drawing.Size(215, 13)
        Me.MasterSystemIDLabelControl.TabIndex = 99
        Me.MasterSystemIDLabelControl.Text = "MasterSystemIDLabelControl"
        '
        'StandbyExternalAddress
        '
        Me.StandbyExternalAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StandbyExternalAddress.Location = New System.Drawing.Point(283, 100)
        Me.StandbyExternalAddress.Name = "StandbyExternalAddress"
        Me.StandbyExternalAddress.Size = New System.Drawing.Size(215, 20)
        Me.StandbyExternalAddress.TabIndex = 95
        '
        'MasterAlternativeAddressLBL
        '
        Me.MasterAlternativeAddressLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MasterAlternativeAddressLBL.Appearance.Options.UseBackColor = True
        Me.MasterAlternativeAddressLBL.Appearance.Options.UseTextOptions = True
        Me.MasterAlternativeAddressLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.MasterAlternativeAddressLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MasterAlternativeAddressLBL.Location = New System.Drawing.Point(11, 81)
        Me.MasterAlternativeAddressLBL.Name = "MasterAlternativeAddressLBL"
        Me.MasterAlternativeAddressLBL.Size = New System.Drawing.Size(215, 13)
        Me.MasterAlternativeAddressLBL.TabIndex = 98
        Me.MasterAlternativeAddressLBL.Text = "Label2"
        '
        'StandbyAlternativeAddressLBL
        '
        Me.StandbyAlternativeAddressLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StandbyAlternativeAddressLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StandbyAlternativeAddressLBL.Appearance.Options.UseBackColor = True
        Me.StandbyAlternativeAddressLBL.Appearance.Options.UseTextOptions = True
        Me.StandbyAlternativeAddressLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.StandbyAlternativeAddressLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.StandbyAlternativeAddressLBL.Location = New System.Drawing.Point(283, 81)
        Me.StandbyAlternativeAddressLBL.Name = "StandbyAlternativeAddressLBL"
        Me.StandbyAlternativeAddressLBL.Size = New System.Drawing.Size(215, 13)
        Me.StandbyAlternativeAddressLBL.TabIndex = 96
        Me.StandbyAlternativeAddressLBL.Text = "Label2"
        '
        'MasterExternalAddress
        '
        Me.MasterExternalAddress.Location = New System.Drawing.Point(11, 100)
        Me.MasterExternalAddress.Name = "MasterExternalAddress"
        Me.MasterExternalAddress.Size = New System.Drawing.Size(215, 20)
        Me.MasterExternalAddress.TabIndex = 97
        '
        'StandbyEB
        '
        Me.StandbyEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StandbyEB.Location = New System.Drawing.Point(283, 55)
        Me.StandbyEB.Name = "StandbyEB"
        Me.StandbyEB.Size = New System.Drawing.Size(215, 20)
        Me.StandbyEB.TabIndex = 91
        '
        'MasterLBL
        '
        Me.MasterLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MasterLBL.Appearance.Options.UseBackColor = True
        Me.MasterLBL.Appearance.Options.UseTextOptions = True
        Me.MasterLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.MasterLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MasterLBL.Location = New System.Drawing.Point(11, 36)
        Me.MasterLBL.Name = "MasterLBL"
        Me.MasterLBL.Size = New System.Drawing.Size(215, 13)
        Me.MasterLBL.TabIndex = 94
        Me.MasterLBL.Text = "Label2"
        '
        'StandbyLBL
        '
        Me.StandbyLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StandbyLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StandbyLBL.Appearance.Options.UseBackColor = True
        Me.StandbyLBL.Appearance.Options.UseTextOptions = True
        Me.StandbyLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.StandbyLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.StandbyLBL.Location = New System.Drawing.Point(283, 36)
        Me.StandbyLBL.Name = "StandbyLBL"
        Me.StandbyLBL.Size = New System.Drawing.Size(215, 13)
        Me.StandbyLBL.TabIndex = 92
        Me.StandbyLBL.Text = "Label2"
        '
        'MasterEB
        '
        Me.MasterEB.Location = New System.Drawing.Point(11, 55)
        Me.MasterEB.Name = "MasterEB"
        Me.MasterEB.Size = New System.Drawing.Size(215, 20)
        Me.MasterEB.TabIndex = 93
        '
        'DataTAB
        '
        Me.DataTAB.Controls.Add(Me.BannedContacts)
        Me.DataTAB.Controls.Add(Me.InternalHistogramGB)
        Me.DataTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.DataTAB.Name = "DataTAB"
        Me.DataTAB.Size = New System.Drawing.Size(560, 342)
        Me.DataTAB.Text = "Data"
        '
        'BannedContacts
        '
        Me.BannedContacts.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BannedContacts.Location = New System.Drawing.Point(2, 117)
        Me.BannedContacts.Margin = New System.Windows.Forms.Padding(6)
        Me.BannedContacts.MinimumSize = New System.Drawing.Size(318, 182)
        Me.BannedContacts.Name = "BannedContacts"
        Me.BannedContacts.ShowCascadedMatch = False
        Me.BannedContacts.Size = New System.Drawing.Size(550, 219)
        Me.BannedContacts.TabIndex = 95
        '
        'InternalHistogramGB
        '
        Me.InternalHistogramGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InternalHistogramGB.Controls.Add(Me.HistogramWidthLBL)
        Me.InternalHistogramGB.Controls.Add(Me.HistogramCumulationPointsValue)
        Me.InternalHistogramGB.Controls.Add(Me.HistogramCumulationPointsLBL)
        Me.InternalHistogramGB.Controls.Add(Me.HistogramLengthLBL)
        Me.InternalHistogramGB.Controls.Add(Me.HistogramLengthValue)
        Me.InternalHistogramGB.Controls.Add(Me.HistogramWidthValue)
        Me.InternalHistogramGB.Location = New System.Drawing.Point(2, 3)
        Me.InternalHistogramGB.Name = "InternalHistogramGB"
        Me.InternalHistogramGB.Size = New System.Drawing.Size(550, 108)
        Me.InternalHistogramGB.TabIndex = 94
        Me.InternalHistogramGB.Text = "Internal Histogram"
        '
        'HistogramWidthLBL
        '
        Me.HistogramWidthLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HistogramWidthLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HistogramWidthLBL.Appearance.Options.UseBackColor = True
        Me.HistogramWidthLBL.Appearance.Options.UseTextOptions = True
        Me.HistogramWidthLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.HistogramWidthLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.HistogramWidthLBL.Location = New System.Drawing.Point(8, 83)
        Me.HistogramWidthLBL.Name = "HistogramWidthLBL"
        Me.HistogramWidthLBL.Size = New System.Drawing.Size(398, 13)
        Me.HistogramWidthLBL.TabIndex = 94
        Me.HistogramWidthLBL.Text = "Histogram Length"
        '
        'HistogramCumulationPointsValue
        '
        Me.HistogramCumulationPointsValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HistogramCumulationPointsValue.EditValue = "5,10,15,20,30,60,120"
        Me.HistogramCumulationPointsValue.Location = New System.Drawing.Point(413, 27)
        Me.HistogramCumulationPointsValue.Name = "HistogramCumulationPointsValue"
        Me.HistogramCumulationPointsValue.Size = New System.Drawing.Size(130, 20)
        Me.HistogramCumulationPointsValue.TabIndex = 92
        '
        'HistogramCumulationPointsLBL
        '
        Me.HistogramCumulationPointsLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HistogramCumulationPointsLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HistogramCumulationPointsLBL.Appearance.Options.UseBackColor = True
        Me.HistogramCumulationPointsLBL.Appearance.Options.UseTextOptions = True
        Me.HistogramCumulationPointsLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.HistogramCumulationPointsLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.HistogramCumulationPointsLBL.Location = New System.Drawing.Point(8, 31)
        Me.HistogramCumulationPointsLBL.Name = "HistogramCumulationPointsLBL"
        Me.HistogramCumulationPointsLBL.Size = New System.Drawing.Size(398, 13)
        Me.HistogramCumulationPointsLBL.TabIndex = 91
        Me.HistogramCumulationPointsLBL.Text = "HistogramCumulationPoints"
        '
        'HistogramLengthLBL
        '
        Me.HistogramLengthLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HistogramLengthLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.HistogramLengthLBL.Appearance.Options.UseBackColor = True
        Me.HistogramLengthLBL.Appearance.Options.UseTextOptions = True
        Me.HistogramLengthLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.HistogramLengthLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.HistogramLengthLBL.Location = New System.Drawing.Point(8, 57)
        Me.HistogramLengthLBL.Name = "HistogramLengthLBL"
        Me.HistogramLengthLBL.Size = New System.Drawing.Size(398, 13)
        Me.HistogramLengthLBL.TabIndex = 90
        Me.HistogramLengthLBL.Text = "Histogram Length"
        '
        'HistogramLengthValue
        '
        Me.HistogramLengthValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HistogramLengthValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.HistogramLengthValue.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.HistogramLengthValue.Location = New System.Drawing.Point(476, 54)
        Me.HistogramLengthValue.Margin = New System.Windows.Forms.Padding(0)
        Me.HistogramLengthValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.HistogramLengthValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.HistogramLengthValue.Name = "HistogramLengthValue"
        Me.HistogramLengthValue.Size = New System.Drawing.Size(67, 20)
        Me.HistogramLengthValue.TabIndex = 93
        '
        'HistogramWidthValue
        '
        Me.HistogramWidthValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HistogramWidthValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.HistogramWidthValue.EditValue = New Date(2014, 10, 27, 0, 0, 0, 0)
        Me.HistogramWidthValue.Location = New System.Drawing.Point(476, 80)
        Me.HistogramWidthValue.Margin = New System.Windows.Forms.Padding(0)
        Me.HistogramWidthValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.HistogramWidthValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.HistogramWidthValue.Name = "HistogramWidthValue"
        Me.HistogramWidthValue.Size = New System.Drawing.Size(67, 20)
        Me.HistogramWidthValue.TabIndex = 95
        '
        'PBXClusterTAB
        '
        Me.PBXClusterTAB.Controls.Add(Me.PBXClusterServerGrid)
        Me.PBXClusterTAB.Name = "PBXClusterTAB"
        Me.PBXClusterTAB.Size = New System.Drawing.Size(560, 342)
        Me.PBXClusterTAB.Text = "PBX Cluster"
        '
        'PBXClusterServerGrid
        '
        Me.PBXClusterServerGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PBXClusterServerGrid.EmbeddedNavigator.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.PBXClusterServerGrid.Location = New System.Drawing.Point(0, 0)
        Me.PBXClusterServerGrid.MainView = Me.ClusterView
        Me.PBXClusterServerGrid.Name = "PBXClusterServerGrid"
        Me.PBXClusterServerGrid.Size = New System.Drawing.Size(560, 342)
        Me.PBXClusterServerGrid.TabIndex = 0
        Me.PBXClusterServerGrid.UseEmbeddedNavigator = True
        Me.PBXClusterServerGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ClusterView})
        '
        'ClusterView
        '
        Me.ClusterView.GridControl = Me.PBXClusterServerGrid
        Me.ClusterView.Name = "ClusterView"
        Me.ClusterView.OptionsView.ShowGroupPanel = False
        '
        'EMailConfigTAB
        '
        Me.EMailConfigTAB.Controls.Add(Me.EMailConfigTABs)
        Me.EMailConfigTAB.Name = "EMailConfigTAB"
        Me.EMailConfigTAB.Size = New System.Drawing.Size(560, 342)
        Me.EMailConfigTAB.Text = "EMail Config"
        '
        'EMailConfigTABs
        '
        Me.EMailConfigTABs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailConfigTABs.Location = New System.Drawing.Point(0, 0)
        Me.EMailConfigTABs.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.EMailConfigTABs.Name = "EMailConfigTABs"
        Me.EMailConfigTABs.SelectedTabPage = Me.EMailServersTAB
        Me.EMailConfigTABs.Size = New System.Drawing.Size(560, 342)
        Me.EMailConfigTABs.TabIndex = 0
        Me.EMailConfigTABs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.EMailServersTAB, Me.MailSkillFilterTAB, Me.MailLanguageFilterTAB, Me.EMailTemplatesTAB, Me.EMailDefaultsTAB, Me.EMailAttachedDataTAB, Me.EMailHeaderDataTAB})
        '
        'EMailServersTAB
        '
        Me.EMailServersTAB.Controls.Add(Me.EMailSettings)
        Me.EMailServersTAB.Name = "EMailServersTAB"
        Me.EMailServersTAB.Size = New System.Drawing.Size(558, 317)
        Me.EMailServersTAB.Text = "MailServers"
        '
        'EMailSettings
        '
        Me.EMailSettings.API = Nothing
        Me.EMailSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailSettings.Location = New System.Drawing.Point(0, 0)
        Me.EMailSettings.Margin = New System.Windows.Forms.Padding(6)
        Me.EMailSettings.MinimumSize = New System.Drawing.Size(300, 220)
        Me.EMailSettings.Name = "EMailSettings"
        Me.EMailSettings.Size = New System.Drawing.Size(558, 317)
        Me.EMailSettings.TabIndex = 0
        '
        'MailSkillFilterTAB
        '
        Me.MailSkillFilterTAB.Controls.Add(Me.MailSkillFilter)
        Me.MailSkillFilterTAB.Name = "MailSkillFilterTAB"
        Me.MailSkillFilterTAB.Size = New System.Drawing.Size(558, 317)
        Me.MailSkillFilterTAB.Text = "ACDFilters"
        '
        'MailSkillFilter
        '
        Me.MailSkillFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MailSkillFilter.Location = New System.Drawing.Point(0, 0)
        Me.MailSkillFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.MailSkillFilter.Name = "MailSkillFilter"
        Me.MailSkillFilter.Size = New System.Drawing.Size(558, 317)
        Me.MailSkillFilter.Skills = Nothing
        Me.MailSkillFilter.TabIndex = 0
        '
        'MailLanguageFilterTAB
        '
        Me.MailLanguageFilterTAB.Controls.Add(Me.MailLanguageFilter)
        Me.MailLanguageFilterTAB.Name = "MailLanguageFilterTAB"
        Me.MailLanguageFilterTAB.Size = New System.Drawing.Size(558, 317)
        Me.MailLanguageFilterTAB.Text = "LanguageFilter"
        '
        'MailLanguageFilter
        '
        Me.MailLanguageFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MailLanguageFilter.Location = New System.Drawing.Point(0, 0)
        Me.MailLanguageFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.MailLanguageFilter.Name = "MailLanguageFilter"
        Me.MailLanguageFilter.Size = New System.Drawing.Size(558, 317)
        Me.MailLanguageFilter.TabIndex = 0
        '
        'EMailTemplatesTAB
        '
        Me.EMailTemplatesTAB.Controls.Add(Me.EMailAutoAnswereBoilerPlateMappingControl)
        Me.EMailTemplatesTAB.Name = "EMailTemplatesTAB"
        Me.EMailTemplatesTAB.Size = New System.Drawing.Size(558, 317)
        Me.EMailTemplatesTAB.Text = "Templates"
        '
        'EMailAutoAnswereBoilerPlateMappingControl
        '
        Me.EMailAutoAnswereBoilerPlateMappingControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailAutoAnswereBoilerPlateMappingControl.Location = New System.Drawing.Point(0, 0)
        Me.EMailAutoAnswereBoilerPlateMappingControl.Margin = New System.Windows.Forms.Padding(6)
        Me.EMailAutoAnswereBoilerPlateMappingControl.Name = "EMailAutoAnswereBoilerPlateMappingControl"
        Me.EMailAutoAnswereBoilerPlateMappingControl.Size = New System.Drawing.Size(558, 317)
        Me.EMailAutoAnswereBoilerPlateMappingControl.TabIndex = 0
        '
        'EMailDefaultsTAB
        '
        Me.EMailDefaultsTAB.Controls.Add(Me.EMailMaxTemplateSizeEB)
        Me.EMailDefaultsTAB.Controls.Add(Me.EMailMaxTemplateSizeLBL)
        Me.EMailDefaultsTAB.Controls.Add(Me.DefaultSkillEMailsLBL)
        Me.EMailDefaultsTAB.Controls.Add(Me.DefaultLanguageEMailsLBL)
        Me.EMailDefaultsTAB.Controls.Add(Me.EMailDefaultSkillCombo)
        Me.EMailDefaultsTAB.Controls.Add(Me.EMailDefaultLanguageCombo)
        Me.EMailDefaultsTAB.Name = "EMailDefaultsTAB"
        Me.EMailDefaultsTAB.Size = New System.Drawing.Size(558, 317)
        Me.EMailDefaultsTAB.Text = "Defaults"
        '
        'EMailMaxTemplateSizeEB
        '
        Me.EMailMaxTemplateSizeEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailMaxTemplateSizeEB.EditValue = "100000"
        Me.EMailMaxTemplateSizeEB.Location = New System.Drawing.Point(209, 55)
        Me.EMailMaxTemplateSizeEB.Name = "EMailMaxTemplateSizeEB"
        Me.EMailMaxTemplateSizeEB.Properties.Mask.BeepOnError = True
        Me.EMailMaxTemplateSizeEB.Properties.Mask.EditMask = "d"
        Me.EMailMaxTemplateSizeEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.EMailMaxTemplateSizeEB.Size = New System.Drawing.Size(345, 20)
        Me.EMailMaxTemplateSizeEB.TabIndex = 7
        '
        'EMailMaxTemplateSizeLBL
        '
        Me.EMailMaxTemplateSizeLBL.Location = New System.Drawing.Point(9, 58)
        Me.EMailMaxTemplateSizeLBL.Name = "EMailMaxTemplateSizeLBL"
        Me.EMailMaxTemplateSizeLBL.Size = New System.Drawing.Size(45, 13)
        Me.EMailMaxTemplateSizeLBL.TabIndex = 6
        Me.EMailMaxTemplateSizeLBL.Text = "File Store"
        '
        'DefaultSkillEMailsLBL
        '
        Me.DefaultSkillEMailsLBL.Location = New System.Drawing.Point(9, 32)
        Me.DefaultSkillEMailsLBL.Name = "DefaultSkillEMailsLBL"
        Me.DefaultSkillEMailsLBL.Size = New System.Drawing.Size(17, 13)
        Me.DefaultSkillEMailsLBL.TabIndex = 3
        Me.DefaultSkillEMailsLBL.Text = "Skill"
        '
        'DefaultLanguageEMailsLBL
        '
        Me.DefaultLanguageEMailsLBL.Location = New System.Drawing.Point(9, 6)
        Me.DefaultLanguageEMailsLBL.Name = "DefaultLanguageEMailsLBL"
        Me.DefaultLanguageEMailsLBL.Size = New System.Drawing.Size(47, 13)
        Me.DefaultLanguageEMailsLBL.TabIndex = 2
        Me.DefaultLanguageEMailsLBL.Text = "Language"
        '
        'EMailDefaultSkillCombo
        '
        Me.EMailDefaultSkillCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailDefaultSkillCombo.Location = New System.Drawing.Point(209, 29)
        Me.EMailDefaultSkillCombo.Name = "EMailDefaultSkillCombo"
        Me.EMailDefaultSkillCombo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.EMailDefaultSkillCombo.Size = New System.Drawing.Size(345, 20)
        Me.EMailDefaultSkillCombo.TabIndex = 1
        '
        'EMailDefaultLanguageCombo
        '
        Me.EMailDefaultLanguageCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailDefaultLanguageCombo.Location = New System.Drawing.Point(209, 3)
        Me.EMailDefaultLanguageCombo.Name = "EMailDefaultLanguageCombo"
        Me.EMailDefaultLanguageCombo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.EMailDefaultLanguageCombo.Size = New System.Drawing.Size(345, 20)
        Me.EMailDefaultLanguageCombo.TabIndex = 0
        '
        'EMailAttachedDataTAB
        '
        Me.EMailAttachedDataTAB.Controls.Add(Me.EMailAttachedDataFilter)
        Me.EMailAttachedDataTAB.Name = "EMailAttachedDataTAB"
        Me.EMailAttachedDataTAB.Size = New System.Drawing.Size(558, 317)
        Me.EMailAttachedDataTAB.Text = "Attached Data"
        '
        'EMailAttachedDataFilter
        '
        Me.EMailAttachedDataFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailAttachedDataFilter.Location = New System.Drawing.Point(0, 0)
        Me.EMailAttachedDataFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.EMailAttachedDataFilter.Name = "EMailAttachedDataFilter"
        Me.EMailAttachedDataFilter.Size = New System.Drawing.Size(558, 317)
        Me.EMailAttachedDataFilter.TabIndex = 0
        '
        'EMailHeaderDataTAB
        '
        Me.EMailHeaderDataTAB.Controls.Add(Me.EMailAttachedHeaderData)
        Me.EMailHeaderDataTAB.Name = "EMailHeaderDataTAB"
        Me.EMailHeaderDataTAB.Size = New System.Drawing.Size(558, 317)
        Me.EMailHeaderDataTAB.Text = "Header Data"
        '
        'EMailAttachedHeaderData
        '
        Me.EMailAttachedHeaderData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailAttachedHeaderData.Location = New System.Drawing.Point(0, 0)
        Me.EMailAttachedHeaderData.Margin = New System.Windows.Forms.Padding(6)
        Me.EMailAttachedHeaderData.Name = "EMailAttachedHeaderData"
        Me.EMailAttachedHeaderData.Size = New System.Drawing.Size(558, 317)
        Me.EMailAttachedHeaderData.TabIndex = 0
        '
        'FaxConfigTAB
        '
        Me.FaxConfigTAB.Controls.Add(Me.FaxConfigTABs)
        Me.FaxConfigTAB.Name = "FaxConfigTAB"
        Me.FaxConfigTAB.Size = New System.Drawing.Size(560, 342)
        Me.FaxConfigTAB.Text = "Fax Config"
        '
        'FaxConfigTABs
        '
        Me.FaxConfigTABs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxConfigTABs.Location = New System.Drawing.Point(0, 0)
        Me.FaxConfigTABs.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.FaxConfigTABs.Name = "FaxConfigTABs"
        Me.FaxConfigTABs.SelectedTabPage = Me.FaxServersTAB
        Me.FaxConfigTABs.Size = New System.Drawing.Size(560, 342)
        Me.FaxConfigTABs.TabIndex = 1
        Me.FaxConfigTABs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.FaxServersTAB, Me.FaxSkillFilterTAB, Me.FaxLanguageFilterTAB, Me.FaxTemplatesTAB, Me.FaxDefaultsTAB, Me.FAXAttachedDataTAB, Me.FaxHeaderDataTAB})
        '
        'FaxServersTAB
        '
        Me.FaxServersTAB.Controls.Add(Me.FaxSettings)
        Me.FaxServersTAB.Name = "FaxServersTAB"
        Me.FaxServersTAB.Size = New System.Drawing.Size(558, 317)
        Me.FaxServersTAB.Text = "MailServers"
        '
        'FaxSettings
        '
        Me.FaxSettings.API = Nothing
        Me.FaxSettings.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxSettings.Location = New System.Drawing.Point(0, 0)
        Me.FaxSettings.Margin = New System.Windows.Forms.Padding(6)
        Me.FaxSettings.MinimumSize = New System.Drawing.Size(300, 220)
        Me.FaxSettings.Name = "FaxSettings"
        Me.FaxSettings.Size = New System.Drawing.Size(558, 317)
        Me.FaxSettings.TabIndex = 0
        '
        'FaxSkillFilterTAB
        '
        Me.FaxSkillFilterTAB.Controls.Add(Me.FaxSkillFilter)
        Me.FaxSkillFilterTAB.Name = "FaxSkillFilterTAB"
        Me.FaxSkillFilterTAB.Size = New System.Drawing.Size(558, 611)
        Me.FaxSkillFilterTAB.Text = "ACDFilters"
        '
        'FaxSkillFilter
        '
        Me.FaxSkillFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxSkillFilter.Location = New System.Drawing.Point(0, 0)
        Me.FaxSkillFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.FaxSkillFilter.Name = "FaxSkillFilter"
        Me.FaxSkillFilter.Size = New System.Drawing.Size(558, 611)
        Me.FaxSkillFilter.Skills = Nothing
        Me.FaxSkillFilter.TabIndex = 0
        '
        'FaxLanguageFilterTAB
        '
        Me.FaxLanguageFilterTAB.Controls.Add(Me.FaxLanguageFilter)
        Me.FaxLanguageFilterTAB.Name = "FaxLanguageFilterTAB"
        Me.FaxLanguageFilterTAB.Size = New System.Drawing.Size(558, 611)
        Me.FaxLanguageFilterTAB.Text = "LanguageFilter"
        '
        'FaxLanguageFilter
        '
        Me.FaxLanguageFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxLanguageFilter.Location = New System.Drawing.Point(0, 0)
        Me.FaxLanguageFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.FaxLanguageFilter.Name = "FaxLanguageFilter"
        Me.FaxLanguageFilter.Size = New System.Drawing.Size(558, 611)
        Me.FaxLanguageFilter.TabIndex = 0
        '
        'FaxTemplatesTAB
        '
        Me.FaxTemplatesTAB.Controls.Add(Me.FaxAutoAnswereBoilerPlateMappingControl)
        Me.FaxTemplatesTAB.Name = "FaxTemplatesTAB"
        Me.FaxTemplatesTAB.Size = New System.Drawing.Size(558, 611)
        Me.FaxTemplatesTAB.Text = "!FaxTemplates"
        '
        'FaxAutoAnswereBoilerPlateMappingControl
        '
        Me.FaxAutoAnswereBoilerPlateMappingControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxAutoAnswereBoilerPlateMappingControl.Location = New System.Drawing.Point(0, 0)
        Me.FaxAutoAnswereBoilerPlateMappingControl.Margin = New System.Windows.Forms.Padding(6)
        Me.FaxAutoAnswereBoilerPlateMappingControl.Name = "FaxAutoAnswereBoilerPlateMappingControl"
        Me.FaxAutoAnswereBoilerPlateMappingControl.Size = New System.Drawing.Size(558, 611)
        Me.FaxAutoAnswereBoilerPlateMappingControl.TabIndex = 0
        '
        'FaxDefaultsTAB
        '
        Me.FaxDefaultsTAB.Controls.Add(Me.FaxMaxTemplateSizeEB)
        Me.FaxDefaultsTAB.Controls.Add(Me.FaxMaxTemplateSizeLBL)
        Me.FaxDefaultsTAB.Controls.Add(Me.DefaultSkillFAXLBL)
        Me.FaxDefaultsTAB.Controls.Add(Me.DefaultLanguageFAXLBL)
        Me.FaxDefaultsTAB.Controls.Add(Me.FaxDefaultSkillCombo)
        Me.FaxDefaultsTAB.Controls.Add(Me.FaxDefaultLanguageCombo)
        Me.FaxDefaultsTAB.Name = "FaxDefaultsTAB"
        Me.FaxDefaultsTAB.Size = New System.Drawing.Size(558, 611)
        Me.FaxDefaultsTAB.Text = "Defaults"
        '
        'FaxMaxTemplateSizeEB
        '
        Me.FaxMaxTemplateSizeEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaxMaxTemplateSizeEB.EditValue = "100000"
        Me.FaxMaxTemplateSizeEB.Location = New System.Drawing.Point(209, 55)
        Me.FaxMaxTemplateSizeEB.Name = "FaxMaxTemplateSizeEB"
        Me.FaxMaxTemplateSizeEB.Properties.Mask.BeepOnError = True
        Me.FaxMaxTemplateSizeEB.Properties.Mask.EditMask = "d"
        Me.FaxMaxTemplateSizeEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.FaxMaxTemplateSizeEB.Size = New System.Drawing.Size(345, 20)
        Me.FaxMaxTemplateSizeEB.TabIndex = 11
        '
        'FaxMaxTemplateSizeLBL
        '
        Me.FaxMaxTemplateSizeLBL.Location = New System.Drawing.Point(9, 58)
        Me.FaxMaxTemplateSizeLBL.Name = "FaxMaxTemplateSizeLBL"
        Me.FaxMaxTemplateSizeLBL.Size = New System.Drawing.Size(45, 13)
        Me.FaxMaxTemplateSizeLBL.TabIndex = 10
        Me.FaxMaxTemplateSizeLBL.Text = "File Store"
        '
        'DefaultSkillFAXLBL
        '
        Me.DefaultSkillFAXLBL.Location = New System.Drawing.Point(9, 32)
        Me.DefaultSkillFAXLBL.Name = "DefaultSkillFAXLBL"
        Me.DefaultSkillFAXLBL.Size = New System.Drawing.Size(17, 13)
        Me.DefaultSkillFAXLBL.TabIndex = 7
        Me.DefaultSkillFAXLBL.Text = "Skill"
        '
        'DefaultLanguageFAXLBL
        '
        Me.DefaultLanguageFAXLBL.Location = New System.Drawing.Point(9, 6)
        Me.DefaultLanguageFAXLBL.Name = "DefaultLanguageFAXLBL"
        Me.DefaultLanguageFAXLBL.Size = New System.Drawing.Size(47, 13)
        Me.DefaultLanguageFAXLBL.TabIndex = 6
        Me.DefaultLanguageFAXLBL.Text = "Language"
        '
        'FaxDefaultSkillCombo
        '
        Me.FaxDefaultSkillCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaxDefaultSkillCombo.Location = New System.Drawing.Point(209, 29)
        Me.FaxDefaultSkillCombo.Name = "FaxDefaultSkillCombo"
        Me.FaxDefaultSkillCombo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FaxDefaultSkillCombo.Size = New System.Drawing.Size(345, 20)
        Me.FaxDefaultSkillCombo.TabIndex = 5
        '
        'FaxDefaultLanguageCombo
        '
        Me.FaxDefaultLanguageCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FaxDefaultLanguageCombo.Location = New System.Drawing.Point(209, 3)
        Me.FaxDefaultLanguageCombo.Name = "FaxDefaultLanguageCombo"
        Me.FaxDefaultLanguageCombo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FaxDefaultLanguageCombo.Size = New System.Drawing.Size(345, 20)
        Me.FaxDefaultLanguageCombo.TabIndex = 4
        '
        'FAXAttachedDataTAB
        '
        Me.FAXAttachedDataTAB.Controls.Add(Me.FAXAttachedDataFilter)
        Me.FAXAttachedDataTAB.Name = "FAXAttachedDataTAB"
        Me.FAXAttachedDataTAB.Size = New System.Drawing.Size(558, 611)
        Me.FAXAttachedDataTAB.Text = "Attached Data"
        '
        'FAXAttachedDataFilter
        '
        Me.FAXAttachedDataFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FAXAttachedDataFilter.Location = New System.Drawing.Point(0, 0)
        Me.FAXAttachedDataFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.FAXAttachedDataFilter.Name = "FAXAttachedDataFilter"
        Me.FAXAttachedDataFilter.Size = New System.Drawing.Size(558, 611)
        Me.FAXAttachedDataFilter.TabIndex = 0
        '
        'FaxHeaderDataTAB
        '
        Me.FaxHeaderDataTAB.Controls.Add(Me.FaxAttachedHeaderData)
        Me.FaxHeaderDataTAB.Name = "FaxHeaderDataTAB"
        Me.FaxHeaderDataTAB.Size = New System.Drawing.Size(558, 611)
        Me.FaxHeaderDataTAB.Text = "Header Data"
        '
        'FaxAttachedHeaderData
        '
        Me.FaxAttachedHeaderData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxAttachedHeaderData.Location = New System.Drawing.Point(0, 0)
        Me.FaxAttachedHeaderData.Margin = New System.Windows.Forms.Padding(6)
        Me.FaxAttachedHeaderData.Name = "FaxAttachedHeaderData"
        Me.FaxAttachedHeaderData.Size = New System.Drawing.Size(558, 611)
        Me.FaxAttachedHeaderData.TabIndex = 1
        '
        'RegularExpressionTAB
        '
        Me.RegularExpressionTAB.Name = "RegularExpressionTAB"
        Me.RegularExpressionTAB.Size = New System.Drawing.Size(560, 342)
        Me.RegularExpressionTAB.Text = "Regular Expressions"
        '
        'DBMaintenanceTAB
        '
        Me.DBMaintenanceTAB.Controls.Add(Me.MaintenanceCalendar)
        Me.DBMaintenanceTAB.Name = "DBMaintenanceTAB"
        Me.DBMaintenanceTAB.Size = New System.Drawing.Size(560, 342)
        Me.DBMaintenanceTAB.Text = "Maintenance"
        '
        'MaintenanceCalendar
        '
        Me.MaintenanceCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MaintenanceCalendar.Location = New System.Drawing.Point(0, 0)
        Me.MaintenanceCalendar.Margin = New System.Windows.Forms.Padding(6)
        Me.MaintenanceCalendar.Name = "MaintenanceCalendar"
        Me.MaintenanceCalendar.ShowNavigator = False
        Me.MaintenanceCalendar.Size = New System.Drawing.Size(560, 342)
        Me.MaintenanceCalendar.TabIndex = 0
        '
        'TracingSettingsTAB
        '
        Me.TracingSettingsTAB.Controls.Add(Me.TraceSettingsControl)
        Me.TracingSettingsTAB.Name = "TracingSettingsTAB"
        Me.TracingSettingsTAB.Size = New System.Drawing.Size(560, 342)
        Me.TracingSettingsTAB.Text = "Tracing Settings"
        '
        'TraceSettingsControl
        '
        Me.TraceSettingsControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TraceSettingsControl.Location = New System.Drawing.Point(0, 0)
        Me.TraceSettingsControl.Margin = New System.Windows.Forms.Padding(6)
        Me.TraceSettingsControl.Name = "TraceSettingsControl"
        Me.TraceSettingsControl.Size = New System.Drawing.Size(560, 342)
        Me.TraceSettingsControl.TabIndex = 0
        '
        'AlarmSettingsTAB
        '
        Me.AlarmSettingsTAB.Controls.Add(Me.AnswerTemplateGroup)
        Me.AlarmSettingsTAB.Controls.Add(Me.SNMPServerGRP)
        Me.AlarmSettingsTAB.Name = "AlarmSettingsTAB"
        Me.AlarmSettingsTAB.Size = New System.Drawing.Size(560, 342)
        Me.AlarmSettingsTAB.Text = "SNMP Settings"
        '
        'AnswerTemplateGroup
        '
        Me.AnswerTemplateGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AnswerTemplateGroup.Controls.Add(Me.AlarmEMailSubjectEditControl)
        Me.AnswerTemplateGroup.Controls.Add(Me.SubjectLabel)
        Me.AnswerTemplateGroup.Controls.Add(Me.AlarmEMailRichEdit)
        Me.AnswerTemplateGroup.Location = New System.Drawing.Point(3, 223)
        Me.AnswerTemplateGroup.Name = "AnswerTemplateGroup"
        Me.AnswerTemplateGroup.Size = New System.Drawing.Size(549, 0)
        Me.AnswerTemplateGroup.TabIndex = 16
        Me.AnswerTemplateGroup.Text = "GroupControl1"
        '
        'AlarmEMailSubjectEditControl
        '
        Me.AlarmEMailSubjectEditControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlarmEMailSubjectEditControl.Location = New System.Drawing.Point(293, 27)
        Me.AlarmEMailSubjectEditControl.Name = "AlarmEMailSubjectEditControl"
        Me.AlarmEMailSubjectEditControl.Size = New System.Drawing.Size(238, 20)
        Me.AlarmEMailSubjectEditControl.TabIndex = 3
        '
        'SubjectLabel
        '
        Me.SubjectLabel.Location = New System.Drawing.Point(4, 30)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(36, 13)
        Me.SubjectLabel.TabIndex = 2
        Me.SubjectLabel.Text = "Subject"
        '
        'AlarmEMailRichEdit
        '
        Me.AlarmEMailRichEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AlarmEMailRichEdit.Location = New System.Drawing.Point(5, 65)
        Me.AlarmEMailRichEdit.Name = "AlarmEMailRichEdit"
        Me.AlarmEMailRichEdit.Options.HorizontalRuler.ShowLeftIndent = False
        Me.AlarmEMailRichEdit.Options.HorizontalRuler.ShowRightIndent = False
        Me.AlarmEMailRichEdit.Options.HorizontalRuler.ShowTabs = False
        Me.AlarmEMailRichEdit.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.AlarmEMailRichEdit.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.AlarmEMailRichEdit.Size = New System.Drawing.Size(539, 77)
        Me.AlarmEMailRichEdit.TabIndex = 0
        '
        'SNMPServerGRP
        '
        Me.SNMPServerGRP.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPIDEB)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPIDLBL)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPContactEB)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPContactLBL)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPLocationEB)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPLocationLBL)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPVersionCB)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPVersionLBL)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPCommunityEB)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPCommunityLBL)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPPortEB)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPPortLBL)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPServerEB)
        Me.SNMPServerGRP.Controls.Add(Me.SNMPServerLBL)
        Me.SNMPServerGRP.Location = New System.Drawing.Point(3, 3)
        Me.SNMPServerGRP.Name = "SNMPServerGRP"
        Me.SNMPServerGRP.Size = New System.Drawing.Size(549, 336)
        Me.SNMPServerGRP.TabIndex = 15
        Me.SNMPServerGRP.Text = "General Defaults"
        '
        'SNMPIDEB
        '
        Me.SNMPIDEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPIDEB.Location = New System.Drawing.Point(293, 181)
        Me.SNMPIDEB.Name = "SNMPIDEB"
        Me.SNMPIDEB.Properties.Mask.EditMask = "\d+"
        Me.SNMPIDEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx
        Me.SNMPIDEB.Size = New System.Drawing.Size(238, 20)
        Me.SNMPIDEB.TabIndex = 97
        '
        'SNMPIDLBL
        '
        Me.SNMPIDLBL.Location = New System.Drawing.Point(5, 185)
        Me.SNMPIDLBL.Name = "SNMPIDLBL"
        Me.SNMPIDLBL.Size = New System.Drawing.Size(20, 13)
        Me.SNMPIDLBL.TabIndex = 96
        Me.SNMPIDLBL.Text = "Port"
        '
        'SNMPContactEB
        '
        Me.SNMPContactEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPContactEB.Location = New System.Drawing.Point(293, 129)
        Me.SNMPContactEB.Name = "SNMPContactEB"
        Me.SNMPContactEB.Size = New System.Drawing.Size(238, 20)
        Me.SNMPContactEB.TabIndex = 95
        '
        'SNMPContactLBL
        '
        Me.SNMPContactLBL.Location = New System.Drawing.Point(5, 133)
        Me.SNMPContactLBL.Name = "SNMPContactLBL"
        Me.SNMPContactLBL.Size = New System.Drawing.Size(38, 13)
        Me.SNMPContactLBL.TabIndex = 94
        Me.SNMPContactLBL.Text = "Contact"
        '
        'SNMPLocationEB
        '
        Me.SNMPLocationEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPLocationEB.Location = New System.Drawing.Point(293, 103)
        Me.SNMPLocationEB.Name = "SNMPLocationEB"
        Me.SNMPLocationEB.Size = New System.Drawing.Size(238, 20)
        Me.SNMPLocationEB.TabIndex = 93
        '
        'SNMPLocationLBL
        '
        Me.SNMPLocationLBL.Location = New System.Drawing.Point(5, 107)
        Me.SNMPLocationLBL.Name = "SNMPLocationLBL"
        Me.SNMPLocationLBL.Size = New System.Drawing.Size(40, 13)
        Me.SNMPLocationLBL.TabIndex = 92
        Me.SNMPLocationLBL.Text = "Location"
        '
        'SNMPVersionCB
        '
        Me.SNMPVersionCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPVersionCB.Location = New System.Drawing.Point(293, 155)
        Me.SNMPVersionCB.Name = "SNMPVersionCB"
        Me.SNMPVersionCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SNMPVersionCB.Properties.Sorted = True
        Me.SNMPVersionCB.Size = New System.Drawing.Size(238, 20)
        Me.SNMPVersionCB.TabIndex = 90
        '
        'SNMPVersionLBL
        '
        Me.SNMPVersionLBL.Location = New System.Drawing.Point(5, 159)
        Me.SNMPVersionLBL.Name = "SNMPVersionLBL"
        Me.SNMPVersionLBL.Size = New System.Drawing.Size(35, 13)
        Me.SNMPVersionLBL.TabIndex = 91
        Me.SNMPVersionLBL.Text = "Version"
        '
        'SNMPCommunityEB
        '
        Me.SNMPCommunityEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPCommunityEB.Location = New System.Drawing.Point(293, 77)
        Me.SNMPCommunityEB.Name = "SNMPCommunityEB"
        Me.SNMPCommunityEB.Size = New System.Drawing.Size(238, 20)
        Me.SNMPCommunityEB.TabIndex = 7
        '
        'SNMPCommunityLBL
        '
        Me.SNMPCommunityLBL.Location = New System.Drawing.Point(5, 81)
        Me.SNMPCommunityLBL.Name = "SNMPCommunityLBL"
        Me.SNMPCommunityLBL.Size = New System.Drawing.Size(53, 13)
        Me.SNMPCommunityLBL.TabIndex = 6
        Me.SNMPCommunityLBL.Text = "Community"
        '
        'SNMPPortEB
        '
        Me.SNMPPortEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPPortEB.Location = New System.Drawing.Point(293, 51)
        Me.SNMPPortEB.Name = "SNMPPortEB"
        Me.SNMPPortEB.Size = New System.Drawing.Size(238, 20)
        Me.SNMPPortEB.TabIndex = 3
        '
        'SNMPPortLBL
        '
        Me.SNMPPortLBL.Location = New System.Drawing.Point(5, 55)
        Me.SNMPPortLBL.Name = "SNMPPortLBL"
        Me.SNMPPortLBL.Size = New System.Drawing.Size(20, 13)
        Me.SNMPPortLBL.TabIndex = 2
        Me.SNMPPortLBL.Text = "Port"
        '
        'SNMPServerEB
        '
        Me.SNMPServerEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPServerEB.Location = New System.Drawing.Point(293, 23)
        Me.SNMPServerEB.Name = "SNMPServerEB"
        Me.SNMPServerEB.Size = New System.Drawing.Size(238, 20)
        Me.SNMPServerEB.TabIndex = 1
        '
        'SNMPServerLBL
        '
        Me.SNMPServerLBL.Location = New System.Drawing.Point(5, 27)
        Me.SNMPServerLBL.Name = "SNMPServerLBL"
        Me.SNMPServerLBL.Size = New System.Drawing.Size(32, 13)
        Me.SNMPServerLBL.TabIndex = 0
        Me.SNMPServerLBL.Text = "Server"
        '
        'SpecialActivitiesTabPage
        '
        Me.SpecialActivitiesTabPage.Controls.Add(Me.SpecialActivitiesGrid)
        Me.SpecialActivitiesTabPage.Name = "SpecialActivitiesTabPage"
        Me.SpecialActivitiesTabPage.Size = New System.Drawing.Size(560, 342)
        Me.SpecialActivitiesTabPage.Text = "SpecialActivities"
        '
        'SpecialActivitiesGrid
        '
        Me.SpecialActivitiesGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SpecialActivitiesGrid.Location = New System.Drawing.Point(0, 0)
        Me.SpecialActivitiesGrid.MainView = Me.SpecialActivitiesView
        Me.SpecialActivitiesGrid.Name = "SpecialActivitiesGrid"
        Me.SpecialActivitiesGrid.Size = New System.Drawing.Size(560, 342)
        Me.SpecialActivitiesGrid.TabIndex = 0
        Me.SpecialActivitiesGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.SpecialActivitiesView})
        '
        'SpecialActivitiesView
        '
        Me.SpecialActivitiesView.GridControl = Me.SpecialActivitiesGrid
        Me.SpecialActivitiesView.Name = "SpecialActivitiesView"
        Me.SpecialActivitiesView.OptionsView.ShowGroupPanel = False
        Me.SpecialActivitiesView.OptionsView.ShowIndicator = False
        '
        'WebChat
        '
        Me.WebChat.Controls.Add(Me.WebChatDefaultGroup)
        Me.WebChat.Controls.Add(Me.WebChatAnswereTemplates)
        Me.WebChat.Name = "WebChat"
        Me.WebChat.Size = New System.Drawing.Size(560, 342)
        Me.WebChat.Text = "WebChatDefaults"
        '
        'WebChatDefaultGroup
        '
        Me.WebChatDefaultGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebChatDefaultGroup.Controls.Add(Me.WebChatDefaultLanguageCombo)
        Me.WebChatDefaultGroup.Controls.Add(Me.WebChatMaxTemplateSizeEB)
        Me.WebChatDefaultGroup.Controls.Add(Me.WebChatDefaultSkillCombo)
        Me.WebChatDefaultGroup.Controls.Add(Me.WebChatMaxTemplateSizeLabel)
        Me.WebChatDefaultGroup.Controls.Add(Me.WebChatDefaultLanguageLabel)
        Me.WebChatDefaultGroup.Controls.Add(Me.WebChatDefaultSkillLabel)
        Me.WebChatDefaultGroup.Location = New System.Drawing.Point(3, 3)
        Me.WebChatDefaultGroup.Name = "WebChatDefaultGroup"
        Me.WebChatDefaultGroup.Size = New System.Drawing.Size(549, 95)
        Me.WebChatDefaultGroup.TabIndex = 86
        Me.WebChatDefaultGroup.Text = "GroupControl1"
        '
        'WebChatDefaultLanguageCombo
        '
        Me.WebChatDefaultLanguageCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebChatDefaultLanguageCombo.Location = New System.Drawing.Point(208, 24)
        Me.WebChatDefaultLanguageCombo.Name = "WebChatDefaultLanguageCombo"
        Me.WebChatDefaultLanguageCombo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WebChatDefaultLanguageCombo.Size = New System.Drawing.Size(336, 20)
        Me.WebChatDefaultLanguageCombo.TabIndex = 80
        '
        'WebChatMaxTemplateSizeEB
        '
        Me.WebChatMaxTemplateSizeEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebChatMaxTemplateSizeEB.EditValue = "100000"
        Me.WebChatMaxTemplateSizeEB.Location = New System.Drawing.Point(208, 68)
        Me.WebChatMaxTemplateSizeEB.Name = "WebChatMaxTemplateSizeEB"
        Me.WebChatMaxTemplateSizeEB.Properties.Mask.BeepOnError = True
        Me.WebChatMaxTemplateSizeEB.Properties.Mask.EditMask = "d"
        Me.WebChatMaxTemplateSizeEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.WebChatMaxTemplateSizeEB.Size = New System.Drawing.Size(336, 20)
        Me.WebChatMaxTemplateSizeEB.TabIndex = 85
        '
        'WebChatDefaultSkillCombo
        '
        Me.WebChatDefaultSkillCombo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebChatDefaultSkillCombo.Location = New System.Drawing.Point(208, 46)
        Me.WebChatDefaultSkillCombo.Name = "WebChatDefaultSkillCombo"
        Me.WebChatDefaultSkillCombo.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WebChatDefaultSkillCombo.Size = New System.Drawing.Size(336, 20)
        Me.WebChatDefaultSkillCombo.TabIndex = 81
        '
        'WebChatMaxTemplateSizeLabel
        '
        Me.WebChatMaxTemplateSizeLabel.Location = New System.Drawing.Point(8, 71)
        Me.WebChatMaxTemplateSizeLabel.Name = "WebChatMaxTemplateSizeLabel"
        Me.WebChatMaxTemplateSizeLabel.Size = New System.Drawing.Size(45, 13)
        Me.WebChatMaxTemplateSizeLabel.TabIndex = 84
        Me.WebChatMaxTemplateSizeLabel.Text = "File Store"
        '
        'WebChatDefaultLanguageLabel
        '
        Me.WebChatDefaultLanguageLabel.Location = New System.Drawing.Point(8, 27)
        Me.WebChatDefaultLanguageLabel.Name = "WebChatDefaultLanguageLabel"
        Me.WebChatDefaultLanguageLabel.Size = New System.Drawing.Size(47, 13)
        Me.WebChatDefaultLanguageLabel.TabIndex = 82
        Me.WebChatDefaultLanguageLabel.Text = "Language"
        '
        'WebChatDefaultSkillLabel
        '
        Me.WebChatDefaultSkillLabel.Location = New System.Drawing.Point(8, 49)
        Me.WebChatDefaultSkillLabel.Name = "WebChatDefaultSkillLabel"
        Me.WebChatDefaultSkillLabel.Size = New System.Drawing.Size(17, 13)
        Me.WebChatDefaultSkillLabel.TabIndex = 83
        Me.WebChatDefaultSkillLabel.Text = "Skill"
        '
        'WebChatAnswereTemplates
        '
        Me.WebChatAnswereTemplates.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebChatAnswereTemplates.Controls.Add(Me.WebChatAutoAnswereBoilerPlateMappingControl)
        Me.WebChatAnswereTemplates.Location = New System.Drawing.Point(3, 104)
        Me.WebChatAnswereTemplates.Name = "WebChatAnswereTemplates"
        Me.WebChatAnswereTemplates.Size = New System.Drawing.Size(549, 116)
        Me.WebChatAnswereTemplates.TabIndex = 79
        Me.WebChatAnswereTemplates.Text = "!DistributionFeatures"
        '
        'WebChatAutoAnswereBoilerPlateMappingControl
        '
        Me.WebChatAutoAnswereBoilerPlateMappingControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebChatAutoAnswereBoilerPlateMappingControl.Location = New System.Drawing.Point(2, 23)
        Me.WebChatAutoAnswereBoilerPlateMappingControl.Margin = New System.Windows.Forms.Padding(6)
        Me.WebChatAutoAnswereBoilerPlateMappingControl.Name = "WebChatAutoAnswereBoilerPlateMappingControl"
        Me.WebChatAutoAnswereBoilerPlateMappingControl.Size = New System.Drawing.Size(545, 91)
        Me.WebChatAutoAnswereBoilerPlateMappingControl.TabIndex = 0
        '
        'FaxFilterTAB
        '
        Me.FaxFilterTAB.Name = "FaxFilterTAB"
        Me.FaxFilterTAB.Size = New System.Drawing.Size(563, 394)
        Me.FaxFilterTAB.Text = "ACDFilters"
        '
        'ServerDataForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(566, 455)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.AddLicenceBTN)
        Me.Controls.Add(Me.ConfigTabs)
        Me.IconOptions.ShowIcon = False
        Me.Name = "ServerDataForm"
        Me.Text = "ServerData"
        CType(Me.ServerGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ServerGB.ResumeLayout(False)
        Me.ServerGB.PerformLayout()
        CType(Me.ColorSchemeCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseAgentReleaseAtPauseToLong.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseForceAgentLogoutAtNoActivityCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseAgentPauseAtNoPickCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseAgentLogoutAtNoPickCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PowerDialerUseWindowsAccount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogonInfoGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.LogonInfoGB.ResumeLayout(False)
        CType(Me.PowerDialerUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PowerDialerPasswordValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ScriptTAB.ResumeLayout(False)
        CType(Me.DefaultScriptEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PowerDialerTAB.ResumeLayout(False)
        CType(Me.DialerRateGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DialerRateGroup.ResumeLayout(False)
        CType(Me.CAPSEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PowerDialerGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PowerDialerGB.ResumeLayout(False)
        Me.PowerDialerGB.PerformLayout()
        CType(Me.AgentInactivityGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AgentInactivityGB.ResumeLayout(False)
        Me.AgentInactivityGB.PerformLayout()
        CType(Me.LogonToActivityComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseBestCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogonToWrapupCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BreakReaktivateCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentPauseNoPickThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentReleaseAtPauseToLongValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxManulaWrapupTimeEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConfigTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConfigTabs.ResumeLayout(False)
        Me.ConfigTAB.ResumeLayout(False)
        CType(Me.GeneralSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GeneralSettings.ResumeLayout(False)
        CType(Me.AdminErrorUpdateTimerInfoTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdminErrorUpdateTimerWarningTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AdminErrorUpdateTimerErrorTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RejectOutboundCallOnPreviewTimeoutCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GeneralDefaultGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GeneralDefaultGB.ResumeLayout(False)
        Me.GeneralDefaultGB.PerformLayout()
        CType(Me.RecordingFileTemplateTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RecordingFileLocationTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportExportFileTemplateTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportLocationTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EMailPreviewSizeTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxMailSizeEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TicketTAGTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxPrivateQueueTimeEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StandbyTAB.ResumeLayout(False)
        CType(Me.SyncGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SyncGroupBox.ResumeLayout(False)
        Me.SyncGroupBox.PerformLayout()
        CType(Me.SyncStatisticsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SyncConfigCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DispatcherGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DispatcherGroupBox.ResumeLayout(False)
        CType(Me.StandbyExternalAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterExternalAddress.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StandbyEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MasterEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DataTAB.ResumeLayout(False)
        CType(Me.InternalHistogramGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InternalHistogramGB.ResumeLayout(False)
        CType(Me.HistogramCumulationPointsValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HistogramLengthValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.HistogramWidthValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PBXClusterTAB.ResumeLayout(False)
        CType(Me.PBXClusterServerGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClusterView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailConfigTAB.ResumeLayout(False)
        CType(Me.EMailConfigTABs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailConfigTABs.ResumeLayout(False)
        Me.EMailServersTAB.ResumeLayout(False)
        Me.MailSkillFilterTAB.ResumeLayout(False)
        Me.MailLanguageFilterTAB.ResumeLayout(False)
        Me.EMailTemplatesTAB.ResumeLayout(False)
        Me.EMailDefaultsTAB.ResumeLayout(False)
        Me.EMailDefaultsTAB.PerformLayout()
        CType(Me.EMailMaxTemplateSizeEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EMailDefaultSkillCombo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EMailDefaultLanguageCombo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailAttachedDataTAB.ResumeLayout(False)
        Me.EMailHeaderDataTAB.ResumeLayout(False)
        Me.FaxConfigTAB.ResumeLayout(False)
        CType(Me.FaxConfigTABs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FaxConfigTABs.ResumeLayout(False)
        Me.FaxServersTAB.ResumeLayout(False)
        Me.FaxSkillFilterTAB.ResumeLayout(False)
        Me.FaxLanguageFilterTAB.ResumeLayout(False)
        Me.FaxTemplatesTAB.ResumeLayout(False)
        Me.FaxDefaultsTAB.ResumeLayout(False)
        Me.FaxDefaultsTAB.PerformLayout()
        CType(Me.FaxMaxTemplateSizeEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FaxDefaultSkillCombo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FaxDefaultLanguageCombo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FAXAttachedDataTAB.ResumeLayout(False)
        Me.FaxHeaderDataTAB.ResumeLayout(False)
        Me.DBMaintenanceTAB.ResumeLayout(False)
        Me.TracingSettingsTAB.ResumeLayout(False)
        Me.AlarmSettingsTAB.ResumeLayout(False)
        CType(Me.AnswerTemplateGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AnswerTemplateGroup.ResumeLayout(False)
        Me.AnswerTemplateGroup.PerformLayout()
        CType(Me.AlarmEMailSubjectEditControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPServerGRP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SNMPServerGRP.ResumeLayout(False)
        Me.SNMPServerGRP.PerformLayout()
        CType(Me.SNMPIDEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPContactEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPLocationEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPVersionCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPCommunityEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPPortEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPServerEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SpecialActivitiesTabPage.ResumeLayout(False)
        CType(Me.SpecialActivitiesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SpecialActivitiesView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebChat.ResumeLayout(False)
        CType(Me.WebChatDefaultGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebChatDefaultGroup.ResumeLayout(False)
        Me.WebChatDefaultGroup.PerformLayout()
        CType(Me.WebChatDefaultLanguageCombo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WebChatMaxTemplateSizeEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WebChatDefaultSkillCombo.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WebChatAnswereTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebChatAnswereTemplates.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
