Partial Class CampaignConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CampaignConfigurationForm))
        Me.BusinessHoursTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.OpenHourCalendar = New myCCControls.CalendarControl()
        Me.DropCallOnNoAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ConstraintsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.ConstraintCalendar = New myCCControls.CalendarControl_ACDConstraints()
        Me.ClearListBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.DataSourceLBL = New DevExpress.XtraEditors.LabelControl()
        Me.TablesCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.DsnCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.TableLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.ContactsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.CampaignFieldsGrid = New DevExpress.XtraGrid.GridControl()
        Me.CampaignFieldsGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ClassificationBarManager = New DevExpress.XtraBars.BarManager(Me.components)
        Me.ClassificationBarDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.ClassificationBarDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.ClassificationBarDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.ClassificationBarDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.DeleteClassificationBarButtonItem = New DevExpress.XtraBars.BarButtonItem()
        Me.ClassificationListBoxControl = New DevExpress.XtraEditors.ListBoxControl()
        Me.ClassificationPopupMenu = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.ReloadBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.SourceFields = New DevExpress.XtraEditors.ListBoxControl()
        Me.DSNUserEB = New DevExpress.XtraEditors.TextEdit()
        Me.DSNPwdEB = New DevExpress.XtraEditors.TextEdit()
        Me.DSNPwdLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DSNUserLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UsePinKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SearchTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.UseKnownAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ConfigurationTABs = New DevExpress.XtraTab.XtraTabControl()
        Me.BaseConfigTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.CacheSettingsGroupControl = New DevExpress.XtraEditors.GroupControl()
        Me.CacheRefreshTimeSpanEdit = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.CacheRefreshLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.CacheSizeAbsoluteCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CacheSize = New DevExpress.XtraEditors.TextEdit()
        Me.CacheFactorLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.DTMFActionsE = New DevExpress.XtraEditors.GroupControl()
        Me.FixedActionTargetEB = New DevExpress.XtraEditors.TextEdit()
        Me.FixedActionTargetLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DTMFGrid = New DevExpress.XtraGrid.GridControl()
        Me.DTMFGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PostCallE = New DevExpress.XtraEditors.GroupControl()
        Me.PostCallLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PostCallEB = New DevExpress.XtraEditors.TextEdit()
        Me.AudioE = New DevExpress.XtraEditors.GroupControl()
        Me.ConnectWaitAudioSELECT = New DevExpress.XtraEditors.LabelControl()
        Me.BroadcastAudioSELECT = New DevExpress.XtraEditors.LabelControl()
        Me.ConnectWaitAudioEB = New DevExpress.XtraEditors.TextEdit()
        Me.BroadcastAudioEB = New DevExpress.XtraEditors.TextEdit()
        Me.ConnectWaitAudioLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BroadcastAudioLBL = New DevExpress.XtraEditors.LabelControl()
        Me.AfterworkE = New DevExpress.XtraEditors.GroupControl()
        Me.AfterworkRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        Me.WrapupTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WrapupTimeValue = New myCCControls.TimeSpanEdit()
        Me.ModeGB = New DevExpress.XtraEditors.GroupControl()
        Me.ExternalNameTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.ExternalNameLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.DatasourceTypeLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ContactDatasourceTypeComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MediastreamModeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.MediastreamModeCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.DialerModeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DialerModeCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.DistributionTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DistributionSchemeGB = New DevExpress.XtraEditors.GroupControl()
        Me.EscalateBySkillCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.MinSkillQualificationLabel = New DevExpress.XtraEditors.LabelControl()
        Me.EscalateByLanguageCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.LanguageLabel = New DevExpress.XtraEditors.LabelControl()
        Me.EscalateSeperatlyCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.EscalateLanguageFirstCheckBox = New DevExpress.XtraEditors.CheckEdit()
        Me.MinLanguageQualificationComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MinLanguageQualificationLabel = New DevExpress.XtraEditors.LabelControl()
        Me.LanguageCheckBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.MinSkillQualificationComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.KnownAgentGroupBox = New DevExpress.XtraEditors.GroupControl()
        Me.AgentSearchTimeSpan = New myCCControls.TimeSpanEdit()
        Me.StrategyTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DistributionStrategy = New myCCControls.DistributionStrategyBaseControl()
        Me.DialerSpecificTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.GroupControl1 = New DevExpress.XtraEditors.GroupControl()
        Me.CloseOnPBXErrorCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.AbandonedHandlingGB = New DevExpress.XtraEditors.GroupControl()
        Me.PreviewCampaignLB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.PreviewCampaignLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CallHandlingTimesGB = New DevExpress.XtraEditors.GroupControl()
        Me.MaxAlertingTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.WarnConversationTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MaxTransferTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MaxConversationTimeLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MaxConversationTimeValue = New myCCControls.TimeSpanEdit()
        Me.WarnConversationTimeValue = New myCCControls.TimeSpanEdit()
        Me.MaxAlertingTimeValue = New myCCControls.TimeSpanEdit()
        Me.MaxTransferTimeValue = New myCCControls.TimeSpanEdit()
        Me.PerformanceParametersGB = New DevExpress.XtraEditors.GroupControl()
        Me.MaxAllowedCallsValue = New DevExpress.XtraEditors.TextEdit()
        Me.MaxAllowedCallsLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MaxCallRateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.MaxCallRateValue = New DevExpress.XtraEditors.TextEdit()
        Me.MaxLinesValue = New DevExpress.XtraEditors.TextEdit()
        Me.MaxLinesLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AbandonThresholdPercentLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AbandonThresholdPercentValue = New DevExpress.XtraEditors.TextEdit()
        Me.NumberDefinitionGB = New DevExpress.XtraEditors.GroupControl()
        Me.NumberToPresentValue = New DevExpress.XtraEditors.TextEdit()
        Me.NumberToPresentLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NumberPrefixValue = New DevExpress.XtraEditors.TextEdit()
        Me.NumberPrefixLabel = New DevExpress.XtraEditors.LabelControl()
        Me.RedialTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.RedialTimeConfig = New DevExpress.XtraEditors.GroupControl()
        Me.RedialTimeAtNoAgentLabel = New DevExpress.XtraEditors.LabelControl()
        Me.RedialTimeAtAbandonLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialTimeAtUnreachableLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialTimeAtBusyLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialTimeAtSecondaryCallLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialtimeAtBusyValue = New myCCControls.TimeSpanEdit()
        Me.RedialTimeAtSecondaryCallValue = New myCCControls.TimeSpanEdit()
        Me.RedialTimeAtUnreachableValue = New myCCControls.TimeSpanEdit()
        Me.RedialTimeAtAbandonValue = New myCCControls.TimeSpanEdit()
        Me.RedialTimeAtNoAgentValue = New myCCControls.TimeSpanEdit()
        Me.RedialTimeOccurence = New DevExpress.XtraEditors.GroupControl()
        Me.RedialOccurencesAtNoAgentEB = New DevExpress.XtraEditors.TextEdit()
        Me.RedialOccurencesAtNoAgentLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialOccurencesAtAbandonEB = New DevExpress.XtraEditors.TextEdit()
        Me.RedialOccurencesAtUnreachableEB = New DevExpress.XtraEditors.TextEdit()
        Me.RedialOccurencesAtSecondaryCallEB = New DevExpress.XtraEditors.TextEdit()
        Me.RedialOccurencesAtBusyEB = New DevExpress.XtraEditors.TextEdit()
        Me.RedialOccurencesAtAbandonLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialOccurencesAtUnreachableLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialOccurencesAtBusyLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RedialOccurencesAtSecondaryCallLBL = New DevExpress.XtraEditors.LabelControl()
        Me.HolidaysTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.DialOnHolidaysRG = New DevExpress.XtraEditors.RadioGroup()
        Me.DragDrop_HolidayList = New myCCControls.DragDrop_HolidayListControl()
        Me.CallRecordingTab = New DevExpress.XtraTab.XtraTabPage()
        Me.StoreRecordingInFileCB = New DevExpress.XtraEditors.CheckEdit()
        Me.CallRecordingCB = New DevExpress.XtraEditors.CheckEdit()
        Me.TestView = New DevExpress.XtraEditors.LabelControl()
        Me.ManualRecordingCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AgentsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.AllAgentsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AgentsListBox = New DevExpress.XtraEditors.ListBoxControl()
        Me.BannedContactsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.BannedContacts = New myCCControls.BannedNumbersControl()
        Me.ClassificationTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.AnyClassificationPermittedCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ClassificationMandatoryCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.UseCallClassificationCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ClassificationForceTimeLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ClassificationValueTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.AddClassificationSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ClassificationForceTimeSpanEdit = New myCCControls.TimeSpanEdit()
        Me.HolidayImages = New System.Windows.Forms.ImageList(Me.components)
        Me.CheckConfigBTN = New DevExpress.XtraEditors.SimpleButton()
        Me.BusinessHoursTAB.SuspendLayout()
        CType(Me.DropCallOnNoAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConstraintsTAB.SuspendLayout()
        CType(Me.TablesCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DsnCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContactsTAB.SuspendLayout()
        CType(Me.CampaignFieldsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CampaignFieldsGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationBarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationListBoxControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationPopupMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SourceFields, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSNUserEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSNPwdEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ConfigurationTABs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConfigurationTABs.SuspendLayout()
        Me.BaseConfigTAB.SuspendLayout()
        CType(Me.CacheSettingsGroupControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CacheSettingsGroupControl.SuspendLayout()
        CType(Me.CacheRefreshTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CacheSizeAbsoluteCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CacheSize.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTMFActionsE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DTMFActionsE.SuspendLayout()
        CType(Me.FixedActionTargetEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTMFGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DTMFGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PostCallE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PostCallE.SuspendLayout()
        CType(Me.PostCallEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AudioE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AudioE.SuspendLayout()
        CType(Me.ConnectWaitAudioEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BroadcastAudioEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AfterworkE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AfterworkE.SuspendLayout()
        CType(Me.AfterworkRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ModeGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ModeGB.SuspendLayout()
        CType(Me.ExternalNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ContactDatasourceTypeComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MediastreamModeCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DialerModeCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DistributionTAB.SuspendLayout()
        CType(Me.DistributionSchemeGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DistributionSchemeGB.SuspendLayout()
        CType(Me.EscalateBySkillCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalateByLanguageCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalateSeperatlyCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EscalateLanguageFirstCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinLanguageQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageCheckBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinSkillQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.KnownAgentGroupBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KnownAgentGroupBox.SuspendLayout()
        CType(Me.AgentSearchTimeSpan.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StrategyTAB.SuspendLayout()
        Me.DialerSpecificTAB.SuspendLayout()
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupControl1.SuspendLayout()
        CType(Me.CloseOnPBXErrorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AbandonedHandlingGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AbandonedHandlingGB.SuspendLayout()
        CType(Me.PreviewCampaignLB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CallHandlingTimesGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CallHandlingTimesGB.SuspendLayout()
        CType(Me.MaxConversationTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WarnConversationTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxAlertingTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxTransferTimeValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PerformanceParametersGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PerformanceParametersGB.SuspendLayout()
        CType(Me.MaxAllowedCallsValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxCallRateValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxLinesValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AbandonThresholdPercentValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberDefinitionGB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NumberDefinitionGB.SuspendLayout()
        CType(Me.NumberToPresentValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumberPrefixValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RedialTAB.SuspendLayout()
        CType(Me.RedialTimeConfig, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RedialTimeConfig.SuspendLayout()
        CType(Me.RedialtimeAtBusyValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialTimeAtSecondaryCallValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialTimeAtUnreachableValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialTimeAtAbandonValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialTimeAtNoAgentValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialTimeOccurence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.RedialTimeOccurence.SuspendLayout()
        CType(Me.RedialOccurencesAtNoAgentEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialOccurencesAtAbandonEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialOccurencesAtUnreachableEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialOccurencesAtSecondaryCallEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RedialOccurencesAtBusyEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HolidaysTAB.SuspendLayout()
        CType(Me.DialOnHolidaysRG.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CallRecordingTab.SuspendLayout()
        CType(Me.StoreRecordingInFileCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CallRecordingCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ManualRecordingCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AgentsTAB.SuspendLayout()
        CType(Me.AllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentsListBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BannedContactsTAB.SuspendLayout()
        Me.ClassificationTabPage.SuspendLayout()
        CType(Me.AnyClassificationPermittedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationMandatoryCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseCallClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationValueTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ClassificationForceTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BusinessHoursTAB
        '
        Me.BusinessHoursTAB.AutoScroll = True
        Me.BusinessHoursTAB.Controls.Add(Me.OpenHourCalendar)
        Me.BusinessHoursTAB.Name = "BusinessHoursTAB"
        Me.BusinessHoursTAB.Size = New System.Drawing.Size(607, 353)
        Me.BusinessHoursTAB.Text = "!Business hours"
        '
        'OpenHourCalendar
        '
        Me.OpenHourCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenHourCalendar.Location = New System.Drawing.Point(0, 0)
        Me.OpenHourCalendar.Name = "OpenHourCalendar"
        Me.OpenHourCalendar.ShowNavigator = False
        Me.OpenHourCalendar.Size = New System.Drawing.Size(607, 353)
        Me.OpenHourCalendar.TabIndex = 5
        '
        'DropCallOnNoAgentCB
        '
        Me.DropCallOnNoAgentCB.Location = New System.Drawing.Point(9, 25)
        Me.DropCallOnNoAgentCB.Name = "DropCallOnNoAgentCB"
        Me.DropCallOnNoAgentCB.Properties.Caption = "!Drop call when no Agent available"
        Me.DropCallOnNoAgentCB.Size = New System.Drawing.Size(595, 20)
        Me.DropCallOnNoAgentCB.TabIndex = 40
        '
        'ConstraintsTAB
        '
        Me.ConstraintsTAB.AutoScroll = True
        Me.ConstraintsTAB.Controls.Add(Me.ConstraintCalendar)
        Me.ConstraintsTAB.Name = "ConstraintsTAB"
        Me.ConstraintsTAB.Size = New System.Drawing.Size(607, 353)
        Me.ConstraintsTAB.Text = "!Constraints"
        '
        'ConstraintCalendar
        '
        Me.ConstraintCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConstraintCalendar.Location = New System.Drawing.Point(0, 0)
        Me.ConstraintCalendar.Name = "ConstraintCalendar"
        Me.ConstraintCalendar.ShowNavigator = False
        Me.ConstraintCalendar.Size = New System.Drawing.Size(607, 353)
        Me.ConstraintCalendar.TabIndex = 5
        '
        'ClearListBTN
        '
        Me.ClearListBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ClearListBTN.Location = New System.Drawing.Point(6, 407)
        Me.ClearListBTN.Name = "ClearListBTN"
        Me.ClearListBTN.Size = New System.Drawing.Size(142, 23)
        Me.ClearListBTN.TabIndex = 34
        Me.ClearListBTN.Text = "!Clear data relation"
        '
        'DataSourceLBL
        '
        Me.DataSourceLBL.Appearance.Options.UseTextOptions = True
        Me.DataSourceLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.DataSourceLBL.Location = New System.Drawing.Point(6, 3)
        Me.DataSourceLBL.Name = "DataSourceLBL"
        Me.DataSourceLBL.Size = New System.Drawing.Size(56, 13)
        Me.DataSourceLBL.TabIndex = 7
        Me.DataSourceLBL.Text = "!Select DSN"
        '
        'TablesCB
        '
        Me.TablesCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TablesCB.Location = New System.Drawing.Point(6, 66)
        Me.TablesCB.Name = "TablesCB"
        Me.TablesCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TablesCB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.TablesCB.Size = New System.Drawing.Size(372, 20)
        Me.TablesCB.TabIndex = 1
        '
        'DsnCB
        '
        Me.DsnCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DsnCB.Location = New System.Drawing.Point(6, 21)
        Me.DsnCB.Name = "DsnCB"
        Me.DsnCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DsnCB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.DsnCB.Size = New System.Drawing.Size(263, 20)
        Me.DsnCB.TabIndex = 0
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(418, 407)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 32
        Me.BTNCancel.Text = "!Cancel"
        '
        'TableLBL
        '
        Me.TableLBL.Appearance.Options.UseTextOptions = True
        Me.TableLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TableLBL.Location = New System.Drawing.Point(6, 47)
        Me.TableLBL.Name = "TableLBL"
        Me.TableLBL.Size = New System.Drawing.Size(62, 13)
        Me.TableLBL.TabIndex = 8
        Me.TableLBL.Text = "!Select Table"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(514, 407)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 31
        Me.BTNSave.Text = "!Save"
        '
        'ContactsTAB
        '
        Me.ContactsTAB.AutoScroll = True
        Me.ContactsTAB.Controls.Add(Me.CampaignFieldsGrid)
        Me.ContactsTAB.Controls.Add(Me.ReloadBTN)
        Me.ContactsTAB.Controls.Add(Me.SourceFields)
        Me.ContactsTAB.Controls.Add(Me.DSNUserEB)
        Me.ContactsTAB.Controls.Add(Me.DSNPwdEB)
        Me.ContactsTAB.Controls.Add(Me.DSNPwdLBL)
        Me.ContactsTAB.Controls.Add(Me.DSNUserLBL)
        Me.ContactsTAB.Controls.Add(Me.TableLBL)
        Me.ContactsTAB.Controls.Add(Me.DataSourceLBL)
        Me.ContactsTAB.Controls.Add(Me.TablesCB)
        Me.ContactsTAB.Controls.Add(Me.DsnCB)
        Me.ContactsTAB.Name = "ContactsTAB"
        Me.ContactsTAB.Size = New System.Drawing.Size(607, 353)
        Me.ContactsTAB.Text = "!Contact data"
        '
        'CampaignFieldsGrid
        '
        Me.CampaignFieldsGrid.AllowDrop = True
        Me.CampaignFieldsGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CampaignFieldsGrid.Location = New System.Drawing.Point(202, 93)
        Me.CampaignFieldsGrid.MainView = Me.CampaignFieldsGridView
        Me.CampaignFieldsGrid.MenuManager = Me.ClassificationBarManager
        Me.CampaignFieldsGrid.Name = "CampaignFieldsGrid"
        Me.CampaignFieldsGrid.Size = New System.Drawing.Size(400, 248)
        Me.CampaignFieldsGrid.TabIndex = 45
        Me.CampaignFieldsGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.CampaignFieldsGridView})
        '
        'CampaignFieldsGridView
        '
        Me.CampaignFieldsGridView.GridControl = Me.CampaignFieldsGrid
        Me.CampaignFieldsGridView.Name = "CampaignFieldsGridView"
        Me.CampaignFieldsGridView.OptionsView.ShowGroupPanel = False
        '
        'ClassificationBarManager
        '
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlTop)
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlBottom)
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlLeft)
        Me.ClassificationBarManager.DockControls.Add(Me.ClassificationBarDockControlRight)
        Me.ClassificationBarManager.Form = Me
        Me.ClassificationBarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.DeleteClassificationBarButtonItem})
        Me.ClassificationBarManager.MaxItemId = 1
        '
        'ClassificationBarDockControlTop
        '
        Me.ClassificationBarDockControlTop.CausesValidation = False
        Me.ClassificationBarDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ClassificationBarDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.ClassificationBarDockControlTop.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlTop.Size = New System.Drawing.Size(614, 0)
        '
        'ClassificationBarDockControlBottom
        '
        Me.ClassificationBarDockControlBottom.CausesValidation = False
        Me.ClassificationBarDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ClassificationBarDockControlBottom.Location = New System.Drawing.Point(0, 438)
        Me.ClassificationBarDockControlBottom.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlBottom.Size = New System.Drawing.Size(614, 0)
        '
        'ClassificationBarDockControlLeft
        '
        Me.ClassificationBarDockControlLeft.CausesValidation = False
        Me.ClassificationBarDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.ClassificationBarDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.ClassificationBarDockControlLeft.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlLeft.Size = New System.Drawing.Size(0, 438)
        '
        'ClassificationBarDockControlRight
        '
        Me.ClassificationBarDockControlRight.CausesValidation = False
        Me.ClassificationBarDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.ClassificationBarDockControlRight.Location = New System.Drawing.Point(614, 0)
        Me.ClassificationBarDockControlRight.Manager = Me.ClassificationBarManager
        Me.ClassificationBarDockControlRight.Size = New System.Drawing.Size(0, 438)
        '
        'DeleteClassificationBarButtonItem
        '
        Me.DeleteClassificationBarButtonItem.Caption = "!DeleteClassifier"
        Me.DeleteClassificationBarButtonItem.Id = 0
        Me.DeleteClassificationBarButtonItem.ImageOptions.Image = CType(resources.GetObject("DeleteClassificationBarButtonItem.ImageOptions.Image"), System.Drawing.Image)
        Me.DeleteClassificationBarButtonItem.Name = "DeleteClassificationBarButtonItem"
        '
        'ClassificationListBoxControl
        '
        Me.ClassificationListBoxControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClassificationListBoxControl.Location = New System.Drawing.Point(6, 102)
        Me.ClassificationListBoxControl.Name = "ClassificationListBoxControl"
        Me.ClassificationBarManager.SetPopupContextMenu(Me.ClassificationListBoxControl, Me.ClassificationPopupMenu)
        Me.ClassificationListBoxControl.Size = New System.Drawing.Size(594, 239)
        Me.ClassificationListBoxControl.TabIndex = 71
        '
        'ClassificationPopupMenu
        '
        Me.ClassificationPopupMenu.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.DeleteClassificationBarButtonItem)})
        Me.ClassificationPopupMenu.Manager = Me.ClassificationBarManager
        Me.ClassificationPopupMenu.Name = "ClassificationPopupMenu"
        '
        'ReloadBTN
        '
        Me.ReloadBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReloadBTN.Location = New System.Drawing.Point(396, 64)
        Me.ReloadBTN.Name = "ReloadBTN"
        Me.ReloadBTN.Size = New System.Drawing.Size(204, 23)
        Me.ReloadBTN.TabIndex = 44
        Me.ReloadBTN.Text = "!Reload Sources"
        '
        'SourceFields
        '
        Me.SourceFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SourceFields.Cursor = System.Windows.Forms.Cursors.Default
        Me.SourceFields.Location = New System.Drawing.Point(6, 92)
        Me.SourceFields.Name = "SourceFields"
        Me.SourceFields.Size = New System.Drawing.Size(190, 249)
        Me.SourceFields.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.SourceFields.TabIndex = 43
        '
        'DSNUserEB
        '
        Me.DSNUserEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DSNUserEB.Location = New System.Drawing.Point(304, 20)
        Me.DSNUserEB.Name = "DSNUserEB"
        Me.DSNUserEB.Size = New System.Drawing.Size(133, 20)
        Me.DSNUserEB.TabIndex = 41
        '
        'DSNPwdEB
        '
        Me.DSNPwdEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DSNPwdEB.Location = New System.Drawing.Point(443, 21)
        Me.DSNPwdEB.Name = "DSNPwdEB"
        Me.DSNPwdEB.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.DSNPwdEB.Size = New System.Drawing.Size(157, 20)
        Me.DSNPwdEB.TabIndex = 42
        '
        'DSNPwdLBL
        '
        Me.DSNPwdLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DSNPwdLBL.Appearance.Options.UseTextOptions = True
        Me.DSNPwdLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.DSNPwdLBL.Location = New System.Drawing.Point(443, 2)
        Me.DSNPwdLBL.Name = "DSNPwdLBL"
        Me.DSNPwdLBL.Size = New System.Drawing.Size(73, 13)
        Me.DSNPwdLBL.TabIndex = 10
        Me.DSNPwdLBL.Text = "!DSN Password"
        '
        'DSNUserLBL
        '
        Me.DSNUserLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DSNUserLBL.Appearance.Options.UseTextOptions = True
        Me.DSNUserLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.DSNUserLBL.Location = New System.Drawing.Point(304, 2)
        Me.DSNUserLBL.Name = "DSNUserLBL"
        Me.DSNUserLBL.Size = New System.Drawing.Size(49, 13)
        Me.DSNUserLBL.TabIndex = 9
        Me.DSNUserLBL.Text = "!DSN User"
        '
        'UsePinKnownAgentCB
        '
        Me.UsePinKnownAgentCB.Location = New System.Drawing.Point(18, 47)
        Me.UsePinKnownAgentCB.Name = "UsePinKnownAgentCB"
        Me.UsePinKnownAgentCB.Properties.Caption = "!Pin Agent"
        Me.UsePinKnownAgentCB.Size = New System.Drawing.Size(302, 20)
        Me.UsePinKnownAgentCB.TabIndex = 5
        '
        'SearchTimeLabel
        '
        Me.SearchTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.SearchTimeLabel.Appearance.Options.UseBackColor = True
        Me.SearchTimeLabel.Appearance.Options.UseTextOptions = True
        Me.SearchTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.SearchTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SearchTimeLabel.Location = New System.Drawing.Point(260, 30)
        Me.SearchTimeLabel.Name = "SearchTimeLabel"
        Me.SearchTimeLabel.Size = New System.Drawing.Size(249, 13)
        Me.SearchTimeLabel.TabIndex = 4
        Me.SearchTimeLabel.Text = "!Zeitspanne der Agentensuche"
        '
        'UseKnownAgentCB
        '
        Me.UseKnownAgentCB.Location = New System.Drawing.Point(18, 24)
        Me.UseKnownAgentCB.Name = "UseKnownAgentCB"
        Me.UseKnownAgentCB.Properties.Caption = "!Bekannter Agent"
        Me.UseKnownAgentCB.Size = New System.Drawing.Size(302, 20)
        Me.UseKnownAgentCB.TabIndex = 0
        '
        'ConfigurationTABs
        '
        Me.ConfigurationTABs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ConfigurationTABs.Location = New System.Drawing.Point(0, 0)
        Me.ConfigurationTABs.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.ConfigurationTABs.Name = "ConfigurationTABs"
        Me.ConfigurationTABs.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.ConfigurationTABs.SelectedTabPage = Me.BaseConfigTAB
        Me.ConfigurationTABs.Size = New System.Drawing.Size(609, 401)
        Me.ConfigurationTABs.TabIndex = 30
        Me.ConfigurationTABs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.BaseConfigTAB, Me.DistributionTAB, Me.StrategyTAB, Me.DialerSpecificTAB, Me.RedialTAB, Me.ContactsTAB, Me.BusinessHoursTAB, Me.ConstraintsTAB, Me.HolidaysTAB, Me.CallRecordingTab, Me.AgentsTAB, Me.BannedContactsTAB, Me.ClassificationTabPage})
        '
        'BaseConfigTAB
        '
        Me.BaseConfigTAB.AutoScroll = True
        Me.BaseConfigTAB.Controls.Add(Me.CacheSettingsGroupControl)
        Me.BaseConfigTAB.Controls.Add(Me.DTMFActionsE)
        Me.BaseConfigTAB.Controls.Add(Me.PostCallE)
        Me.BaseConfigTAB.Controls.Add(Me.AudioE)
        Me.BaseConfigTAB.Controls.Add(Me.AfterworkE)
        Me.BaseConfigTAB.Controls.Add(Me.ModeGB)
        Me.BaseConfigTAB.Name = "BaseConfigTAB"
        Me.BaseConfigTAB.Size = New System.Drawing.Size(607, 353)
        Me.BaseConfigTAB.Text = "!Base Configuartion"
        '
        'CacheSettingsGroupControl
        '
        Me.CacheSettingsGroupControl.Controls.Add(Me.CacheRefreshTimeSpanEdit)
        Me.CacheSettingsGroupControl.Controls.Add(Me.CacheRefreshLabelControl)
        Me.CacheSettingsGroupControl.Controls.Add(Me.CacheSizeAbsoluteCheckEdit)
        Me.CacheSettingsGroupControl.Controls.Add(Me.CacheSize)
        Me.CacheSettingsGroupControl.Controls.Add(Me.CacheFactorLabelControl)
        Me.CacheSettingsGroupControl.Location = New System.Drawing.Point(3, 84)
        Me.CacheSettingsGroupControl.Name = "CacheSettingsGroupControl"
        Me.CacheSettingsGroupControl.Size = New System.Drawing.Size(598, 81)
        Me.CacheSettingsGroupControl.TabIndex = 100
        Me.CacheSettingsGroupControl.Text = "GroupControl1"
        '
        'CacheRefreshTimeSpanEdit
        '
        Me.CacheRefreshTimeSpanEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CacheRefreshTimeSpanEdit.EditValue = System.TimeSpan.Parse("00:00:00")
        Me.CacheRefreshTimeSpanEdit.Location = New System.Drawing.Point(415, 52)
        Me.CacheRefreshTimeSpanEdit.MenuManager = Me.ClassificationBarManager
        Me.CacheRefreshTimeSpanEdit.Name = "CacheRefreshTimeSpanEdit"
        Me.CacheRefreshTimeSpanEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CacheRefreshTimeSpanEdit.Properties.Mask.EditMask = "HH:mm:ss"
        Me.CacheRefreshTimeSpanEdit.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.SpinButtons
        Me.CacheRefreshTimeSpanEdit.Size = New System.Drawing.Size(100, 20)
        Me.CacheRefreshTimeSpanEdit.TabIndex = 23
        '
        'CacheRefreshLabelControl
        '
        Me.CacheRefreshLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CacheRefreshLabelControl.Appearance.Options.UseTextOptions = True
        Me.CacheRefreshLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CacheRefreshLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.CacheRefreshLabelControl.Location = New System.Drawing.Point(267, 55)
        Me.CacheRefreshLabelControl.Name = "CacheRefreshLabelControl"
        Me.CacheRefreshLabelControl.Size = New System.Drawing.Size(130, 13)
        Me.CacheRefreshLabelControl.TabIndex = 22
        Me.CacheRefreshLabelControl.Text = "Cache refresh time"
        '
        'CacheSizeAbsoluteCheckEdit
        '
        Me.CacheSizeAbsoluteCheckEdit.Location = New System.Drawing.Point(5, 23)
        Me.CacheSizeAbsoluteCheckEdit.MenuManager = Me.ClassificationBarManager
        Me.CacheSizeAbsoluteCheckEdit.Name = "CacheSizeAbsoluteCheckEdit"
        Me.CacheSizeAbsoluteCheckEdit.Properties.Caption = "Cache size is absolute value"
        Me.CacheSizeAbsoluteCheckEdit.Size = New System.Drawing.Size(245, 20)
        Me.CacheSizeAbsoluteCheckEdit.TabIndex = 21
        '
        'CacheSize
        '
        Me.CacheSize.Location = New System.Drawing.Point(415, 23)
        Me.CacheSize.Name = "CacheSize"
        Me.CacheSize.Properties.Mask.EditMask = "d"
        Me.CacheSize.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.CacheSize.Size = New System.Drawing.Size(177, 20)
        Me.CacheSize.TabIndex = 20
        '
        'CacheFactorLabelControl
        '
        Me.CacheFactorLabelControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CacheFactorLabelControl.Appearance.Options.UseTextOptions = True
        Me.CacheFactorLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CacheFactorLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.CacheFactorLabelControl.Location = New System.Drawing.Point(268, 26)
        Me.CacheFactorLabelControl.Name = "CacheFactorLabelControl"
        Me.CacheFactorLabelControl.Size = New System.Drawing.Size(130, 13)
        Me.CacheFactorLabelControl.TabIndex = 19
        Me.CacheFactorLabelControl.Text = "Caching factor"
        '
        'DTMFActionsE
        '
        Me.DTMFActionsE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTMFActionsE.Controls.Add(Me.FixedActionTargetEB)
        Me.DTMFActionsE.Controls.Add(Me.FixedActionTargetLBL)
        Me.DTMFActionsE.Controls.Add(Me.DTMFGrid)
        Me.DTMFActionsE.Location = New System.Drawing.Point(3, 402)
        Me.DTMFActionsE.Name = "DTMFActionsE"
        Me.DTMFActionsE.Size = New System.Drawing.Size(592, 246)
        Me.DTMFActionsE.TabIndex = 99
        Me.DTMFActionsE.Text = "!Post Call Handler"
        '
        'FixedActionTargetEB
        '
        Me.FixedActionTargetEB.Location = New System.Drawing.Point(221, 24)
        Me.FixedActionTargetEB.Name = "FixedActionTargetEB"
        Me.FixedActionTargetEB.Size = New System.Drawing.Size(177, 20)
        Me.FixedActionTargetEB.TabIndex = 4
        '
        'FixedActionTargetLBL
        '
        Me.FixedActionTargetLBL.Location = New System.Drawing.Point(11, 27)
        Me.FixedActionTargetLBL.Name = "FixedActionTargetLBL"
        Me.FixedActionTargetLBL.Size = New System.Drawing.Size(79, 13)
        Me.FixedActionTargetLBL.TabIndex = 3
        Me.FixedActionTargetLBL.Text = "!BroadcastAudio"
        '
        'DTMFGrid
        '
        Me.DTMFGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DTMFGrid.Location = New System.Drawing.Point(2, 50)
        Me.DTMFGrid.MainView = Me.DTMFGridView
        Me.DTMFGrid.Name = "DTMFGrid"
        Me.DTMFGrid.Size = New System.Drawing.Size(588, 191)
        Me.DTMFGrid.TabIndex = 0
        Me.DTMFGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.DTMFGridView})
        '
        'DTMFGridView
        '
        Me.DTMFGridView.GridControl = Me.DTMFGrid
        Me.DTMFGridView.Name = "DTMFGridView"
        Me.DTMFGridView.OptionsView.ShowGroupPanel = False
        '
        'PostCallE
        '
        Me.PostCallE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PostCallE.Controls.Add(Me.PostCallLBL)
        Me.PostCallE.Controls.Add(Me.PostCallEB)
        Me.PostCallE.Location = New System.Drawing.Point(3, 340)
        Me.PostCallE.Name = "PostCallE"
        Me.PostCallE.Size = New System.Drawing.Size(592, 60)
        Me.PostCallE.TabIndex = 20
        Me.PostCallE.Text = "!Post Call Handler"
        '
        'PostCallLBL
        '
        Me.PostCallLBL.Location = New System.Drawing.Point(11, 32)
        Me.PostCallLBL.Name = "PostCallLBL"
        Me.PostCallLBL.Size = New System.Drawing.Size(85, 13)
        Me.PostCallLBL.TabIndex = 98
        Me.PostCallLBL.Text = "!Post Call Handler"
        '
        'PostCallEB
        '
        Me.PostCallEB.EditValue = ""
        Me.PostCallEB.Location = New System.Drawing.Point(221, 25)
        Me.PostCallEB.Name = "PostCallEB"
        Me.PostCallEB.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.PostCallEB.Properties.Mask.BeepOnError = True
        Me.PostCallEB.Size = New System.Drawing.Size(177, 20)
        Me.PostCallEB.TabIndex = 97
        '
        'AudioE
        '
        Me.AudioE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AudioE.Controls.Add(Me.ConnectWaitAudioSELECT)
        Me.AudioE.Controls.Add(Me.BroadcastAudioSELECT)
        Me.AudioE.Controls.Add(Me.ConnectWaitAudioEB)
        Me.AudioE.Controls.Add(Me.BroadcastAudioEB)
        Me.AudioE.Controls.Add(Me.ConnectWaitAudioLBL)
        Me.AudioE.Controls.Add(Me.BroadcastAudioLBL)
        Me.AudioE.Location = New System.Drawing.Point(3, 254)
        Me.AudioE.Name = "AudioE"
        Me.AudioE.Size = New System.Drawing.Size(592, 84)
        Me.AudioE.TabIndex = 17
        Me.AudioE.Text = "!NGroupBox1"
        '
        'ConnectWaitAudioSELECT
        '
        Me.ConnectWaitAudioSELECT.Location = New System.Drawing.Point(404, 59)
        Me.ConnectWaitAudioSELECT.Name = "ConnectWaitAudioSELECT"
        Me.ConnectWaitAudioSELECT.Size = New System.Drawing.Size(12, 13)
        Me.ConnectWaitAudioSELECT.TabIndex = 5
        Me.ConnectWaitAudioSELECT.Text = "..."
        '
        'BroadcastAudioSELECT
        '
        Me.BroadcastAudioSELECT.Location = New System.Drawing.Point(404, 28)
        Me.BroadcastAudioSELECT.Name = "BroadcastAudioSELECT"
        Me.BroadcastAudioSELECT.Size = New System.Drawing.Size(12, 13)
        Me.BroadcastAudioSELECT.TabIndex = 4
        Me.BroadcastAudioSELECT.Text = "..."
        '
        'ConnectWaitAudioEB
        '
        Me.ConnectWaitAudioEB.Location = New System.Drawing.Point(221, 56)
        Me.ConnectWaitAudioEB.Name = "ConnectWaitAudioEB"
        Me.ConnectWaitAudioEB.Size = New System.Drawing.Size(177, 20)
        Me.ConnectWaitAudioEB.TabIndex = 3
        '
        'BroadcastAudioEB
        '
        Me.BroadcastAudioEB.Location = New System.Drawing.Point(221, 25)
        Me.BroadcastAudioEB.Name = "BroadcastAudioEB"
        Me.BroadcastAudioEB.Size = New System.Drawing.Size(177, 20)
        Me.BroadcastAudioEB.TabIndex = 2
        '
        'ConnectWaitAudioLBL
        '
        Me.ConnectWaitAudioLBL.Location = New System.Drawing.Point(11, 59)
        Me.ConnectWaitAudioLBL.Name = "ConnectWaitAudioLBL"
        Me.ConnectWaitAudioLBL.Size = New System.Drawing.Size(93, 13)
        Me.ConnectWaitAudioLBL.TabIndex = 1
        Me.ConnectWaitAudioLBL.Text = "!ConnectWaitAudio"
        '
        'BroadcastAudioLBL
        '
        Me.BroadcastAudioLBL.Location = New System.Drawing.Point(11, 28)
        Me.BroadcastAudioLBL.Name = "BroadcastAudioLBL"
        Me.BroadcastAudioLBL.Size = New System.Drawing.Size(79, 13)
        Me.BroadcastAudioLBL.TabIndex = 0
        Me.BroadcastAudioLBL.Text = "!BroadcastAudio"
        '
        'AfterworkE
        '
        Me.AfterworkE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AfterworkE.Controls.Add(Me.AfterworkRadioGroup)
        Me.AfterworkE.Controls.Add(Me.WrapupTimeLabel)
        Me.AfterworkE.Controls.Add(Me.WrapupTimeValue)
        Me.AfterworkE.Location = New System.Drawing.Point(3, 167)
        Me.AfterworkE.Name = "AfterworkE"
        Me.AfterworkE.Size = New System.Drawing.Size(592, 85)
        Me.AfterworkE.TabIndex = 19
        Me.AfterworkE.Text = "!NGroupBox1"
        '
        'AfterworkRadioGroup
        '
        Me.AfterworkRadioGroup.Location = New System.Drawing.Point(9, 25)
        Me.AfterworkRadioGroup.Name = "AfterworkRadioGroup"
        Me.AfterworkRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AfterworkRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.AfterworkRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.AfterworkRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "!AfterworkDynamicRB"), New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "!AfterworkManualRB")})
        Me.AfterworkRadioGroup.Size = New System.Drawing.Size(253, 53)
        Me.AfterworkRadioGroup.TabIndex = 91
        '
        'WrapupTimeLabel
        '
        Me.WrapupTimeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WrapupTimeLabel.Appearance.Options.UseTextOptions = True
        Me.WrapupTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.WrapupTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.WrapupTimeLabel.Location = New System.Drawing.Point(249, 28)
        Me.WrapupTimeLabel.Name = "WrapupTimeLabel"
        Me.WrapupTimeLabel.Size = New System.Drawing.Size(254, 13)
        Me.WrapupTimeLabel.TabIndex = 73
        Me.WrapupTimeLabel.Text = "!WrapupTime"
        '
        'WrapupTimeValue
        '
        Me.WrapupTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WrapupTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.WrapupTimeValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.WrapupTimeValue.Location = New System.Drawing.Point(509, 25)
        Me.WrapupTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.WrapupTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.WrapupTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.WrapupTimeValue.Name = "WrapupTimeValue"
        Me.WrapupTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.WrapupTimeValue.TabIndex = 90
        '
        'ModeGB
        '
        Me.ModeGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModeGB.Controls.Add(Me.ExternalNameTextEdit)
        Me.ModeGB.Controls.Add(Me.ExternalNameLabelControl)
        Me.ModeGB.Controls.Add(Me.DatasourceTypeLabelControl)
        Me.ModeGB.Controls.Add(Me.ContactDatasourceTypeComboBoxEdit)
        Me.ModeGB.Controls.Add(Me.MediastreamModeLBL)
        Me.ModeGB.Controls.Add(Me.MediastreamModeCB)
        Me.ModeGB.Controls.Add(Me.DialerModeLBL)
        Me.ModeGB.Controls.Add(Me.DialerModeCB)
        Me.ModeGB.Location = New System.Drawing.Point(3, 3)
        Me.ModeGB.Name = "ModeGB"
        Me.ModeGB.Size = New System.Drawing.Size(592, 79)
        Me.ModeGB.TabIndex = 18
        Me.ModeGB.Text = "!Mode"
        '
        'ExternalNameTextEdit
        '
        Me.ExternalNameTextEdit.Location = New System.Drawing.Point(416, 52)
        Me.ExternalNameTextEdit.Name = "ExternalNameTextEdit"
        Me.ExternalNameTextEdit.Size = New System.Drawing.Size(177, 20)
        Me.ExternalNameTextEdit.TabIndex = 18
        '
        'ExternalNameLabelControl
        '
        Me.ExternalNameLabelControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExternalNameLabelControl.Appearance.Options.UseTextOptions = True
        Me.ExternalNameLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ExternalNameLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.ExternalNameLabelControl.Location = New System.Drawing.Point(269, 55)
        Me.ExternalNameLabelControl.Name = "ExternalNameLabelControl"
        Me.ExternalNameLabelControl.Size = New System.Drawing.Size(123, 13)
        Me.ExternalNameLabelControl.TabIndex = 17
        Me.ExternalNameLabelControl.Text = "External Name"
        '
        'DatasourceTypeLabelControl
        '
        Me.DatasourceTypeLabelControl.Location = New System.Drawing.Point(18, 55)
        Me.DatasourceTypeLabelControl.Name = "DatasourceTypeLabelControl"
        Me.DatasourceTypeLabelControl.Size = New System.Drawing.Size(82, 13)
        Me.DatasourceTypeLabelControl.TabIndex = 16
        Me.DatasourceTypeLabelControl.Text = "Datasource Type"
        '
        'ContactDatasourceTypeComboBoxEdit
        '
        Me.ContactDatasourceTypeComboBoxEdit.Location = New System.Drawing.Point(106, 51)
        Me.ContactDatasourceTypeComboBoxEdit.Name = "ContactDatasourceTypeComboBoxEdit"
        Me.ContactDatasourceTypeComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ContactDatasourceTypeComboBoxEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.ContactDatasourceTypeComboBoxEdit.Size = New System.Drawing.Size(157, 20)
        Me.ContactDatasourceTypeComboBoxEdit.TabIndex = 15
        '
        'MediastreamModeLBL
        '
        Me.MediastreamModeLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MediastreamModeLBL.Appearance.Options.UseTextOptions = True
        Me.MediastreamModeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MediastreamModeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MediastreamModeLBL.Location = New System.Drawing.Point(269, 28)
        Me.MediastreamModeLBL.Name = "MediastreamModeLBL"
        Me.MediastreamModeLBL.Size = New System.Drawing.Size(123, 13)
        Me.MediastreamModeLBL.TabIndex = 14
        Me.MediastreamModeLBL.Text = "!MediastreamMode"
        '
        'MediastreamModeCB
        '
        Me.MediastreamModeCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MediastreamModeCB.Location = New System.Drawing.Point(410, 25)
        Me.MediastreamModeCB.Name = "MediastreamModeCB"
        Me.MediastreamModeCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MediastreamModeCB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.MediastreamModeCB.Size = New System.Drawing.Size(177, 20)
        Me.MediastreamModeCB.TabIndex = 13
        '
        'DialerModeLBL
        '
        Me.DialerModeLBL.Location = New System.Drawing.Point(18, 29)
        Me.DialerModeLBL.Name = "DialerModeLBL"
        Me.DialerModeLBL.Size = New System.Drawing.Size(60, 13)
        Me.DialerModeLBL.TabIndex = 12
        Me.DialerModeLBL.Text = "!Dialer Mode"
        '
        'DialerModeCB
        '
        Me.DialerModeCB.Location = New System.Drawing.Point(106, 25)
        Me.DialerModeCB.Name = "DialerModeCB"
        Me.DialerModeCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DialerModeCB.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.DialerModeCB.Size = New System.Drawing.Size(157, 20)
        Me.DialerModeCB.TabIndex = 11
        '
        'DistributionTAB
        '
        Me.DistributionTAB.AutoScroll = True
        Me.DistributionTAB.Controls.Add(Me.DistributionSchemeGB)
        Me.DistributionTAB.Controls.Add(Me.KnownAgentGroupBox)
        Me.DistributionTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.DistributionTAB.Name = "DistributionTAB"
        Me.DistributionTAB.Size = New System.Drawing.Size(607, 353)
        Me.DistributionTAB.Text = "!Distribution"
        '
        'DistributionSchemeGB
        '
        Me.DistributionSchemeGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DistributionSchemeGB.Controls.Add(Me.EscalateBySkillCheckBox)
        Me.DistributionSchemeGB.Controls.Add(Me.MinSkillQualificationLabel)
        Me.DistributionSchemeGB.Controls.Add(Me.EscalateByLanguageCheckBox)
        Me.DistributionSchemeGB.Controls.Add(Me.LanguageLabel)
        Me.DistributionSchemeGB.Controls.Add(Me.EscalateSeperatlyCheckBox)
        Me.DistributionSchemeGB.Controls.Add(Me.EscalateLanguageFirstCheckBox)
        Me.DistributionSchemeGB.Controls.Add(Me.MinLanguageQualificationComboBox)
        Me.DistributionSchemeGB.Controls.Add(Me.MinLanguageQualificationLabel)
        Me.DistributionSchemeGB.Controls.Add(Me.LanguageCheckBox)
        Me.DistributionSchemeGB.Controls.Add(Me.MinSkillQualificationComboBox)
        Me.DistributionSchemeGB.Location = New System.Drawing.Point(3, 3)
        Me.DistributionSchemeGB.Name = "DistributionSchemeGB"
        Me.DistributionSchemeGB.Size = New System.Drawing.Size(597, 150)
        Me.DistributionSchemeGB.TabIndex = 100
        Me.DistributionSchemeGB.Text = "!NGroupBox1"
        '
        'EscalateBySkillCheckBox
        '
        Me.EscalateBySkillCheckBox.Location = New System.Drawing.Point(18, 70)
        Me.EscalateBySkillCheckBox.Name = "EscalateBySkillCheckBox"
        Me.EscalateBySkillCheckBox.Properties.Caption = "!BySkill"
        Me.EscalateBySkillCheckBox.Size = New System.Drawing.Size(227, 20)
        Me.EscalateBySkillCheckBox.TabIndex = 98
        '
        'MinSkillQualificationLabel
        '
        Me.MinSkillQualificationLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinSkillQualificationLabel.Appearance.Options.UseTextOptions = True
        Me.MinSkillQualificationLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MinSkillQualificationLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MinSkillQualificationLabel.Location = New System.Drawing.Point(-2, 72)
        Me.MinSkillQualificationLabel.Name = "MinSkillQualificationLabel"
        Me.MinSkillQualificationLabel.Size = New System.Drawing.Size(377, 13)
        Me.MinSkillQualificationLabel.TabIndex = 16
        Me.MinSkillQualificationLabel.Text = "!Min. Skill Level"
        '
        'EscalateByLanguageCheckBox
        '
        Me.EscalateByLanguageCheckBox.Location = New System.Drawing.Point(18, 47)
        Me.EscalateByLanguageCheckBox.Name = "EscalateByLanguageCheckBox"
        Me.EscalateByLanguageCheckBox.Properties.Caption = "!ByLanguage"
        Me.EscalateByLanguageCheckBox.Size = New System.Drawing.Size(227, 20)
        Me.EscalateByLanguageCheckBox.TabIndex = 97
        '
        'LanguageLabel
        '
        Me.LanguageLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguageLabel.Appearance.Options.UseTextOptions = True
        Me.LanguageLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.LanguageLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.LanguageLabel.Location = New System.Drawing.Point(-2, 26)
        Me.LanguageLabel.Name = "LanguageLabel"
        Me.LanguageLabel.Size = New System.Drawing.Size(377, 13)
        Me.LanguageLabel.TabIndex = 12
        Me.LanguageLabel.Text = "!Language"
        '
        'EscalateSeperatlyCheckBox
        '
        Me.EscalateSeperatlyCheckBox.Location = New System.Drawing.Point(18, 93)
        Me.EscalateSeperatlyCheckBox.Name = "EscalateSeperatlyCheckBox"
        Me.EscalateSeperatlyCheckBox.Properties.Caption = "!Seperate escalation"
        Me.EscalateSeperatlyCheckBox.Size = New System.Drawing.Size(227, 20)
        Me.EscalateSeperatlyCheckBox.TabIndex = 96
        '
        'EscalateLanguageFirstCheckBox
        '
        Me.EscalateLanguageFirstCheckBox.Location = New System.Drawing.Point(18, 116)
        Me.EscalateLanguageFirstCheckBox.Name = "EscalateLanguageFirstCheckBox"
        Me.EscalateLanguageFirstCheckBox.Properties.Caption = "!Language first"
        Me.EscalateLanguageFirstCheckBox.Size = New System.Drawing.Size(227, 20)
        Me.EscalateLanguageFirstCheckBox.TabIndex = 95
        '
        'MinLanguageQualificationComboBox
        '
        Me.MinLanguageQualificationComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinLanguageQualificationComboBox.Location = New System.Drawing.Point(381, 46)
        Me.MinLanguageQualificationComboBox.Name = "MinLanguageQualificationComboBox"
        Me.MinLanguageQualificationComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MinLanguageQualificationComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.MinLanguageQualificationComboBox.Size = New System.Drawing.Size(210, 20)
        Me.MinLanguageQualificationComboBox.TabIndex = 13
        '
        'MinLanguageQualificationLabel
        '
        Me.MinLanguageQualificationLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinLanguageQualificationLabel.Appearance.Options.UseTextOptions = True
        Me.MinLanguageQualificationLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MinLanguageQualificationLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MinLanguageQualificationLabel.Location = New System.Drawing.Point(-2, 49)
        Me.MinLanguageQualificationLabel.Name = "MinLanguageQualificationLabel"
        Me.MinLanguageQualificationLabel.Size = New System.Drawing.Size(377, 13)
        Me.MinLanguageQualificationLabel.TabIndex = 14
        Me.MinLanguageQualificationLabel.Text = "!Min. Language Level"
        '
        'LanguageCheckBox
        '
        Me.LanguageCheckBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguageCheckBox.Location = New System.Drawing.Point(381, 23)
        Me.LanguageCheckBox.Name = "LanguageCheckBox"
        Me.LanguageCheckBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageCheckBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.LanguageCheckBox.Size = New System.Drawing.Size(210, 20)
        Me.LanguageCheckBox.TabIndex = 11
        '
        'MinSkillQualificationComboBox
        '
        Me.MinSkillQualificationComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinSkillQualificationComboBox.Location = New System.Drawing.Point(381, 69)
        Me.MinSkillQualificationComboBox.Name = "MinSkillQualificationComboBox"
        Me.MinSkillQualificationComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MinSkillQualificationComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        Me.MinSkillQualificationComboBox.Size = New System.Drawing.Size(210, 20)
        Me.MinSkillQualificationComboBox.TabIndex = 15
        '
        'KnownAgentGroupBox
        '
        Me.KnownAgentGroupBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.KnownAgentGroupBox.Controls.Add(Me.UsePinKnownAgentCB)
        Me.KnownAgentGroupBox.Controls.Add(Me.UseKnownAgentCB)
        Me.KnownAgentGroupBox.Controls.Add(Me.SearchTimeLabel)
        Me.KnownAgentGroupBox.Controls.Add(Me.AgentSearchTimeSpan)
        Me.KnownAgentGroupBox.Location = New System.Drawing.Point(3, 156)
        Me.KnownAgentGroupBox.Name = "KnownAgentGroupBox"
        Me.KnownAgentGroupBox.Size = New System.Drawing.Size(598, 76)
        Me.KnownAgentGroupBox.TabIndex = 16
        Me.KnownAgentGroupBox.Text = "!NGroupBox1"
        '
        'AgentSearchTimeSpan
        '
        Me.AgentSearchTimeSpan.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentSearchTimeSpan.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.AgentSearchTimeSpan.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.AgentSearchTimeSpan.Location = New System.Drawing.Point(516, 27)
        Me.AgentSearchTimeSpan.Margin = New System.Windows.Forms.Padding(0)
        Me.AgentSearchTimeSpan.MaximumSize = New System.Drawing.Size(67, 21)
        Me.AgentSearchTimeSpan.MinimumSize = New System.Drawing.Size(67, 21)
        Me.AgentSearchTimeSpan.Name = "AgentSearchTimeSpan"
        Me.AgentSearchTimeSpan.Size = New System.Drawing.Size(67, 20)
        Me.AgentSearchTimeSpan.TabIndex = 6
        '
        'StrategyTAB
        '
        Me.StrategyTAB.AutoScroll = True
        Me.StrategyTAB.Controls.Add(Me.DistributionStrategy)
        Me.StrategyTAB.Name = "StrategyTAB"
        Me.StrategyTAB.Size = New System.Drawing.Size(607, 353)
        Me.StrategyTAB.Text = "!Strategy"
        '
        'DistributionStrategy
        '
        Me.DistributionStrategy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DistributionStrategy.Location = New System.Drawing.Point(0, 0)
        Me.DistributionStrategy.Name = "DistributionStrategy"
        Me.DistributionStrategy.Size = New System.Drawing.Size(586, 571)
        Me.DistributionStrategy.TabIndex = 0
        '
        'DialerSpecificTAB
        '
        Me.DialerSpecificTAB.AutoScroll = True
        Me.DialerSpecificTAB.Controls.Add(Me.GroupControl1)
        Me.DialerSpecificTAB.Controls.Add(Me.AbandonedHandlingGB)
        Me.DialerSpecificTAB.Controls.Add(Me.CallHandlingTimesGB)
        Me.DialerSpecificTAB.Controls.Add(Me.PerformanceParametersGB)
        Me.DialerSpecificTAB.Controls.Add(Me.NumberDefinitionGB)
        Me.DialerSpecificTAB.Name = "DialerSpecificTAB"
        Me.DialerSpecificTAB.Size = New System.Drawing.Size(607, 353)
        Me.DialerSpecificTAB.Text = "!Dialer specifics"
        '
        'GroupControl1
        '
        Me.GroupControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupControl1.Controls.Add(Me.CloseOnPBXErrorCheckEdit)
        Me.GroupControl1.Location = New System.Drawing.Point(2, 385)
        Me.GroupControl1.Name = "GroupControl1"
        Me.GroupControl1.Size = New System.Drawing.Size(579, 106)
        Me.GroupControl1.TabIndex = 71
        Me.GroupControl1.Text = "!GroupControl2"
        '
        'CloseOnPBXErrorCheckEdit
        '
        Me.CloseOnPBXErrorCheckEdit.EditValue = True
        Me.CloseOnPBXErrorCheckEdit.Location = New System.Drawing.Point(9, 25)
        Me.CloseOnPBXErrorCheckEdit.Name = "CloseOnPBXErrorCheckEdit"
        Me.CloseOnPBXErrorCheckEdit.Properties.Caption = "!Close on PBX Errors"
        Me.CloseOnPBXErrorCheckEdit.Size = New System.Drawing.Size(595, 20)
        Me.CloseOnPBXErrorCheckEdit.TabIndex = 40
        '
        'AbandonedHandlingGB
        '
        Me.AbandonedHandlingGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbandonedHandlingGB.Controls.Add(Me.DropCallOnNoAgentCB)
        Me.AbandonedHandlingGB.Controls.Add(Me.PreviewCampaignLB)
        Me.AbandonedHandlingGB.Controls.Add(Me.PreviewCampaignLBL)
        Me.AbandonedHandlingGB.Location = New System.Drawing.Point(3, 273)
        Me.AbandonedHandlingGB.Name = "AbandonedHandlingGB"
        Me.AbandonedHandlingGB.Size = New System.Drawing.Size(579, 106)
        Me.AbandonedHandlingGB.TabIndex = 70
        Me.AbandonedHandlingGB.Text = "!GroupControl2"
        '
        'PreviewCampaignLB
        '
        Me.PreviewCampaignLB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviewCampaignLB.Location = New System.Drawing.Point(344, 50)
        Me.PreviewCampaignLB.Name = "PreviewCampaignLB"
        Me.PreviewCampaignLB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PreviewCampaignLB.Size = New System.Drawing.Size(230, 20)
        Me.PreviewCampaignLB.TabIndex = 26
        '
        'PreviewCampaignLBL
        '
        Me.PreviewCampaignLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviewCampaignLBL.Appearance.Options.UseTextOptions = True
        Me.PreviewCampaignLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.PreviewCampaignLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.PreviewCampaignLBL.Location = New System.Drawing.Point(11, 54)
        Me.PreviewCampaignLBL.Name = "PreviewCampaignLBL"
        Me.PreviewCampaignLBL.Size = New System.Drawing.Size(330, 13)
        Me.PreviewCampaignLBL.TabIndex = 27
        Me.PreviewCampaignLBL.Text = "!Switch to preview on abandon"
        '
        'CallHandlingTimesGB
        '
        Me.CallHandlingTimesGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CallHandlingTimesGB.Controls.Add(Me.MaxAlertingTimeLabel)
        Me.CallHandlingTimesGB.Controls.Add(Me.WarnConversationTimeLabel)
        Me.CallHandlingTimesGB.Controls.Add(Me.MaxTransferTimeLabel)
        Me.CallHandlingTimesGB.Controls.Add(Me.MaxConversationTimeLabel)
        Me.CallHandlingTimesGB.Controls.Add(Me.MaxConversationTimeValue)
        Me.CallHandlingTimesGB.Controls.Add(Me.WarnConversationTimeValue)
        Me.CallHandlingTimesGB.Controls.Add(Me.MaxAlertingTimeValue)
        Me.CallHandlingTimesGB.Controls.Add(Me.MaxTransferTimeValue)
        Me.CallHandlingTimesGB.Location = New System.Drawing.Point(3, 176)
        Me.CallHandlingTimesGB.Name = "CallHandlingTimesGB"
        Me.CallHandlingTimesGB.Size = New System.Drawing.Size(579, 90)
        Me.CallHandlingTimesGB.TabIndex = 69
        Me.CallHandlingTimesGB.Text = "!GroupControl1"
        '
        'MaxAlertingTimeLabel
        '
        Me.MaxAlertingTimeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxAlertingTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxAlertingTimeLabel.Appearance.Options.UseBackColor = True
        Me.MaxAlertingTimeLabel.Appearance.Options.UseTextOptions = True
        Me.MaxAlertingTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxAlertingTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MaxAlertingTimeLabel.Location = New System.Drawing.Point(315, 36)
        Me.MaxAlertingTimeLabel.Name = "MaxAlertingTimeLabel"
        Me.MaxAlertingTimeLabel.Size = New System.Drawing.Size(173, 13)
        Me.MaxAlertingTimeLabel.TabIndex = 46
        Me.MaxAlertingTimeLabel.Text = "!Alertingtime"
        '
        'WarnConversationTimeLabel
        '
        Me.WarnConversationTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.WarnConversationTimeLabel.Appearance.Options.UseBackColor = True
        Me.WarnConversationTimeLabel.Appearance.Options.UseTextOptions = True
        Me.WarnConversationTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.WarnConversationTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.WarnConversationTimeLabel.Location = New System.Drawing.Point(11, 61)
        Me.WarnConversationTimeLabel.Name = "WarnConversationTimeLabel"
        Me.WarnConversationTimeLabel.Size = New System.Drawing.Size(191, 13)
        Me.WarnConversationTimeLabel.TabIndex = 52
        Me.WarnConversationTimeLabel.Text = "!Warn Conversation"
        '
        'MaxTransferTimeLabel
        '
        Me.MaxTransferTimeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxTransferTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxTransferTimeLabel.Appearance.Options.UseBackColor = True
        Me.MaxTransferTimeLabel.Appearance.Options.UseTextOptions = True
        Me.MaxTransferTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxTransferTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MaxTransferTimeLabel.Location = New System.Drawing.Point(315, 62)
        Me.MaxTransferTimeLabel.Name = "MaxTransferTimeLabel"
        Me.MaxTransferTimeLabel.Size = New System.Drawing.Size(173, 13)
        Me.MaxTransferTimeLabel.TabIndex = 48
        Me.MaxTransferTimeLabel.Text = "!Transfertime"
        '
        'MaxConversationTimeLabel
        '
        Me.MaxConversationTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxConversationTimeLabel.Appearance.Options.UseBackColor = True
        Me.MaxConversationTimeLabel.Appearance.Options.UseTextOptions = True
        Me.MaxConversationTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxConversationTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MaxConversationTimeLabel.Location = New System.Drawing.Point(11, 35)
        Me.MaxConversationTimeLabel.Name = "MaxConversationTimeLabel"
        Me.MaxConversationTimeLabel.Size = New System.Drawing.Size(191, 13)
        Me.MaxConversationTimeLabel.TabIndex = 50
        Me.MaxConversationTimeLabel.Text = "!Max Conversation"
        '
        'MaxConversationTimeValue
        '
        Me.MaxConversationTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.MaxConversationTimeValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.MaxConversationTimeValue.Location = New System.Drawing.Point(224, 31)
        Me.MaxConversationTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.MaxConversationTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.MaxConversationTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.MaxConversationTimeValue.Name = "MaxConversationTimeValue"
        Me.MaxConversationTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.MaxConversationTimeValue.TabIndex = 49
        '
        'WarnConversationTimeValue
        '
        Me.WarnConversationTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.WarnConversationTimeValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.WarnConversationTimeValue.Location = New System.Drawing.Point(224, 57)
        Me.WarnConversationTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.WarnConversationTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.WarnConversationTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.WarnConversationTimeValue.Name = "WarnConversationTimeValue"
        Me.WarnConversationTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.WarnConversationTimeValue.TabIndex = 51
        '
        'MaxAlertingTimeValue
        '
        Me.MaxAlertingTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxAlertingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.MaxAlertingTimeValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.MaxAlertingTimeValue.Location = New System.Drawing.Point(507, 32)
        Me.MaxAlertingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.MaxAlertingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.MaxAlertingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.MaxAlertingTimeValue.Name = "MaxAlertingTimeValue"
        Me.MaxAlertingTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.MaxAlertingTimeValue.TabIndex = 45
        '
        'MaxTransferTimeValue
        '
        Me.MaxTransferTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxTransferTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.MaxTransferTimeValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.MaxTransferTimeValue.Location = New System.Drawing.Point(507, 58)
        Me.MaxTransferTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.MaxTransferTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.MaxTransferTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.MaxTransferTimeValue.Name = "MaxTransferTimeValue"
        Me.MaxTransferTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.MaxTransferTimeValue.TabIndex = 47
        '
        'PerformanceParametersGB
        '
        Me.PerformanceParametersGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PerformanceParametersGB.Controls.Add(Me.MaxAllowedCallsValue)
        Me.PerformanceParametersGB.Controls.Add(Me.MaxAllowedCallsLabel)
        Me.PerformanceParametersGB.Controls.Add(Me.MaxCallRateLabel)
        Me.PerformanceParametersGB.Controls.Add(Me.MaxCallRateValue)
        Me.PerformanceParametersGB.Controls.Add(Me.MaxLinesValue)
        Me.PerformanceParametersGB.Controls.Add(Me.MaxLinesLabel)
        Me.PerformanceParametersGB.Controls.Add(Me.AbandonThresholdPercentLabel)
        Me.PerformanceParametersGB.Controls.Add(Me.AbandonThresholdPercentValue)
        Me.PerformanceParametersGB.Location = New System.Drawing.Point(3, 86)
        Me.PerformanceParametersGB.Name = "PerformanceParametersGB"
        Me.PerformanceParametersGB.Size = New System.Drawing.Size(579, 84)
        Me.PerformanceParametersGB.TabIndex = 68
        Me.PerformanceParametersGB.Text = "!GroupControl1"
        '
        'MaxAllowedCallsValue
        '
        Me.MaxAllowedCallsValue.EditValue = "0"
        Me.MaxAllowedCallsValue.Location = New System.Drawing.Point(254, 51)
        Me.MaxAllowedCallsValue.Name = "MaxAllowedCallsValue"
        Me.MaxAllowedCallsValue.Properties.Mask.BeepOnError = True
        Me.MaxAllowedCallsValue.Properties.Mask.EditMask = "###"
        Me.MaxAllowedCallsValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.MaxAllowedCallsValue.Size = New System.Drawing.Size(60, 20)
        Me.MaxAllowedCallsValue.TabIndex = 69
        '
        'MaxAllowedCallsLabel
        '
        Me.MaxAllowedCallsLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxAllowedCallsLabel.Appearance.Options.UseBackColor = True
        Me.MaxAllowedCallsLabel.Appearance.Options.UseTextOptions = True
        Me.MaxAllowedCallsLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxAllowedCallsLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.MaxAllowedCallsLabel.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.MaxAllowedCallsLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.MaxAllowedCallsLabel.Location = New System.Drawing.Point(11, 54)
        Me.MaxAllowedCallsLabel.Name = "MaxAllowedCallsLabel"
        Me.MaxAllowedCallsLabel.Size = New System.Drawing.Size(234, 26)
        Me.MaxAllowedCallsLabel.TabIndex = 70
        Me.MaxAllowedCallsLabel.Text = "!Max calls allowed in % of available agents in campaign"
        '
        'MaxCallRateLabel
        '
        Me.MaxCallRateLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxCallRateLabel.Appearance.Options.UseBackColor = True
        Me.MaxCallRateLabel.Appearance.Options.UseTextOptions = True
        Me.MaxCallRateLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxCallRateLabel.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.MaxCallRateLabel.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.MaxCallRateLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.MaxCallRateLabel.Location = New System.Drawing.Point(11, 28)
        Me.MaxCallRateLabel.Name = "MaxCallRateLabel"
        Me.MaxCallRateLabel.Size = New System.Drawing.Size(234, 13)
        Me.MaxCallRateLabel.TabIndex = 68
        Me.MaxCallRateLabel.Text = "!Max allowed call rate (calls/sec)"
        '
        'MaxCallRateValue
        '
        Me.MaxCallRateValue.EditValue = "0"
        Me.MaxCallRateValue.Location = New System.Drawing.Point(254, 25)
        Me.MaxCallRateValue.Name = "MaxCallRateValue"
        Me.MaxCallRateValue.Properties.Mask.BeepOnError = True
        Me.MaxCallRateValue.Properties.Mask.EditMask = "####"
        Me.MaxCallRateValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.MaxCallRateValue.Size = New System.Drawing.Size(60, 20)
        Me.MaxCallRateValue.TabIndex = 67
        '
        'MaxLinesValue
        '
        Me.MaxLinesValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxLinesValue.EditValue = "0"
        Me.MaxLinesValue.Location = New System.Drawing.Point(511, 51)
        Me.MaxLinesValue.Name = "MaxLinesValue"
        Me.MaxLinesValue.Properties.Mask.BeepOnError = True
        Me.MaxLinesValue.Properties.Mask.EditMask = "###"
        Me.MaxLinesValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.MaxLinesValue.Size = New System.Drawing.Size(63, 20)
        Me.MaxLinesValue.TabIndex = 65
        '
        'MaxLinesLabel
        '
        Me.MaxLinesLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxLinesLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxLinesLabel.Appearance.Options.UseBackColor = True
        Me.MaxLinesLabel.Appearance.Options.UseTextOptions = True
        Me.MaxLinesLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MaxLinesLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.MaxLinesLabel.Location = New System.Drawing.Point(331, 54)
        Me.MaxLinesLabel.Name = "MaxLinesLabel"
        Me.MaxLinesLabel.Size = New System.Drawing.Size(174, 13)
        Me.MaxLinesLabel.TabIndex = 66
        Me.MaxLinesLabel.Text = "!Max Lines"
        '
        'AbandonThresholdPercentLabel
        '
        Me.AbandonThresholdPercentLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbandonThresholdPercentLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AbandonThresholdPercentLabel.Appearance.Options.UseBackColor = True
        Me.AbandonThresholdPercentLabel.Appearance.Options.UseTextOptions = True
        Me.AbandonThresholdPercentLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.AbandonThresholdPercentLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AbandonThresholdPercentLabel.Location = New System.Drawing.Point(331, 28)
        Me.AbandonThresholdPercentLabel.Name = "AbandonThresholdPercentLabel"
        Me.AbandonThresholdPercentLabel.Size = New System.Drawing.Size(174, 13)
        Me.AbandonThresholdPercentLabel.TabIndex = 58
        Me.AbandonThresholdPercentLabel.Text = "!AbandonThresholdPercentvalue"
        '
        'AbandonThresholdPercentValue
        '
        Me.AbandonThresholdPercentValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AbandonThresholdPercentValue.EditValue = "0"
        Me.AbandonThresholdPercentValue.Location = New System.Drawing.Point(511, 25)
        Me.AbandonThresholdPercentValue.Name = "AbandonThresholdPercentValue"
        Me.AbandonThresholdPercentValue.Properties.Mask.BeepOnError = True
        Me.AbandonThresholdPercentValue.Properties.Mask.EditMask = "####"
        Me.AbandonThresholdPercentValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.AbandonThresholdPercentValue.Size = New System.Drawing.Size(63, 20)
        Me.AbandonThresholdPercentValue.TabIndex = 57
        '
        'NumberDefinitionGB
        '
        Me.NumberDefinitionGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberDefinitionGB.Controls.Add(Me.NumberToPresentValue)
        Me.NumberDefinitionGB.Controls.Add(Me.NumberToPresentLabel)
        Me.NumberDefinitionGB.Controls.Add(Me.NumberPrefixValue)
        Me.NumberDefinitionGB.Controls.Add(Me.NumberPrefixLabel)
        Me.NumberDefinitionGB.Location = New System.Drawing.Point(3, 3)
        Me.NumberDefinitionGB.Name = "NumberDefinitionGB"
        Me.NumberDefinitionGB.Size = New System.Drawing.Size(579, 77)
        Me.NumberDefinitionGB.TabIndex = 67
        Me.NumberDefinitionGB.Text = "!GroupControl1"
        '
        'NumberToPresentValue
        '
        Me.NumberToPresentValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberToPresentValue.EditValue = "0"
        Me.NumberToPresentValue.Location = New System.Drawing.Point(433, 25)
        Me.NumberToPresentValue.Name = "NumberToPresentValue"
        Me.NumberToPresentValue.Size = New System.Drawing.Size(141, 20)
        Me.NumberToPresentValue.TabIndex = 59
        '
        'NumberToPresentLabel
        '
        Me.NumberToPresentLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberToPresentLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NumberToPresentLabel.Appearance.Options.UseBackColor = True
        Me.NumberToPresentLabel.Appearance.Options.UseTextOptions = True
        Me.NumberToPresentLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.NumberToPresentLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.NumberToPresentLabel.Location = New System.Drawing.Point(11, 28)
        Me.NumberToPresentLabel.Name = "NumberToPresentLabel"
        Me.NumberToPresentLabel.Size = New System.Drawing.Size(419, 13)
        Me.NumberToPresentLabel.TabIndex = 60
        Me.NumberToPresentLabel.Text = "!NumberToPresent"
        '
        'NumberPrefixValue
        '
        Me.NumberPrefixValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberPrefixValue.EditValue = "0"
        Me.NumberPrefixValue.Location = New System.Drawing.Point(433, 49)
        Me.NumberPrefixValue.Name = "NumberPrefixValue"
        Me.NumberPrefixValue.Size = New System.Drawing.Size(141, 20)
        Me.NumberPrefixValue.TabIndex = 61
        '
        'NumberPrefixLabel
        '
        Me.NumberPrefixLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumberPrefixLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NumberPrefixLabel.Appearance.Options.UseBackColor = True
        Me.NumberPrefixLabel.Appearance.Options.UseTextOptions = True
        Me.NumberPrefixLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.NumberPrefixLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.NumberPrefixLabel.Location = New System.Drawing.Point(11, 52)
        Me.NumberPrefixLabel.Name = "NumberPrefixLabel"
        Me.NumberPrefixLabel.Size = New System.Drawing.Size(419, 13)
        Me.NumberPrefixLabel.TabIndex = 62
        Me.NumberPrefixLabel.Text = "!Number Prefix"
        '
        'RedialTAB
        '
        Me.RedialTAB.AutoScroll = True
        Me.RedialTAB.Controls.Add(Me.RedialTimeConfig)
        Me.RedialTAB.Controls.Add(Me.RedialTimeOccurence)
        Me.RedialTAB.Name = "RedialTAB"
        Me.RedialTAB.Size = New System.Drawing.Size(607, 353)
        Me.RedialTAB.Text = "!Redial Config"
        '
        'RedialTimeConfig
        '
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtNoAgentLabel)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtAbandonLBL)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtUnreachableLBL)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtBusyLBL)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtSecondaryCallLBL)
        Me.RedialTimeConfig.Controls.Add(Me.RedialtimeAtBusyValue)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtSecondaryCallValue)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtUnreachableValue)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtAbandonValue)
        Me.RedialTimeConfig.Controls.Add(Me.RedialTimeAtNoAgentValue)
        Me.RedialTimeConfig.Location = New System.Drawing.Point(3, 3)
        Me.RedialTimeConfig.Name = "RedialTimeConfig"
        Me.RedialTimeConfig.Size = New System.Drawing.Size(319, 165)
        Me.RedialTimeConfig.TabIndex = 37
        Me.RedialTimeConfig.Text = "!Redial time configuration"
        '
        'RedialTimeAtNoAgentLabel
        '
        Me.RedialTimeAtNoAgentLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtNoAgentLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialTimeAtNoAgentLabel.Appearance.Options.UseBackColor = True
        Me.RedialTimeAtNoAgentLabel.Appearance.Options.UseTextOptions = True
        Me.RedialTimeAtNoAgentLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialTimeAtNoAgentLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialTimeAtNoAgentLabel.Location = New System.Drawing.Point(12, 143)
        Me.RedialTimeAtNoAgentLabel.Name = "RedialTimeAtNoAgentLabel"
        Me.RedialTimeAtNoAgentLabel.Size = New System.Drawing.Size(218, 13)
        Me.RedialTimeAtNoAgentLabel.TabIndex = 43
        Me.RedialTimeAtNoAgentLabel.Text = "!Redial at no Agent"
        '
        'RedialTimeAtAbandonLBL
        '
        Me.RedialTimeAtAbandonLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtAbandonLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialTimeAtAbandonLBL.Appearance.Options.UseBackColor = True
        Me.RedialTimeAtAbandonLBL.Appearance.Options.UseTextOptions = True
        Me.RedialTimeAtAbandonLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialTimeAtAbandonLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialTimeAtAbandonLBL.Location = New System.Drawing.Point(12, 116)
        Me.RedialTimeAtAbandonLBL.Name = "RedialTimeAtAbandonLBL"
        Me.RedialTimeAtAbandonLBL.Size = New System.Drawing.Size(218, 13)
        Me.RedialTimeAtAbandonLBL.TabIndex = 38
        Me.RedialTimeAtAbandonLBL.Text = "!Redial at abandon"
        '
        'RedialTimeAtUnreachableLBL
        '
        Me.RedialTimeAtUnreachableLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtUnreachableLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialTimeAtUnreachableLBL.Appearance.Options.UseBackColor = True
        Me.RedialTimeAtUnreachableLBL.Appearance.Options.UseTextOptions = True
        Me.RedialTimeAtUnreachableLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialTimeAtUnreachableLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialTimeAtUnreachableLBL.Location = New System.Drawing.Point(12, 89)
        Me.RedialTimeAtUnreachableLBL.Name = "RedialTimeAtUnreachableLBL"
        Me.RedialTimeAtUnreachableLBL.Size = New System.Drawing.Size(218, 13)
        Me.RedialTimeAtUnreachableLBL.TabIndex = 36
        Me.RedialTimeAtUnreachableLBL.Text = "!Redial at unreachable"
        '
        'RedialTimeAtBusyLBL
        '
        Me.RedialTimeAtBusyLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtBusyLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialTimeAtBusyLBL.Appearance.Options.UseBackColor = True
        Me.RedialTimeAtBusyLBL.Appearance.Options.UseTextOptions = True
        Me.RedialTimeAtBusyLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialTimeAtBusyLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialTimeAtBusyLBL.Location = New System.Drawing.Point(12, 35)
        Me.RedialTimeAtBusyLBL.Name = "RedialTimeAtBusyLBL"
        Me.RedialTimeAtBusyLBL.Size = New System.Drawing.Size(218, 13)
        Me.RedialTimeAtBusyLBL.TabIndex = 32
        Me.RedialTimeAtBusyLBL.Text = "!Redial at busy"
        '
        'RedialTimeAtSecondaryCallLBL
        '
        Me.RedialTimeAtSecondaryCallLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtSecondaryCallLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialTimeAtSecondaryCallLBL.Appearance.Options.UseBackColor = True
        Me.RedialTimeAtSecondaryCallLBL.Appearance.Options.UseTextOptions = True
        Me.RedialTimeAtSecondaryCallLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialTimeAtSecondaryCallLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialTimeAtSecondaryCallLBL.Location = New System.Drawing.Point(12, 62)
        Me.RedialTimeAtSecondaryCallLBL.Name = "RedialTimeAtSecondaryCallLBL"
        Me.RedialTimeAtSecondaryCallLBL.Size = New System.Drawing.Size(218, 13)
        Me.RedialTimeAtSecondaryCallLBL.TabIndex = 34
        Me.RedialTimeAtSecondaryCallLBL.Text = "!Redial at secondary call"
        '
        'RedialtimeAtBusyValue
        '
        Me.RedialtimeAtBusyValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialtimeAtBusyValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.RedialtimeAtBusyValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.RedialtimeAtBusyValue.Location = New System.Drawing.Point(246, 32)
        Me.RedialtimeAtBusyValue.Margin = New System.Windows.Forms.Padding(0)
        Me.RedialtimeAtBusyValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.RedialtimeAtBusyValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.RedialtimeAtBusyValue.Name = "RedialtimeAtBusyValue"
        Me.RedialtimeAtBusyValue.Size = New System.Drawing.Size(67, 20)
        Me.RedialtimeAtBusyValue.TabIndex = 50
        '
        'RedialTimeAtSecondaryCallValue
        '
        Me.RedialTimeAtSecondaryCallValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtSecondaryCallValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.RedialTimeAtSecondaryCallValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.RedialTimeAtSecondaryCallValue.Location = New System.Drawing.Point(246, 59)
        Me.RedialTimeAtSecondaryCallValue.Margin = New System.Windows.Forms.Padding(0)
        Me.RedialTimeAtSecondaryCallValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtSecondaryCallValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtSecondaryCallValue.Name = "RedialTimeAtSecondaryCallValue"
        Me.RedialTimeAtSecondaryCallValue.Size = New System.Drawing.Size(67, 20)
        Me.RedialTimeAtSecondaryCallValue.TabIndex = 51
        '
        'RedialTimeAtUnreachableValue
        '
        Me.RedialTimeAtUnreachableValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtUnreachableValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.RedialTimeAtUnreachableValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.RedialTimeAtUnreachableValue.Location = New System.Drawing.Point(246, 86)
        Me.RedialTimeAtUnreachableValue.Margin = New System.Windows.Forms.Padding(0)
        Me.RedialTimeAtUnreachableValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtUnreachableValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtUnreachableValue.Name = "RedialTimeAtUnreachableValue"
        Me.RedialTimeAtUnreachableValue.Size = New System.Drawing.Size(67, 20)
        Me.RedialTimeAtUnreachableValue.TabIndex = 52
        '
        'RedialTimeAtAbandonValue
        '
        Me.RedialTimeAtAbandonValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtAbandonValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.RedialTimeAtAbandonValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.RedialTimeAtAbandonValue.Location = New System.Drawing.Point(246, 113)
        Me.RedialTimeAtAbandonValue.Margin = New System.Windows.Forms.Padding(0)
        Me.RedialTimeAtAbandonValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtAbandonValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtAbandonValue.Name = "RedialTimeAtAbandonValue"
        Me.RedialTimeAtAbandonValue.Size = New System.Drawing.Size(67, 20)
        Me.RedialTimeAtAbandonValue.TabIndex = 53
        '
        'RedialTimeAtNoAgentValue
        '
        Me.RedialTimeAtNoAgentValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeAtNoAgentValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.RedialTimeAtNoAgentValue.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.RedialTimeAtNoAgentValue.Location = New System.Drawing.Point(246, 140)
        Me.RedialTimeAtNoAgentValue.Margin = New System.Windows.Forms.Padding(0)
        Me.RedialTimeAtNoAgentValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtNoAgentValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.RedialTimeAtNoAgentValue.Name = "RedialTimeAtNoAgentValue"
        Me.RedialTimeAtNoAgentValue.Size = New System.Drawing.Size(67, 20)
        Me.RedialTimeAtNoAgentValue.TabIndex = 54
        '
        'RedialTimeOccurence
        '
        Me.RedialTimeOccurence.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtNoAgentEB)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtNoAgentLBL)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtAbandonEB)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtUnreachableEB)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtSecondaryCallEB)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtBusyEB)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtAbandonLBL)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtUnreachableLBL)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtBusyLBL)
        Me.RedialTimeOccurence.Controls.Add(Me.RedialOccurencesAtSecondaryCallLBL)
        Me.RedialTimeOccurence.Location = New System.Drawing.Point(325, 3)
        Me.RedialTimeOccurence.Name = "RedialTimeOccurence"
        Me.RedialTimeOccurence.Size = New System.Drawing.Size(276, 165)
        Me.RedialTimeOccurence.TabIndex = 39
        Me.RedialTimeOccurence.Text = "!Redial occurences configuration"
        '
        'RedialOccurencesAtNoAgentEB
        '
        Me.RedialOccurencesAtNoAgentEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtNoAgentEB.EditValue = "1"
        Me.RedialOccurencesAtNoAgentEB.Enabled = False
        Me.RedialOccurencesAtNoAgentEB.Location = New System.Drawing.Point(241, 140)
        Me.RedialOccurencesAtNoAgentEB.Name = "RedialOccurencesAtNoAgentEB"
        Me.RedialOccurencesAtNoAgentEB.Properties.Mask.BeepOnError = True
        Me.RedialOccurencesAtNoAgentEB.Properties.Mask.EditMask = "##"
        Me.RedialOccurencesAtNoAgentEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RedialOccurencesAtNoAgentEB.Size = New System.Drawing.Size(27, 20)
        Me.RedialOccurencesAtNoAgentEB.TabIndex = 44
        '
        'RedialOccurencesAtNoAgentLBL
        '
        Me.RedialOccurencesAtNoAgentLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtNoAgentLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialOccurencesAtNoAgentLBL.Appearance.Options.UseBackColor = True
        Me.RedialOccurencesAtNoAgentLBL.Appearance.Options.UseTextOptions = True
        Me.RedialOccurencesAtNoAgentLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialOccurencesAtNoAgentLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialOccurencesAtNoAgentLBL.Enabled = False
        Me.RedialOccurencesAtNoAgentLBL.Location = New System.Drawing.Point(-7, 143)
        Me.RedialOccurencesAtNoAgentLBL.Name = "RedialOccurencesAtNoAgentLBL"
        Me.RedialOccurencesAtNoAgentLBL.Size = New System.Drawing.Size(245, 13)
        Me.RedialOccurencesAtNoAgentLBL.TabIndex = 43
        Me.RedialOccurencesAtNoAgentLBL.Text = "!Redial at no Agent"
        '
        'RedialOccurencesAtAbandonEB
        '
        Me.RedialOccurencesAtAbandonEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtAbandonEB.EditValue = "1"
        Me.RedialOccurencesAtAbandonEB.Enabled = False
        Me.RedialOccurencesAtAbandonEB.Location = New System.Drawing.Point(241, 113)
        Me.RedialOccurencesAtAbandonEB.Name = "RedialOccurencesAtAbandonEB"
        Me.RedialOccurencesAtAbandonEB.Properties.Mask.BeepOnError = True
        Me.RedialOccurencesAtAbandonEB.Properties.Mask.EditMask = "##"
        Me.RedialOccurencesAtAbandonEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RedialOccurencesAtAbandonEB.Size = New System.Drawing.Size(27, 20)
        Me.RedialOccurencesAtAbandonEB.TabIndex = 42
        '
        'RedialOccurencesAtUnreachableEB
        '
        Me.RedialOccurencesAtUnreachableEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtUnreachableEB.EditValue = "1"
        Me.RedialOccurencesAtUnreachableEB.Enabled = False
        Me.RedialOccurencesAtUnreachableEB.Location = New System.Drawing.Point(241, 86)
        Me.RedialOccurencesAtUnreachableEB.Name = "RedialOccurencesAtUnreachableEB"
        Me.RedialOccurencesAtUnreachableEB.Properties.Mask.BeepOnError = True
        Me.RedialOccurencesAtUnreachableEB.Properties.Mask.EditMask = "##"
        Me.RedialOccurencesAtUnreachableEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RedialOccurencesAtUnreachableEB.Size = New System.Drawing.Size(27, 20)
        Me.RedialOccurencesAtUnreachableEB.TabIndex = 41
        '
        'RedialOccurencesAtSecondaryCallEB
        '
        Me.RedialOccurencesAtSecondaryCallEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtSecondaryCallEB.EditValue = "1"
        Me.RedialOccurencesAtSecondaryCallEB.Enabled = False
        Me.RedialOccurencesAtSecondaryCallEB.Location = New System.Drawing.Point(241, 59)
        Me.RedialOccurencesAtSecondaryCallEB.Name = "RedialOccurencesAtSecondaryCallEB"
        Me.RedialOccurencesAtSecondaryCallEB.Properties.Mask.BeepOnError = True
        Me.RedialOccurencesAtSecondaryCallEB.Properties.Mask.EditMask = "##"
        Me.RedialOccurencesAtSecondaryCallEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RedialOccurencesAtSecondaryCallEB.Size = New System.Drawing.Size(27, 20)
        Me.RedialOccurencesAtSecondaryCallEB.TabIndex = 40
        '
        'RedialOccurencesAtBusyEB
        '
        Me.RedialOccurencesAtBusyEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtBusyEB.EditValue = "1"
        Me.RedialOccurencesAtBusyEB.Location = New System.Drawing.Point(241, 32)
        Me.RedialOccurencesAtBusyEB.Name = "RedialOccurencesAtBusyEB"
        Me.RedialOccurencesAtBusyEB.Properties.Mask.BeepOnError = True
        Me.RedialOccurencesAtBusyEB.Properties.Mask.EditMask = "##"
        Me.RedialOccurencesAtBusyEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RedialOccurencesAtBusyEB.Size = New System.Drawing.Size(27, 20)
        Me.RedialOccurencesAtBusyEB.TabIndex = 39
        '
        'RedialOccurencesAtAbandonLBL
        '
        Me.RedialOccurencesAtAbandonLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtAbandonLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialOccurencesAtAbandonLBL.Appearance.Options.UseBackColor = True
        Me.RedialOccurencesAtAbandonLBL.Appearance.Options.UseTextOptions = True
        Me.RedialOccurencesAtAbandonLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialOccurencesAtAbandonLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialOccurencesAtAbandonLBL.Enabled = False
        Me.RedialOccurencesAtAbandonLBL.Location = New System.Drawing.Point(-7, 116)
        Me.RedialOccurencesAtAbandonLBL.Name = "RedialOccurencesAtAbandonLBL"
        Me.RedialOccurencesAtAbandonLBL.Size = New System.Drawing.Size(245, 13)
        Me.RedialOccurencesAtAbandonLBL.TabIndex = 38
        Me.RedialOccurencesAtAbandonLBL.Text = "!Redial at abandon"
        '
        'RedialOccurencesAtUnreachableLBL
        '
        Me.RedialOccurencesAtUnreachableLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtUnreachableLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialOccurencesAtUnreachableLBL.Appearance.Options.UseBackColor = True
        Me.RedialOccurencesAtUnreachableLBL.Appearance.Options.UseTextOptions = True
        Me.RedialOccurencesAtUnreachableLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialOccurencesAtUnreachableLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialOccurencesAtUnreachableLBL.Enabled = False
        Me.RedialOccurencesAtUnreachableLBL.Location = New System.Drawing.Point(-7, 89)
        Me.RedialOccurencesAtUnreachableLBL.Name = "RedialOccurencesAtUnreachableLBL"
        Me.RedialOccurencesAtUnreachableLBL.Size = New System.Drawing.Size(245, 13)
        Me.RedialOccurencesAtUnreachableLBL.TabIndex = 36
        Me.RedialOccurencesAtUnreachableLBL.Text = "!Redial at unreachable"
        '
        'RedialOccurencesAtBusyLBL
        '
        Me.RedialOccurencesAtBusyLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtBusyLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialOccurencesAtBusyLBL.Appearance.Options.UseBackColor = True
        Me.RedialOccurencesAtBusyLBL.Appearance.Options.UseTextOptions = True
        Me.RedialOccurencesAtBusyLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialOccurencesAtBusyLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialOccurencesAtBusyLBL.Location = New System.Drawing.Point(-7, 35)
        Me.RedialOccurencesAtBusyLBL.Name = "RedialOccurencesAtBusyLBL"
        Me.RedialOccurencesAtBusyLBL.Size = New System.Drawing.Size(245, 13)
        Me.RedialOccurencesAtBusyLBL.TabIndex = 32
        Me.RedialOccurencesAtBusyLBL.Text = "!Redial at busy"
        '
        'RedialOccurencesAtSecondaryCallLBL
        '
        Me.RedialOccurencesAtSecondaryCallLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RedialOccurencesAtSecondaryCallLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.RedialOccurencesAtSecondaryCallLBL.Appearance.Options.UseBackColor = True
        Me.RedialOccurencesAtSecondaryCallLBL.Appearance.Options.UseTextOptions = True
        Me.RedialOccurencesAtSecondaryCallLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RedialOccurencesAtSecondaryCallLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RedialOccurencesAtSecondaryCallLBL.Enabled = False
        Me.RedialOccurencesAtSecondaryCallLBL.Location = New System.Drawing.Point(-7, 62)
        Me.RedialOccurencesAtSecondaryCallLBL.Name = "RedialOccurencesAtSecondaryCallLBL"
        Me.RedialOccurencesAtSecondaryCallLBL.Size = New System.Drawing.Size(245, 13)
        Me.RedialOccurencesAtSecondaryCallLBL.TabIndex = 34
        Me.RedialOccurencesAtSecondaryCallLBL.Text = "!Redial at secondary call"
        '
        'HolidaysTAB
        '
        Me.HolidaysTAB.AutoScroll = True
        Me.HolidaysTAB.Controls.Add(Me.DialOnHolidaysRG)
        Me.HolidaysTAB.Controls.Add(Me.DragDrop_HolidayList)
        Me.HolidaysTAB.Name = "HolidaysTAB"
        Me.HolidaysTAB.Size = New System.Drawing.Size(607, 353)
        Me.HolidaysTAB.Text = "!Holidays"
        '
        'DialOnHolidaysRG
        '
        Me.DialOnHolidaysRG.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DialOnHolidaysRG.Location = New System.Drawing.Point(6, 349)
        Me.DialOnHolidaysRG.Name = "DialOnHolidaysRG"
        Me.DialOnHolidaysRG.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "InactiveOnHolidays"), New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "ActiveOnHolidays")})
        Me.DialOnHolidaysRG.Size = New System.Drawing.Size(598, 25)
        Me.DialOnHolidaysRG.TabIndex = 13
        '
        'DragDrop_HolidayList
        '
        Me.DragDrop_HolidayList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DragDrop_HolidayList.Location = New System.Drawing.Point(0, 0)
        Me.DragDrop_HolidayList.Name = "DragDrop_HolidayList"
        Me.DragDrop_HolidayList.Size = New System.Drawing.Size(600, 341)
        Me.DragDrop_HolidayList.TabIndex = 12
        '
        'CallRecordingTab
        '
        Me.CallRecordingTab.AutoScroll = True
        Me.CallRecordingTab.Controls.Add(Me.StoreRecordingInFileCB)
        Me.CallRecordingTab.Controls.Add(Me.CallRecordingCB)
        Me.CallRecordingTab.Controls.Add(Me.TestView)
        Me.CallRecordingTab.Controls.Add(Me.ManualRecordingCB)
        Me.CallRecordingTab.Name = "CallRecordingTab"
        Me.CallRecordingTab.Size = New System.Drawing.Size(607, 353)
        Me.CallRecordingTab.Text = "!Call Recording"
        '
        'StoreRecordingInFileCB
        '
        Me.StoreRecordingInFileCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StoreRecordingInFileCB.Location = New System.Drawing.Point(10, 75)
        Me.StoreRecordingInFileCB.Name = "StoreRecordingInFileCB"
        Me.StoreRecordingInFileCB.Properties.Caption = "!Store recording in file"
        Me.StoreRecordingInFileCB.Size = New System.Drawing.Size(590, 20)
        Me.StoreRecordingInFileCB.TabIndex = 94
        '
        'CallRecordingCB
        '
        Me.CallRecordingCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CallRecordingCB.Location = New System.Drawing.Point(11, 27)
        Me.CallRecordingCB.Name = "CallRecordingCB"
        Me.CallRecordingCB.Properties.Caption = "!Activate Call Recording"
        Me.CallRecordingCB.Size = New System.Drawing.Size(590, 20)
        Me.CallRecordingCB.TabIndex = 87
        '
        'TestView
        '
        Me.TestView.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestView.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TestView.Appearance.Options.UseBackColor = True
        Me.TestView.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TestView.Location = New System.Drawing.Point(11, 195)
        Me.TestView.Name = "TestView"
        Me.TestView.Size = New System.Drawing.Size(590, 98)
        Me.TestView.TabIndex = 93
        '
        'ManualRecordingCB
        '
        Me.ManualRecordingCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ManualRecordingCB.Location = New System.Drawing.Point(11, 50)
        Me.ManualRecordingCB.Name = "ManualRecordingCB"
        Me.ManualRecordingCB.Properties.Caption = "!Allow manual recordings"
        Me.ManualRecordingCB.Size = New System.Drawing.Size(590, 20)
        Me.ManualRecordingCB.TabIndex = 90
        '
        'AgentsTAB
        '
        Me.AgentsTAB.AutoScroll = True
        Me.AgentsTAB.Controls.Add(Me.AllAgentsCB)
        Me.AgentsTAB.Controls.Add(Me.AgentsListBox)
        Me.AgentsTAB.Name = "AgentsTAB"
        Me.AgentsTAB.Size = New System.Drawing.Size(607, 353)
        Me.AgentsTAB.Text = "!Agents"
        '
        'AllAgentsCB
        '
        Me.AllAgentsCB.EditValue = True
        Me.AllAgentsCB.Location = New System.Drawing.Point(6, 3)
        Me.AllAgentsCB.Name = "AllAgentsCB"
        Me.AllAgentsCB.Properties.Caption = "!Show all Agents"
        Me.AllAgentsCB.Size = New System.Drawing.Size(594, 20)
        Me.AllAgentsCB.TabIndex = 87
        '
        'AgentsListBox
        '
        Me.AgentsListBox.AllowDrop = True
        Me.AgentsListBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AgentsListBox.Location = New System.Drawing.Point(6, 23)
        Me.AgentsListBox.Name = "AgentsListBox"
        Me.AgentsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.AgentsListBox.Size = New System.Drawing.Size(595, 318)
        Me.AgentsListBox.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.AgentsListBox.TabIndex = 86
        '
        'BannedContactsTAB
        '
        Me.BannedContactsTAB.AutoScroll = True
        Me.BannedContactsTAB.Controls.Add(Me.BannedContacts)
        Me.BannedContactsTAB.Name = "BannedContactsTAB"
        Me.BannedContactsTAB.Size = New System.Drawing.Size(607, 353)
        Me.BannedContactsTAB.Text = "!Banned Numbers"
        '
        'BannedContacts
        '
        Me.BannedContacts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BannedContacts.Location = New System.Drawing.Point(0, 0)
        Me.BannedContacts.MinimumSize = New System.Drawing.Size(318, 196)
        Me.BannedContacts.Name = "BannedContacts"
        Me.BannedContacts.ShowCascadedMatch = False
        Me.BannedContacts.Size = New System.Drawing.Size(607, 353)
        Me.BannedContacts.TabIndex = 0
        '
        'ClassificationTabPage
        '
        Me.ClassificationTabPage.AutoScroll = True
        Me.ClassificationTabPage.Controls.Add(Me.AnyClassificationPermittedCheckEdit)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationMandatoryCheckEdit)
        Me.ClassificationTabPage.Controls.Add(Me.UseCallClassificationCheckEdit)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationForceTimeLabelControl)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationValueTextEdit)
        Me.ClassificationTabPage.Controls.Add(Me.AddClassificationSimpleButton)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationListBoxControl)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationForceTimeSpanEdit)
        Me.ClassificationTabPage.Name = "ClassificationTabPage"
        Me.ClassificationTabPage.Size = New System.Drawing.Size(607, 353)
        Me.ClassificationTabPage.Text = "Classification"
        '
        'AnyClassificationPermittedCheckEdit
        '
        Me.AnyClassificationPermittedCheckEdit.Location = New System.Drawing.Point(6, 33)
        Me.AnyClassificationPermittedCheckEdit.Name = "AnyClassificationPermittedCheckEdit"
        Me.AnyClassificationPermittedCheckEdit.Properties.Caption = "Any Classification Permitted"
        Me.AnyClassificationPermittedCheckEdit.Size = New System.Drawing.Size(312, 20)
        Me.AnyClassificationPermittedCheckEdit.TabIndex = 78
        '
        'ClassificationMandatoryCheckEdit
        '
        Me.ClassificationMandatoryCheckEdit.Location = New System.Drawing.Point(6, 51)
        Me.ClassificationMandatoryCheckEdit.Name = "ClassificationMandatoryCheckEdit"
        Me.ClassificationMandatoryCheckEdit.Properties.Caption = "Mandatory"
        Me.ClassificationMandatoryCheckEdit.Size = New System.Drawing.Size(312, 20)
        Me.ClassificationMandatoryCheckEdit.TabIndex = 77
        '
        'UseCallClassificationCheckEdit
        '
        Me.UseCallClassificationCheckEdit.Location = New System.Drawing.Point(6, 8)
        Me.UseCallClassificationCheckEdit.Name = "UseCallClassificationCheckEdit"
        Me.UseCallClassificationCheckEdit.Properties.Caption = "!Anruf Klassifizierung verwenden"
        Me.UseCallClassificationCheckEdit.Size = New System.Drawing.Size(312, 20)
        Me.UseCallClassificationCheckEdit.TabIndex = 76
        '
        'ClassificationForceTimeLabelControl
        '
        Me.ClassificationForceTimeLabelControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClassificationForceTimeLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ClassificationForceTimeLabelControl.Appearance.Options.UseBackColor = True
        Me.ClassificationForceTimeLabelControl.Appearance.Options.UseTextOptions = True
        Me.ClassificationForceTimeLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ClassificationForceTimeLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.ClassificationForceTimeLabelControl.Location = New System.Drawing.Point(275, 47)
        Me.ClassificationForceTimeLabelControl.Name = "ClassificationForceTimeLabelControl"
        Me.ClassificationForceTimeLabelControl.Size = New System.Drawing.Size(243, 13)
        Me.ClassificationForceTimeLabelControl.TabIndex = 74
        Me.ClassificationForceTimeLabelControl.Text = "!Force Time"
        '
        'ClassificationValueTextEdit
        '
        Me.ClassificationValueTextEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClassificationValueTextEdit.Location = New System.Drawing.Point(6, 76)
        Me.ClassificationValueTextEdit.Name = "ClassificationValueTextEdit"
        Me.ClassificationValueTextEdit.Size = New System.Drawing.Size(457, 20)
        Me.ClassificationValueTextEdit.TabIndex = 73
        '
        'AddClassificationSimpleButton
        '
        Me.AddClassificationSimpleButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AddClassificationSimpleButton.Location = New System.Drawing.Point(469, 76)
        Me.AddClassificationSimpleButton.Name = "AddClassificationSimpleButton"
        Me.AddClassificationSimpleButton.Size = New System.Drawing.Size(131, 20)
        Me.AddClassificationSimpleButton.TabIndex = 72
        Me.AddClassificationSimpleButton.Text = "!Add"
        '
        'ClassificationForceTimeSpanEdit
        '
        Me.ClassificationForceTimeSpanEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ClassificationForceTimeSpanEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.ClassificationForceTimeSpanEdit.EditValue = New Date(2014, 12, 5, 0, 0, 0, 0)
        Me.ClassificationForceTimeSpanEdit.Location = New System.Drawing.Point(533, 44)
        Me.ClassificationForceTimeSpanEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.ClassificationForceTimeSpanEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.ClassificationForceTimeSpanEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.ClassificationForceTimeSpanEdit.Name = "ClassificationForceTimeSpanEdit"
        Me.ClassificationForceTimeSpanEdit.Size = New System.Drawing.Size(67, 20)
        Me.ClassificationForceTimeSpanEdit.TabIndex = 75
        '
        'HolidayImages
        '
        Me.HolidayImages.ImageStream = CType(resources.GetObject("HolidayImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.HolidayImages.TransparentColor = System.Drawing.Color.Transparent
        Me.HolidayImages.Images.SetKeyName(0, "Calendar_16x16.png")
        Me.HolidayImages.Images.SetKeyName(1, "Calendar_gray_16x16.png")
        '
        'CheckConfigBTN
        '
        Me.CheckConfigBTN.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CheckConfigBTN.Location = New System.Drawing.Point(154, 407)
        Me.CheckConfigBTN.Name = "CheckConfigBTN"
        Me.CheckConfigBTN.Size = New System.Drawing.Size(142, 23)
        Me.CheckConfigBTN.TabIndex = 35
        Me.CheckConfigBTN.Text = "!Check config"
        '
        'CampaignConfigurationForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(614, 438)
        Me.Controls.Add(Me.ClearListBTN)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.CheckConfigBTN)
        Me.Controls.Add(Me.ConfigurationTABs)
        Me.Controls.Add(Me.ClassificationBarDockControlLeft)
        Me.Controls.Add(Me.ClassificationBarDockControlRight)
        Me.Controls.Add(Me.ClassificationBarDockControlBottom)
        Me.Controls.Add(Me.ClassificationBarDockControlTop)
        Me.IconOptions.ShowIcon = False
        Me.Name = "CampaignConfigurationForm"
        Me.Text = "!CampaignConfigurationForm"
        Me.BusinessHoursTAB.ResumeLayout(False)
        CType(Me.DropCallOnNoAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConstraintsTAB.ResumeLayout(False)
        CType(Me.TablesCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DsnCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContactsTAB.ResumeLayout(False)
        Me.ContactsTAB.PerformLayout()
        CType(Me.CampaignFieldsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CampaignFieldsGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassificationBarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassificationListBoxControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassificationPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SourceFields, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSNUserEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSNPwdEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ConfigurationTABs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConfigurationTABs.ResumeLayout(False)
        Me.BaseConfigTAB.ResumeLayout(False)
        CType(Me.CacheSettingsGroupControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CacheSettingsGroupControl.ResumeLayout(False)
        CType(Me.CacheRefreshTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CacheSizeAbsoluteCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CacheSize.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTMFActionsE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DTMFActionsE.ResumeLayout(False)
        Me.DTMFActionsE.PerformLayout()
        CType(Me.FixedActionTargetEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTMFGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DTMFGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PostCallE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PostCallE.ResumeLayout(False)
        Me.PostCallE.PerformLayout()
        CType(Me.PostCallEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AudioE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AudioE.ResumeLayout(False)
        Me.AudioE.PerformLayout()
        CType(Me.ConnectWaitAudioEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BroadcastAudioEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AfterworkE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AfterworkE.ResumeLayout(False)
        CType(Me.AfterworkRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ModeGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ModeGB.ResumeLayout(False)
        Me.ModeGB.PerformLayout()
        CType(Me.ExternalNameTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ContactDatasourceTypeComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MediastreamModeCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DialerModeCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DistributionTAB.ResumeLayout(False)
        CType(Me.DistributionSchemeGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DistributionSchemeGB.ResumeLayout(False)
        CType(Me.EscalateBySkillCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EscalateByLanguageCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EscalateSeperatlyCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EscalateLanguageFirstCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinLanguageQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinSkillQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.KnownAgentGroupBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KnownAgentGroupBox.ResumeLayout(False)
        CType(Me.AgentSearchTimeSpan.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StrategyTAB.ResumeLayout(False)
        Me.DialerSpecificTAB.ResumeLayout(False)
        CType(Me.GroupControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupControl1.ResumeLayout(False)
        CType(Me.CloseOnPBXErrorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AbandonedHandlingGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AbandonedHandlingGB.ResumeLayout(False)
        CType(Me.PreviewCampaignLB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CallHandlingTimesGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CallHandlingTimesGB.ResumeLayout(False)
        CType(Me.MaxConversationTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WarnConversationTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxAlertingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxTransferTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PerformanceParametersGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PerformanceParametersGB.ResumeLayout(False)
        CType(Me.MaxAllowedCallsValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxCallRateValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxLinesValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AbandonThresholdPercentValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumberDefinitionGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NumberDefinitionGB.ResumeLayout(False)
        CType(Me.NumberToPresentValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumberPrefixValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RedialTAB.ResumeLayout(False)
        CType(Me.RedialTimeConfig, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RedialTimeConfig.ResumeLayout(False)
        CType(Me.RedialtimeAtBusyValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialTimeAtSecondaryCallValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialTimeAtUnreachableValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialTimeAtAbandonValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialTimeAtNoAgentValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialTimeOccurence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.RedialTimeOccurence.ResumeLayout(False)
        CType(Me.RedialOccurencesAtNoAgentEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialOccurencesAtAbandonEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialOccurencesAtUnreachableEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialOccurencesAtSecondaryCallEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RedialOccurencesAtBusyEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HolidaysTAB.ResumeLayout(False)
        CType(Me.DialOnHolidaysRG.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CallRecordingTab.ResumeLayout(False)
        CType(Me.StoreRecordingInFileCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CallRecordingCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ManualRecordingCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AgentsTAB.ResumeLayout(False)
        CType(Me.AllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentsListBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BannedContactsTAB.ResumeLayout(False)
        Me.ClassificationTabPage.ResumeLayout(False)
        CType(Me.AnyClassificationPermittedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassificationMandatoryCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseCallClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassificationValueTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ClassificationForceTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
