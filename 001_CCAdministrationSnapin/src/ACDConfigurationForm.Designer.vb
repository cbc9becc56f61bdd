Partial Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ACDConfigurationForm))
        Me.ConfigurationTabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.BaseConfigTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.OptionsGroup = New DevExpress.XtraEditors.GroupControl()
        Me.KeepConversationsAliveCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.RoutingGroupLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.RoutingGroupComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.ClassificationBarManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.ClassificationBarDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.ClassificationBarDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.ClassificationBarDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.ClassificationBarDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.DeleteClassificationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ClassificationListBoxControl = New DevExpress.XtraEditors.ListBoxControl()
        Me.ClassificationPopupMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.SupportsWebCallBackCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Chat_SupportedCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SupportsDialInCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SupportsCallBackCB = New DevExpress.XtraEditors.CheckEdit()
        Me.BasicsGB = New DevExpress.XtraEditors.GroupControl()
        Me.WaitTimeThresholdValue = New myCCControls.TimeSpanEdit()
        Me.MaxWaitTimeValue = New myCCControls.TimeSpanEdit()
        Me.ForceFeedCB = New DevExpress.XtraEditors.CheckEdit()
        Me.MaxCallsWaitingValue = New DevExpress.XtraEditors.TextEdit()
        Me.MaxCallsWaitingIsPercentageCB = New DevExpress.XtraEditors.CheckEdit()
        Me.WaitTimeThresholdLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MaxWaitTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.QuickPickAllowedCB = New DevExpress.XtraEditors.CheckEdit()
        Me.MaxCallsWaitingLabel = New DevExpress.XtraEditors.LabelControl()
        Me.PhoneCallTab = New DevExpress.XtraTab.XtraTabPage()
        Me.PhoneCallGroup = New DevExpress.XtraEditors.GroupControl()
        Me.PostCallTransferLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Call_ReprioTimeValue = New myCCControls.TimeSpanEdit()
        Me.Call_Priority = New DevExpress.XtraEditors.LabelControl()
        Me.VIPCallReplaceTimeValue = New myCCControls.TimeSpanEdit()
        Me.Call_PriorityValue = New DevExpress.XtraEditors.TextEdit()
        Me.Call_ReprioTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CallBackNumberToPresentLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Call_VIPReplaceTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NumberToPresentEB = New DevExpress.XtraEditors.TextEdit()
        Me.PostCallTransferValue = New DevExpress.XtraEditors.TextEdit()
        Me.CallBackNumberPrefixLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NumberPrefixEB = New DevExpress.XtraEditors.TextEdit()
        Me.Call_AfterworkE = New DevExpress.XtraEditors.GroupControl()
        Me.Call_WrapupTimeValue = New myCCControls.TimeSpanEdit()
        Me.Call_WrapupRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.Call_WrapupTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Call_KnownAgentE = New DevExpress.XtraEditors.GroupControl()
        Me.Call_AgentSearchTimeValue = New myCCControls.TimeSpanEdit()
        Me.Call_AgentSearchTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Call_KnownAgentAlternateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Call_KnownAgentAlternateValue = New DevExpress.XtraEditors.TextEdit()
        Me.Call_UseKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Call_UsePinKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Call_SpecialE = New DevExpress.XtraEditors.GroupControl()
        Me.Call_WarnHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Call_SignalingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Call_MaxHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Call_SignalingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Call_MaxHandlingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Call_WarnHandlingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.CallRecordingTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.StoreRecordingInFileCB = New DevExpress.XtraEditors.CheckEdit()
        Me.TestView = New DevExpress.XtraEditors.LabelControl()
        Me.ManualRecordingCB = New DevExpress.XtraEditors.CheckEdit()
        Me.CallRecordingCB = New DevExpress.XtraEditors.CheckEdit()
        Me.VirtualQueue_TabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.VirtualQueueTABS = New DevExpress.XtraTab.XtraTabControl()
        Me.CallBackTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.PreviewTimeSpanEdit = New myCCControls.TimeSpanEdit()
        Me.CallBackAttemptIdleTimeEB = New myCCControls.TimeSpanEdit()
        Me.CallBackRingTimeEB = New myCCControls.TimeSpanEdit()
        Me.PreviewTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.CallBackAttemptIdleTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CallBackRingTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CallBackAttemptsLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CallBackAttemptsEB = New DevExpress.XtraEditors.TextEdit()
        Me.DialInTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DialInTimespanEB = New myCCControls.TimeSpanEdit()
        Me.DialInTimespanLBL = New DevExpress.XtraEditors.LabelControl()
        Me.WebCallBackTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.WebCallBackPreviewTimeEdit = New myCCControls.TimeSpanEdit()
        Me.WebCallBackRingTimeEdit = New myCCControls.TimeSpanEdit()
        Me.WebCallBackAttemptIdleTimeEdit = New myCCControls.TimeSpanEdit()
        Me.WebCallBackPreviewTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebCallBackAttemptIdleTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebCallBackRingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebCallBackAttemptsLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebCallBackAttemptsEdit = New DevExpress.XtraEditors.TextEdit()
        Me.EMailSettingsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.MailConfigTABs = New DevExpress.XtraTab.XtraTabControl()
        Me.EMailMailServersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMail_MailServerSettings = New myCCControls.MailSettingsControl()
        Me.EMailSkillFiltersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMail_SkillFilter = New myCCControls.BannedNumbersControl()
        Me.EMailLanguageFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMail_LanguageFilter = New myCCControls.LanguageFilterControl()
        Me.EMailMailTemplatesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailAutoAnswerBoilerPlateConfigurator = New myCCControls.AutoAnswerBoilerPlateConfigurator()
        Me.EMail_GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMail_KnownAgentE = New DevExpress.XtraEditors.GroupControl()
        Me.EMail_AgentSearchTimeValue = New myCCControls.TimeSpanEdit()
        Me.EMail_AgentSearchTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.EMAil_KnownAgentAlternateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.EMail_KnownAgentAlternateValue = New DevExpress.XtraEditors.TextEdit()
        Me.EMail_UseKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.EMail_UsePinKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.EMail_SpecialE = New DevExpress.XtraEditors.GroupControl()
        Me.EMail_WarnHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.EMail_SignalingTimeValue = New myCCControls.TimeSpanEdit()
        Me.EMail_MaxHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.EMail_SignalingTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMail_MaxHandlingTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMail_WarnHandlingTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMail_PriorityGB = New DevExpress.XtraEditors.GroupControl()
        Me.EMail_VIPReplaceTimeValue = New myCCControls.TimeSpanEdit()
        Me.EMail_ReprioTimeValue = New myCCControls.TimeSpanEdit()
        Me.EMail_PrioLevel = New DevExpress.XtraEditors.TextEdit()
        Me.EMail_VIPReplaceTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMail_PriorityLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMail_ReprioTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Email_WrapupGRP = New DevExpress.XtraEditors.GroupControl()
        Me.EMail_WrapupTimeValue = New myCCControls.TimeSpanEdit()
        Me.EMail_WrapupRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.EMail_WrapupTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.EMailAttachedDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMail_AttachedDataFilter = New myCCControls.AttachedDataFilterControl()
        Me.EMailHeaderDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMail_AttachedHeaderData = New myCCControls.AttachedHeaderDataControl()
        Me.FaxConfigTABs = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxSettingsTAB = New DevExpress.XtraTab.XtraTabControl()
        Me.FaxMailServersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Fax_MailServerSettings = New myCCControls.MailSettingsControl()
        Me.FaxSkillFiltersTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Fax_SkillFilter = New myCCControls.BannedNumbersControl()
        Me.FaxLanguageFilterTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Fax_LanguageFilter = New myCCControls.LanguageFilterControl()
        Me.FaxTemplatesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.FaxAutoAnswerBoilerPlateConfigurator = New myCCControls.AutoAnswerBoilerPlateConfigurator()
        Me.Fax_GeneralTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Fax_KnownAgentE = New DevExpress.XtraEditors.GroupControl()
        Me.Fax_AgentSearchTimeValue = New myCCControls.TimeSpanEdit()
        Me.Fax_AgentSearchTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_KnownAgentAlternateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_KnownAgentAlternateValue = New DevExpress.XtraEditors.TextEdit()
        Me.Fax_UseKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Fax_UsePinKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Fax_SpecialE = New DevExpress.XtraEditors.GroupControl()
        Me.Fax_SignalingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Fax_WarnHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Fax_MaxHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Fax_SignalingTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_MaxHandlingTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_WarnHandlingTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_PriorityGB = New DevExpress.XtraEditors.GroupControl()
        Me.Fax_VIPReplaceTimeValue = New myCCControls.TimeSpanEdit()
        Me.Fax_ReprioTimeValue = New myCCControls.TimeSpanEdit()
        Me.Fax_PrioLevel = New DevExpress.XtraEditors.TextEdit()
        Me.Fax_VIPReplaceTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_PriorityLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_ReprioTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Fax_WrapupGRP = New DevExpress.XtraEditors.GroupControl()
        Me.FAXWrapupTimeValue = New myCCControls.TimeSpanEdit()
        Me.Fax_WrapupRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.Fax_WrapupTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.FaxAttachedDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Fax_AttachedDataFilter = New myCCControls.AttachedDataFilterControl()
        Me.FaxHeaderDataTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.Fax_AttachedHeaderData = New myCCControls.AttachedHeaderDataControl()
        Me.Chat_TabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.Chat_TabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.WebChatConfigurationTab = New DevExpress.XtraTab.XtraTabPage()
        Me.Chat_KnownAgentGroup = New DevExpress.XtraEditors.GroupControl()
        Me.Chat_AgentSearchTimeValue = New myCCControls.TimeSpanEdit()
        Me.Chat_AgentSearchTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Chat_KnownAgentAlternateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Chat_KnownAgentAlternateValue = New DevExpress.XtraEditors.TextEdit()
        Me.Chat_UseKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Chat_UsePinKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Chat_PriorityGroup = New DevExpress.XtraEditors.GroupControl()
        Me.Chat_VIPReplaceTimeValue = New myCCControls.TimeSpanEdit()
        Me.Chat_ReprioTimeValue = New myCCControls.TimeSpanEdit()
        Me.Chat_PriorityValue = New DevExpress.XtraEditors.TextEdit()
        Me.Chat_VIPReplaceTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Chat_PriorityLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Chat_ReprioTimeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Chat_WrapupGroup = New DevExpress.XtraEditors.GroupControl()
        Me.Chat_WrapupTimeValue = New myCCControls.TimeSpanEdit()
        Me.Chat_WrapupRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.Chat_WrapupTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebChatDistributionFeatures = New DevExpress.XtraEditors.GroupControl()
        Me.Chat_WarnHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Chat_SignallingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Chat_MaxHandlingTimeValue = New myCCControls.TimeSpanEdit()
        Me.Chat_SignallingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Chat_MaxHandlingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.Chat_WarnHandlingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WebChatTemplatesTab = New DevExpress.XtraTab.XtraTabPage()
        Me.WebChatAnswereTemplates = New DevExpress.XtraEditors.GroupControl()
        Me.WebChatAutoAnswerBoilerPlateConfigurator = New myCCControls.AutoAnswerBoilerPlateConfigurator()
        Me.DistributionTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EscalationGB = New DevExpress.XtraEditors.GroupControl()
        Me.EscalationDelayValue = New myCCControls.TimeSpanEdit()
        Me.EscalationLongestWaitingCall = New myCCControls.TimeSpanEdit()
        Me.EscalationDelayNumberLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EscalationLongestWaitingCallLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EscalationDelayPercentLabel = New DevExpress.XtraEditors.LabelControl()
        Me.EscalationDelayLabel = New DevExpress.XtraEditors.LabelControl()
        Me.EscalationDelayNumberWaitingCalls = New DevExpress.XtraEditors.TextEdit()
        Me.EscalateBySkillCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.EscalateByLanguageCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.EscalationDelayPercentValue = New DevExpress.XtraEditors.TextEdit()
        Me.MinSkillQualificationLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MinLanguageQualificationLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MinSkillQualificationComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MinLanguageQualificationComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.EscalateSeperatlyCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.EscalateLanguageFirstCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.StrategyTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DistributionStrategyCTRL = New myCCControls.DistributionStrategyBaseControl()
        Me.BusinessHoursTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.OpenHourCalendar = New myCCControls.CalendarControl()
        Me.ConstraintsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.ConstraintCalendar = New myCCControls.CalendarControl_ACDConstraints()
        Me.ClassificationTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.ClassificationOnManualConversations = New DevExpress.XtraEditors.CheckEdit()
        Me.UseEmailClassificationCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.UseFaxClassificationCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.AnyClassificationPermittedCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ClassificationMandatoryCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.UseWebChatClassificationCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ClassificationForceTimeSpanEdit = New myCCControls.TimeSpanEdit()
        Me.ClassificationForceTimeLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ClassificationValueTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.AddClassificationSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.UseCallClassificationCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.HolidayTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DragDrop_HolidayList = New myCCControls.DragDrop_HolidayListControl()
        Me.AgentsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.AllAgentsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AgentsListBox = New DevExpress.XtraEditors.ListBoxControl()
        Me.BannedNumber = New DevExpress.XtraTab.XtraTabPage()
        Me.BannedContacts = New myCCControls.BannedNumbersControl()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.ConfigurationTabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConfigurationTabControl.SuspendLayout()
        Me.BaseConfigTAB.SuspendLayout()
        CType(Me.OptionsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.OptionsGroup.SuspendLayout()
        CType(Me.KeepConversationsAliveCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RoutingGroupComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationBarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationListBoxControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupportsWebCallBackCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_SupportedCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupportsDialInCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SupportsCallBackCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BasicsGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BasicsGB.SuspendLayout()
        CType(Me.WaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxWaitTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ForceFeedCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxCallsWaitingValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxCallsWaitingIsPercentageCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QuickPickAllowedCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PhoneCallTab.SuspendLayout()
        CType(Me.PhoneCallGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PhoneCallGroup.SuspendLayout()
        CType(Me.Call_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.VIPCallReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_PriorityValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberToPresentEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PostCallTransferValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberPrefixEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_AfterworkE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Call_AfterworkE.SuspendLayout()
        CType(Me.Call_WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_KnownAgentE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Call_KnownAgentE.SuspendLayout()
        CType(Me.Call_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_SpecialE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Call_SpecialE.SuspendLayout()
        CType(Me.Call_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_SignalingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Call_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CallRecordingTAB.SuspendLayout()
        CType(Me.StoreRecordingInFileCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ManualRecordingCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CallRecordingCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.VirtualQueue_TabPage.SuspendLayout()
        CType(Me.VirtualQueueTABS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.VirtualQueueTABS.SuspendLayout()
        Me.CallBackTAB.SuspendLayout()
        CType(Me.PreviewTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CallBackAttemptIdleTimeEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CallBackRingTimeEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CallBackAttemptsEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DialInTAB.SuspendLayout()
        CType(Me.DialInTimespanEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebCallBackTabPage.SuspendLayout()
        CType(Me.WebCallBackPreviewTimeEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WebCallBackRingTimeEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WebCallBackAttemptIdleTimeEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WebCallBackAttemptsEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailSettingsTAB.SuspendLayout()
        CType(Me.MailConfigTABs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MailConfigTABs.SuspendLayout()
        Me.EMailMailServersTAB.SuspendLayout()
        Me.EMailSkillFiltersTAB.SuspendLayout()
        Me.EMailLanguageFilterTAB.SuspendLayout()
        Me.EMailMailTemplatesTAB.SuspendLayout()
        Me.EMail_GeneralTAB.SuspendLayout()
        CType(Me.EMail_KnownAgentE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMail_KnownAgentE.SuspendLayout()
        CType(Me.EMail_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_SpecialE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMail_SpecialE.SuspendLayout()
        CType(Me.EMail_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_SignalingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_PriorityGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMail_PriorityGB.SuspendLayout()
        CType(Me.EMail_VIPReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_PrioLevel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Email_WrapupGRP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Email_WrapupGRP.SuspendLayout()
        CType(Me.EMail_WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMail_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailAttachedDataTAB.SuspendLayout()
        Me.EMailHeaderDataTAB.SuspendLayout()
        Me.FaxConfigTABs.SuspendLayout()
        CType(Me.FaxSettingsTAB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FaxSettingsTAB.SuspendLayout()
        Me.FaxMailServersTAB.SuspendLayout()
        Me.FaxSkillFiltersTAB.SuspendLayout()
        Me.FaxLanguageFilterTAB.SuspendLayout()
        Me.FaxTemplatesTAB.SuspendLayout()
        Me.Fax_GeneralTAB.SuspendLayout()
        CType(Me.Fax_KnownAgentE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fax_KnownAgentE.SuspendLayout()
        CType(Me.Fax_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_SpecialE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fax_SpecialE.SuspendLayout()
        CType(Me.Fax_SignalingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_PriorityGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fax_PriorityGB.SuspendLayout()
        CType(Me.Fax_VIPReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_PrioLevel.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_WrapupGRP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fax_WrapupGRP.SuspendLayout()
        CType(Me.FAXWrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Fax_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FaxAttachedDataTAB.SuspendLayout()
        Me.FaxHeaderDataTAB.SuspendLayout()
        Me.Chat_TabPage.SuspendLayout()
        CType(Me.Chat_TabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Chat_TabControl.SuspendLayout()
        Me.WebChatConfigurationTab.SuspendLayout()
        CType(Me.Chat_KnownAgentGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Chat_KnownAgentGroup.SuspendLayout()
        CType(Me.Chat_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_PriorityGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Chat_PriorityGroup.SuspendLayout()
        CType(Me.Chat_VIPReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_PriorityValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_WrapupGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Chat_WrapupGroup.SuspendLayout()
        CType(Me.Chat_WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WebChatDistributionFeatures, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebChatDistributionFeatures.SuspendLayout()
        CType(Me.Chat_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_SignallingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Chat_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebChatTemplatesTab.SuspendLayout()
        CType(Me.WebChatAnswereTemplates, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.WebChatAnswereTemplates.SuspendLayout()
        Me.DistributionTAB.SuspendLayout()
        CType(Me.EscalationGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EscalationGB.SuspendLayout()
        CType(Me.EscalationDelayValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalationLongestWaitingCall.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalationDelayNumberWaitingCalls.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalateBySkillCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalateByLanguageCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalationDelayPercentValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinSkillQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinLanguageQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalateSeperatlyCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalateLanguageFirstCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StrategyTAB.SuspendLayout()
        Me.BusinessHoursTAB.SuspendLayout()
        Me.ConstraintsTAB.SuspendLayout()
        Me.ClassificationTabPage.SuspendLayout()
        CType(Me.ClassificationOnManualConversations.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseEmailClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseFaxClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnyClassificationPermittedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationMandatoryCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseWebChatClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationForceTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationValueTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseCallClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HolidayTAB.SuspendLayout()
        Me.AgentsTAB.SuspendLayout()
        CType(Me.AllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentsListBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BannedNumber.SuspendLayout()
        Me.SuspendLayout()
        '
        'ConfigurationTabControl
        '
        Me.ConfigurationTabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ConfigurationTabControl.Location = New System.Drawing.Point(0, 0)
        Me.ConfigurationTabControl.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.ConfigurationTabControl.Name = "ConfigurationTabControl"
        Me.ConfigurationTabControl.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.ConfigurationTabControl.SelectedTabPage = Me.BaseConfigTAB
        Me.ConfigurationTabControl.Size = New System.Drawing.Size(594, 364)
        Me.ConfigurationTabControl.TabIndex = 27
        Me.ConfigurationTabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.BaseConfigTAB, Me.PhoneCallTab, Me.CallRecordingTAB, Me.VirtualQueue_TabPage, Me.EMailSettingsTAB, Me.FaxConfigTABs, Me.Chat_TabPage, Me.DistributionTAB, Me.StrategyTAB, Me.BusinessHoursTAB, Me.ConstraintsTAB, Me.ClassificationTabPage, Me.HolidayTAB, Me.AgentsTAB, Me.BannedNumber})
        '
        'BaseConfigTAB
        '
        Me.BaseConfigTAB.AutoScroll = True
        Me.BaseConfigTAB.Controls.Add(Me.OptionsGroup)
        Me.BaseConfigTAB.Controls.Add(Me.BasicsGB)
        Me.BaseConfigTAB.Name = "BaseConfigTAB"
        Me.BaseConfigTAB.Size = New System.Drawing.Size(592, 293)
        Me.BaseConfigTAB.Text = "!Base Configuartion"
        '
        'OptionsGroup
        '
        Me.OptionsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OptionsGroup.Controls.Add(Me.KeepConversationsAliveCheckEdit)
        Me.OptionsGroup.Controls.Add(Me.RoutingGroupLabelControl)
        Me.OptionsGroup.Controls.Add(Me.RoutingGroupComboBoxEdit)
        Me.OptionsGroup.Controls.Add(Me.SupportsWebCallBackCB)
        Me.OptionsGroup.Controls.Add(Me.Chat_SupportedCB)
        Me.OptionsGroup.Controls.Add(Me.SupportsDialInCB)
        Me.OptionsGroup.Controls.Add(Me.SupportsCallBackCB)
        Me.OptionsGroup.Location = New System.Drawing.Point(3, 116)
        Me.OptionsGroup.Name = "OptionsGroup"
        Me.OptionsGroup.Size = New System.Drawing.Size(595, 153)
        Me.OptionsGroup.TabIndex = 84
        Me.OptionsGroup.Text = "GroupControl1"
        '
        'KeepConversationsAliveCheckEdit
        '
        Me.KeepConversationsAliveCheckEdit.Location = New System.Drawing.Point(17, 74)
        Me.KeepConversationsAliveCheckEdit.Name = "KeepConversationsAliveCheckEdit"
        Me.KeepConversationsAliveCheckEdit.Properties.Caption = "!Keep Conversations Alive"
        Me.KeepConversationsAliveCheckEdit.Size = New System.Drawing.Size(314, 20)
        Me.KeepConversationsAliveCheckEdit.TabIndex = 5
        '
        'RoutingGroupLabelControl
        '
        Me.RoutingGroupLabelControl.Location = New System.Drawing.Point(17, 116)
        Me.RoutingGroupLabelControl.Name = "RoutingGroupLabelControl"
        Me.RoutingGroupLabelControl.Size = New System.Drawing.Size(122, 13)
        Me.RoutingGroupLabelControl.TabIndex = 1
        Me.RoutingGroupLabelControl.Text = "Belongs to Routing Group"
        '
        'RoutingGroupComboBoxEdit
        '
        Me.RoutingGroupComboBoxEdit.Location = New System.Drawing.Point(311, 112)
        Me.RoutingGroupComboBoxEdit.MenuManager = Me.ClassificationBarManager
        Me.RoutingGroupComboBoxEdit.Name = "RoutingGroupComboBoxEdit"
        Me.RoutingGroupComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RoutingGroupComboBoxEdit.Size = New System.Drawing.Size(269, 20)
        Me.RoutingGroupComboBoxEdit.TabIndex = 0
        '
        'ClassificationBarManager
        '
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlTop)
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlBottom)
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlLeft)
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlRight)
        Me.ClassificationBarManager.Form = Me
        Me.ClassificationBarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.DeleteClassificationBarButtonItem})
        Me.ClassificationBarManager.MaxItemId = 2
        '
        'ClassificationBarDockControlTop
        '
        Me.ClassificationBarDockControlTop.CausesValidation = False
        Me.ClassificationBarDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClassificationBarDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.ClassificationBarDockControlTop.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlTop.Size = New System.Drawing.Size(600, 0)
        '
        'ClassificationBarDockControlBottom
        '
        Me.ClassificationBarDockControlBottom.CausesValidation = False
        Me.ClassificationBarDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ClassificationBarDockControlBottom.Location = New System.Drawing.Point(0, 397)
        Me.ClassificationBarDockControlBottom.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlBottom.Size = New System.Drawing.Size(600, 0)
        '
        'ClassificationBarDockControlLeft
        '
        Me.ClassificationBarDockControlLeft.CausesValidation = False
        Me.ClassificationBarDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClassificationBarDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.ClassificationBarDockControlLeft.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlLeft.Size = New System.Drawing.Size(0, 397)
        '
        'ClassificationBarDockControlRight
        '
        Me.ClassificationBarDockControlRight.CausesValidation = False
        Me.ClassificationBarDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.ClassificationBarDockControlRight.Location = New System.Drawing.Point(600, 0)
        Me.ClassificationBarDockControlRight.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlRight.Size = New System.Drawing.Size(0, 397)
        '
        'DeleteClassificationBarButtonItem
        '
        Me.DeleteClassificationBarButtonItem.Caption = "!DeleteClassifier"
        Me.DeleteClassificationBarButtonItem.Id = 1
        Me.DeleteClassificationBarButtonItem.ImageOptions.Image = CType(resources.GetObject("DeleteClassificationBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.DeleteClassificationBarButtonItem.Name = "DeleteClassificationBarButtonItem"
        '
        'ClassificationListBoxControl
        '
        Me.ClassificationListBoxControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ClassificationListBoxControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.ClassificationListBoxControl.Location = New System.Drawing.Point(7, 157)
        Me.ClassificationListBoxControl.Name = "ClassificationListBoxControl"
        Me.ClassificationBarManager.SetPopupContextMenu(Me.ClassificationListBoxControl, Me.ClassificationPopupMenu)
        Me.ClassificationListBoxControl.Size = New System.Drawing.Size(580, 133)
        Me.ClassificationListBoxControl.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.ClassificationListBoxControl.TabIndex = 22
        '
        'ClassificationPopupMenu
        '
        Me.ClassificationPopupMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.DeleteClassificationBarButtonItem, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.ClassificationPopupMenu.Manager = Me.ClassificationBarManager
        Me.ClassificationPopupMenu.Name = "ClassificationPopupMenu"
        '
        'SupportsWebCallBackCB
        '
        Me.SupportsWebCallBackCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SupportsWebCallBackCB.Location = New System.Drawing.Point(310, 49)
        Me.SupportsWebCallBackCB.Name = "SupportsWebCallBackCB"
        Me.SupportsWebCallBackCB.Properties.Caption = "!Web CallBAck"
        Me.SupportsWebCallBackCB.Size = New System.Drawing.Size(269, 20)
        Me.SupportsWebCallBackCB.TabIndex = 3
        '
        'Chat_SupportedCB
        '
        Me.Chat_SupportedCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_SupportedCB.Location = New System.Drawing.Point(310, 24)
        Me.Chat_SupportedCB.Name = "Chat_SupportedCB"
        Me.Chat_SupportedCB.Properties.Caption = "!SupportsWebChat"
        Me.Chat_SupportedCB.Size = New System.Drawing.Size(280, 20)
        Me.Chat_SupportedCB.TabIndex = 4
        '
        'SupportsDialInCB
        '
        Me.SupportsDialInCB.Location = New System.Drawing.Point(17, 24)
        Me.SupportsDialInCB.Name = "SupportsDialInCB"
        Me.SupportsDialInCB.Properties.Caption = "!Allow Dial in"
        Me.SupportsDialInCB.Size = New System.Drawing.Size(314, 20)
        Me.SupportsDialInCB.TabIndex = 1
        '
        'SupportsCallBackCB
        '
        Me.SupportsCallBackCB.Location = New System.Drawing.Point(17, 49)
        Me.SupportsCallBackCB.Name = "SupportsCallBackCB"
        Me.SupportsCallBackCB.Properties.Caption = "!Allow Call back"
        Me.SupportsCallBackCB.Size = New System.Drawing.Size(314, 20)
        Me.SupportsCallBackCB.TabIndex = 0
        '
        'BasicsGB
        '
        Me.BasicsGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BasicsGB.Controls.Add(Me.WaitTimeThresholdValue)
        Me.BasicsGB.Controls.Add(Me.MaxWaitTimeValue)
        Me.BasicsGB.Controls.Add(Me.ForceFeedCB)
        Me.BasicsGB.Controls.Add(Me.MaxCallsWaitingValue)
        Me.BasicsGB.Controls.Add(Me.MaxCallsWaitingIsPercentageCB)
        Me.BasicsGB.Controls.Add(Me.WaitTimeThresholdLabel)
        Me.BasicsGB.Controls.Add(Me.MaxWaitTimeLabel)
        Me.BasicsGB.Controls.Add(Me.QuickPickAllowedCB)
        Me.BasicsGB.Controls.Add(Me.MaxCallsWaitingLabel)
        Me.BasicsGB.Location = New System.Drawing.Point(3, 3)
        Me.BasicsGB.Name = "BasicsGB"
        Me.BasicsGB.Size = New System.Drawing.Size(595, 107)
        Me.BasicsGB.TabIndex = 83
        Me.BasicsGB.Text = "!NGroupBox1"
        '
        'WaitTimeThresholdValue
        '
        Me.WaitTimeThresholdValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WaitTimeThresholdValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.WaitTimeThresholdValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.WaitTimeThresholdValue.Location = New System.Drawing.Point(512, 24)
        Me.WaitTimeThresholdValue.Margin = New System.Windows.Forms.Padding(0)
        Me.WaitTimeThresholdValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.WaitTimeThresholdValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.WaitTimeThresholdValue.Name = "WaitTimeThresholdValue"
        Me.WaitTimeThresholdValue.Size = New System.Drawing.Size(67, 20)
        Me.WaitTimeThresholdValue.TabIndex = 102
        '
        'MaxWaitTimeValue
        '
        Me.MaxWaitTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxWaitTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.MaxWaitTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.MaxWaitTimeValue.Location = New System.Drawing.Point(512, 50)
        Me.MaxWaitTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.MaxWaitTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.MaxWaitTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.MaxWaitTimeValue.Name = "MaxWaitTimeValue"
        Me.MaxWaitTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.MaxWaitTimeValue.TabIndex = 99
        '
        'ForceFeedCB
        '
        Me.ForceFeedCB.Location = New System.Drawing.Point(14, 52)
        Me.ForceFeedCB.Name = "ForceFeedCB"
        Me.ForceFeedCB.Properties.Caption = "!ForceFeed"
        Me.ForceFeedCB.Size = New System.Drawing.Size(296, 20)
        Me.ForceFeedCB.TabIndex = 85
        '
        'MaxCallsWaitingValue
        '
        Me.MaxCallsWaitingValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxCallsWaitingValue.EditValue = "0"
        Me.MaxCallsWaitingValue.Location = New System.Drawing.Point(512, 79)
        Me.MaxCallsWaitingValue.Name = "MaxCallsWaitingValue"
        Me.MaxCallsWaitingValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.MaxCallsWaitingValue.Properties.Mask.BeepOnError = True
        Me.MaxCallsWaitingValue.Properties.Mask.EditMask = "####"
        Me.MaxCallsWaitingValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.MaxCallsWaitingValue.Size = New System.Drawing.Size(67, 20)
        Me.MaxCallsWaitingValue.TabIndex = 65
        '
        'MaxCallsWaitingIsPercentageCB
        '
        Me.MaxCallsWaitingIsPercentageCB.Location = New System.Drawing.Point(14, 79)
        Me.MaxCallsWaitingIsPercentageCB.Name = "MaxCallsWaitingIsPercentageCB"
        Me.MaxCallsWaitingIsPercentageCB.Properties.Appearance.Options.UseTextOptions = True
        Me.MaxCallsWaitingIsPercentageCB.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.MaxCallsWaitingIsPercentageCB.Properties.Caption = "!Anzahl Wartende in % der hier angemeldeten Agenten"
        Me.MaxCallsWaitingIsPercentageCB.Size = New System.Drawing.Size(296, 20)
        Me.MaxCallsWaitingIsPercentageCB.TabIndex = 9
        '
        'WaitTimeThresholdLabel
        '
        Me.WaitTimeThresholdLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WaitTimeThresholdLabel.Appearance.Options.UseTextOptions = True
        Me.WaitTimeThresholdLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.WaitTimeThresholdLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.WaitTimeThresholdLabel.Location = New System.Drawing.Point(301, 28)
        Me.WaitTimeThresholdLabel.Name = "WaitTimeThresholdLabel"
        Me.WaitTimeThresholdLabel.Size = New System.Drawing.Size(203, 13)
        Me.WaitTimeThresholdLabel.TabIndex = 81
        Me.WaitTimeThresholdLabel.Text = "!WaitTimeThreshold"
        '
        'MaxWaitTimeLabel
        '
        Me.MaxWaitTimeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxWaitTimeLabel.Appearance.Options.UseTextOptions = True
        Me.MaxWaitTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxWaitTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.MaxWaitTimeLabel.Location = New System.Drawing.Point(301, 55)
        Me.MaxWaitTimeLabel.Name = "MaxWaitTimeLabel"
        Me.MaxWaitTimeLabel.Size = New System.Drawing.Size(203, 13)
        Me.MaxWaitTimeLabel.TabIndex = 79
        Me.MaxWaitTimeLabel.Text = "!MaxWaitTime"
        '
        'QuickPickAllowedCB
        '
        Me.QuickPickAllowedCB.Location = New System.Drawing.Point(14, 25)
        Me.QuickPickAllowedCB.Name = "QuickPickAllowedCB"
        Me.QuickPickAllowedCB.Properties.Caption = "!Allow QuickPick"
        Me.QuickPickAllowedCB.Size = New System.Drawing.Size(296, 20)
        Me.QuickPickAllowedCB.TabIndex = 16
        '
        'MaxCallsWaitingLabel
        '
        Me.MaxCallsWaitingLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxCallsWaitingLabel.Appearance.Options.UseTextOptions = True
        Me.MaxCallsWaitingLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxCallsWaitingLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.MaxCallsWaitingLabel.Location = New System.Drawing.Point(301, 82)
        Me.MaxCallsWaitingLabel.Name = "MaxCallsWaitingLabel"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub
End Class
