Partial Class AgentProfileSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'NOTE: Die folgende Prozedur ist für den Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AllowBrowsingCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowQuickPickCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ChangeAutoCallPickCB = New DevExpress.XtraEditors.CheckEdit()
        Me.OverruleAfterworkCB = New DevExpress.XtraEditors.CheckEdit()
        Me.OverrulePauseCB = New DevExpress.XtraEditors.CheckEdit()
        Me.TabControl = New DevExpress.XtraTab.XtraTabControl()
        Me.LicensedFeaturesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.PermitQualifiedConversationsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PermitClassifiersCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseIntegratedSoftphoneCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ReportExecutionCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AgentScriptingCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SearchModuleCB = New DevExpress.XtraEditors.CheckEdit()
        Me.GraphicalUserInterfaceCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ReportDesignerCB = New DevExpress.XtraEditors.CheckEdit()
        Me.IsSupervisorCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowCallRecordingCB = New DevExpress.XtraEditors.CheckEdit()
        Me.QualificationChangePermissionsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.StatisticsPermissionTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.UIPermissionsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainerControl1 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.BreakOnScreensaveCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PermitAttachedDataChangeCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowColorschemeChangeCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowChangeTrayNotifyCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PermitChangeSignallingPOPUPCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowCultureChangeCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PermitResetLayoutCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.TableGroupingCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.SizeAndMoveLayoutElementsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.TableAddRemoveColumnsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.TableFilterCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.BreakOnSessionLockCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PermitLayoutModuleCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.MandatoryTrayNotifyCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ShowSignallingPOPUPCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.ColorSchemeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ShowClassifierTopMostCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.MandatoryColorSchemeList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.StatisticsChartLayoutCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.CultureLBL = New DevExpress.XtraEditors.LabelControl()
        Me.TableMoveColumnsCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.MandatoryCultureList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TableSortingCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.StartPageValue = New DevExpress.XtraEditors.TextEdit()
        Me.StartPageLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ConversationPermissionsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SplitContainerControl2 = New DevExpress.XtraEditors.SplitContainerControl()
        Me.AllowInternalChatCB = New DevExpress.XtraEditors.CheckEdit()
        Me.FindConversationsOfAllAgentsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowChangeHighlightAndDialImmediatelyCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowChangeAudioSignalingConversationsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PermitUnqualifiedTransferToAgentCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowChangeOutgoingNumberSuppressStateCB = New DevExpress.XtraEditors.CheckEdit()
        Me.IsEMailSupervisedCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowQuickAgentTransferCB = New DevExpress.XtraEditors.CheckEdit()
        Me.PermitUnqualifiedTransferToQueueCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowQuickACDTransferCB = New DevExpress.XtraEditors.CheckEdit()
        Me.MandatorySuppressNumberStateCB = New DevExpress.XtraEditors.CheckEdit()
        Me.MandatoryAudioSignalingConversationsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.MandatoryHighlightAndDialImmediatelyCB = New DevExpress.XtraEditors.CheckEdit()
        Me.MandatoryAutoCallPickCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ConversationVisibilityTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.HotKeyTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.HotKeyManagerControl = New myCCControls.HotKeyManagerControl()
        Me.AllowHotKeyChangesCB = New DevExpress.XtraEditors.CheckEdit()
        Me.BrowserPagesTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SoftPhonePage = New DevExpress.XtraTab.XtraTabPage()
        Me.WarnOnRichPresenceChangeCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseDoNotDisturbCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseAwayCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseForwardDefaultCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseForwardOnNoAnswerCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UseForwardOnBusyCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UsePBXRichPresenceOnActivityCB = New DevExpress.XtraEditors.CheckEdit()
        Me.UsePBXRichPresenceOnWrapupCB = New DevExpress.XtraEditors.CheckEdit()
        Me.QualifiedContactMatrixTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.QualifiedContactMatrixGrid = New DevExpress.XtraGrid.GridControl()
        Me.QualifiedContactMatrixView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.ParallelismTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.ChannelAvailibility = New myCCControls.ChannelAvailibilityConfigurationControl()
        Me.SkillVisibilityXtraTabPage = New DevExpress.XtraTab.XtraTabPage()
        Me.SkillVisibilityGridControl = New DevExpress.XtraGrid.GridControl()
        Me.SkillVisibilityGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.AudioSignalingConversationsCB = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.AllowBrowsingCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowQuickPickCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChangeAutoCallPickCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OverruleAfterworkCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.OverrulePauseCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl.SuspendLayout()
        Me.LicensedFeaturesTAB.SuspendLayout()
        CType(Me.PermitQualifiedConversationsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermitClassifiersCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseIntegratedSoftphoneCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportExecutionCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AgentScriptingCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchModuleCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GraphicalUserInterfaceCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReportDesignerCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsSupervisorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowCallRecordingCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.UIPermissionsTAB.SuspendLayout()
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl1.SuspendLayout()
        CType(Me.BreakOnScreensaveCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermitAttachedDataChangeCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowColorschemeChangeCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowChangeTrayNotifyCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermitChangeSignallingPOPUPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowCultureChangeCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermitResetLayoutCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TableGroupingCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SizeAndMoveLayoutElementsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TableAddRemoveColumnsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TableFilterCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BreakOnSessionLockCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermitLayoutModuleCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MandatoryTrayNotifyCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowSignallingPOPUPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ShowClassifierTopMostCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MandatoryColorSchemeList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StatisticsChartLayoutCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TableMoveColumnsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MandatoryCultureList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TableSortingCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StartPageValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ConversationPermissionsTAB.SuspendLayout()
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainerControl2.SuspendLayout()
        CType(Me.AllowInternalChatCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FindConversationsOfAllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowChangeHighlightAndDialImmediatelyCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowChangeAudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermitUnqualifiedTransferToAgentCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowChangeOutgoingNumberSuppressStateCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsEMailSupervisedCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowQuickAgentTransferCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PermitUnqualifiedTransferToQueueCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowQuickACDTransferCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MandatorySuppressNumberStateCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MandatoryAudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MandatoryHighlightAndDialImmediatelyCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MandatoryAutoCallPickCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.HotKeyTAB.SuspendLayout()
        CType(Me.AllowHotKeyChangesCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SoftPhonePage.SuspendLayout()
        CType(Me.WarnOnRichPresenceChangeCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseDoNotDisturbCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseAwayCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseForwardDefaultCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseForwardOnNoAnswerCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseForwardOnBusyCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsePBXRichPresenceOnActivityCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsePBXRichPresenceOnWrapupCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.QualifiedContactMatrixTAB.SuspendLayout()
        CType(Me.QualifiedContactMatrixGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.QualifiedContactMatrixView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ParallelismTAB.SuspendLayout()
        Me.SkillVisibilityXtraTabPage.SuspendLayout()
        CType(Me.SkillVisibilityGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillVisibilityGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AllowBrowsingCB
        '
        Me.AllowBrowsingCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowBrowsingCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowBrowsingCB.Location = New System.Drawing.Point(7, 43)
        Me.AllowBrowsingCB.Name = "AllowBrowsingCB"
        Me.AllowBrowsingCB.Properties.Caption = "Allow Browsing"
        Me.AllowBrowsingCB.Size = New System.Drawing.Size(1088, 19)
        Me.AllowBrowsingCB.TabIndex = 65
        '
        'AllowQuickPickCB
        '
        Me.AllowQuickPickCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowQuickPickCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowQuickPickCB.Location = New System.Drawing.Point(7, 23)
        Me.AllowQuickPickCB.Name = "AllowQuickPickCB"
        Me.AllowQuickPickCB.Properties.Caption = "Allow quickpick"
        Me.AllowQuickPickCB.Size = New System.Drawing.Size(1088, 19)
        Me.AllowQuickPickCB.TabIndex = 64
        '
        'ChangeAutoCallPickCB
        '
        Me.ChangeAutoCallPickCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChangeAutoCallPickCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ChangeAutoCallPickCB.Location = New System.Drawing.Point(3, 69)
        Me.ChangeAutoCallPickCB.Name = "ChangeAutoCallPickCB"
        Me.ChangeAutoCallPickCB.Properties.Caption = "Change autocallpick"
        Me.ChangeAutoCallPickCB.Size = New System.Drawing.Size(290, 19)
        Me.ChangeAutoCallPickCB.TabIndex = 63
        '
        'OverruleAfterworkCB
        '
        Me.OverruleAfterworkCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OverruleAfterworkCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OverruleAfterworkCB.Location = New System.Drawing.Point(0, 47)
        Me.OverruleAfterworkCB.Name = "OverruleAfterworkCB"
        Me.OverruleAfterworkCB.Properties.Caption = "Nachbearbeitung Beschränkung ignorieren"
        Me.OverruleAfterworkCB.Size = New System.Drawing.Size(304, 19)
        Me.OverruleAfterworkCB.TabIndex = 61
        '
        'OverrulePauseCB
        '
        Me.OverrulePauseCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.OverrulePauseCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OverrulePauseCB.Location = New System.Drawing.Point(3, 47)
        Me.OverrulePauseCB.Name = "OverrulePauseCB"
        Me.OverrulePauseCB.Properties.Caption = "Pause Beschränkung ignorieren"
        Me.OverrulePauseCB.Size = New System.Drawing.Size(290, 19)
        Me.OverrulePauseCB.TabIndex = 60
        '
        'TabControl
        '
        Me.TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl.HeaderAutoFill = DevExpress.Utils.DefaultBoolean.[True]
        Me.TabControl.Location = New System.Drawing.Point(0, 0)
        Me.TabControl.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.TabControl.Name = "TabControl"
        Me.TabControl.Padding = New System.Windows.Forms.Padding(4, 29, 4, 4)
        Me.TabControl.SelectedTabPage = Me.LicensedFeaturesTAB
        Me.TabControl.Size = New System.Drawing.Size(621, 551)
        Me.TabControl.TabIndex = 68
        Me.TabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.LicensedFeaturesTAB, Me.QualificationChangePermissionsTAB, Me.StatisticsPermissionTAB, Me.UIPermissionsTAB, Me.ConversationPermissionsTAB, Me.ConversationVisibilityTAB, Me.HotKeyTAB, Me.BrowserPagesTAB, Me.SoftPhonePage, Me.QualifiedContactMatrixTAB, Me.ParallelismTAB, Me.SkillVisibilityXtraTabPage})
        '
        'LicensedFeaturesTAB
        '
        Me.LicensedFeaturesTAB.AutoScroll = True
        Me.LicensedFeaturesTAB.Controls.Add(Me.PermitQualifiedConversationsCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.PermitClassifiersCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.UseIntegratedSoftphoneCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.ReportExecutionCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.AgentScriptingCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.SearchModuleCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.GraphicalUserInterfaceCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.ReportDesignerCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.IsSupervisorCheckEdit)
        Me.LicensedFeaturesTAB.Controls.Add(Me.AllowCallRecordingCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.AllowQuickPickCB)
        Me.LicensedFeaturesTAB.Controls.Add(Me.AllowBrowsingCB)
        Me.LicensedFeaturesTAB.Name = "LicensedFeaturesTAB"
        Me.LicensedFeaturesTAB.Size = New System.Drawing.Size(615, 501)
        Me.LicensedFeaturesTAB.Text = "Features"
        '
        'PermitQualifiedConversationsCB
        '
        Me.PermitQualifiedConversationsCB.Enabled = False
        Me.PermitQualifiedConversationsCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitQualifiedConversationsCB.Location = New System.Drawing.Point(7, 183)
        Me.PermitQualifiedConversationsCB.Name = "PermitQualifiedConversationsCB"
        Me.PermitQualifiedConversationsCB.Properties.Caption = "PermitQualifiedcallsCB"
        Me.PermitQualifiedConversationsCB.Size = New System.Drawing.Size(668, 19)
        Me.PermitQualifiedConversationsCB.TabIndex = 94
        '
        'PermitClassifiersCB
        '
        Me.PermitClassifiersCB.Enabled = False
        Me.PermitClassifiersCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitClassifiersCB.Location = New System.Drawing.Point(7, 163)
        Me.PermitClassifiersCB.Name = "PermitClassifiersCB"
        Me.PermitClassifiersCB.Properties.Caption = "ClassifiersCB"
        Me.PermitClassifiersCB.Size = New System.Drawing.Size(668, 19)
        Me.PermitClassifiersCB.TabIndex = 93
        '
        'UseIntegratedSoftphoneCB
        '
        Me.UseIntegratedSoftphoneCB.Enabled = False
        Me.UseIntegratedSoftphoneCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseIntegratedSoftphoneCB.Location = New System.Drawing.Point(7, 143)
        Me.UseIntegratedSoftphoneCB.Name = "UseIntegratedSoftphoneCB"
        Me.UseIntegratedSoftphoneCB.Properties.Caption = "UseIntegratedSoftphoneCB"
        Me.UseIntegratedSoftphoneCB.Size = New System.Drawing.Size(668, 19)
        Me.UseIntegratedSoftphoneCB.TabIndex = 92
        '
        'ReportExecutionCB
        '
        Me.ReportExecutionCB.Enabled = False
        Me.ReportExecutionCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ReportExecutionCB.Location = New System.Drawing.Point(7, 223)
        Me.ReportExecutionCB.Name = "ReportExecutionCB"
        Me.ReportExecutionCB.Properties.Caption = "ReportExecutionCB"
        Me.ReportExecutionCB.Size = New System.Drawing.Size(668, 19)
        Me.ReportExecutionCB.TabIndex = 90
        '
        'AgentScriptingCB
        '
        Me.AgentScriptingCB.Enabled = False
        Me.AgentScriptingCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AgentScriptingCB.Location = New System.Drawing.Point(7, 123)
        Me.AgentScriptingCB.Name = "AgentScriptingCB"
        Me.AgentScriptingCB.Properties.Caption = "AgentScriptingCB"
        Me.AgentScriptingCB.Size = New System.Drawing.Size(668, 19)
        Me.AgentScriptingCB.TabIndex = 89
        '
        'SearchModuleCB
        '
        Me.SearchModuleCB.Enabled = False
        Me.SearchModuleCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SearchModuleCB.Location = New System.Drawing.Point(7, 103)
        Me.SearchModuleCB.Name = "SearchModuleCB"
        Me.SearchModuleCB.Properties.Caption = "SearchModuleCB"
        Me.SearchModuleCB.Size = New System.Drawing.Size(668, 19)
        Me.SearchModuleCB.TabIndex = 88
        '
        'GraphicalUserInterfaceCB
        '
        Me.GraphicalUserInterfaceCB.Enabled = False
        Me.GraphicalUserInterfaceCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.GraphicalUserInterfaceCB.Location = New System.Drawing.Point(7, 83)
        Me.GraphicalUserInterfaceCB.Name = "GraphicalUserInterfaceCB"
        Me.GraphicalUserInterfaceCB.Properties.Caption = "GraphicalUserInterfaceCB"
        Me.GraphicalUserInterfaceCB.Size = New System.Drawing.Size(668, 19)
        Me.GraphicalUserInterfaceCB.TabIndex = 86
        '
        'ReportDesignerCB
        '
        Me.ReportDesignerCB.Enabled = False
        Me.ReportDesignerCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ReportDesignerCB.Location = New System.Drawing.Point(7, 203)
        Me.ReportDesignerCB.Name = "ReportDesignerCB"
        Me.ReportDesignerCB.Properties.Caption = "ReportDesignerCB"
        Me.ReportDesignerCB.Size = New System.Drawing.Size(668, 19)
        Me.ReportDesignerCB.TabIndex = 85
        '
        'IsSupervisorCheckEdit
        '
        Me.IsSupervisorCheckEdit.Enabled = False
        Me.IsSupervisorCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.IsSupervisorCheckEdit.Location = New System.Drawing.Point(7, 63)
        Me.IsSupervisorCheckEdit.Name = "IsSupervisorCheckEdit"
        Me.IsSupervisorCheckEdit.Properties.Caption = "Is Supervisor"
        Me.IsSupervisorCheckEdit.Size = New System.Drawing.Size(668, 19)
        Me.IsSupervisorCheckEdit.TabIndex = 84
        '
        'AllowCallRecordingCB
        '
        Me.AllowCallRecordingCB.Enabled = False
        Me.AllowCallRecordingCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowCallRecordingCB.Location = New System.Drawing.Point(7, 3)
        Me.AllowCallRecordingCB.Name = "AllowCallRecordingCB"
        Me.AllowCallRecordingCB.Properties.Caption = "Allow Qualified Call Recording"
        Me.AllowCallRecordingCB.Size = New System.Drawing.Size(668, 19)
        Me.AllowCallRecordingCB.TabIndex = 82
        '
        'QualificationChangePermissionsTAB
        '
        Me.QualificationChangePermissionsTAB.AutoScroll = True
        Me.QualificationChangePermissionsTAB.FireScrollEventOnMouseWheel = True
        Me.QualificationChangePermissionsTAB.Name = "QualificationChangePermissionsTAB"
        Me.QualificationChangePermissionsTAB.Size = New System.Drawing.Size(615, 501)
        Me.QualificationChangePermissionsTAB.Text = "QualificationSettings"
        '
        'StatisticsPermissionTAB
        '
        Me.StatisticsPermissionTAB.AutoScroll = True
        Me.StatisticsPermissionTAB.FireScrollEventOnMouseWheel = True
        Me.StatisticsPermissionTAB.Name = "StatisticsPermissionTAB"
        Me.StatisticsPermissionTAB.Size = New System.Drawing.Size(615, 501)
        Me.StatisticsPermissionTAB.Text = "Statistics Visibility"
        '
        'UIPermissionsTAB
        '
        Me.UIPermissionsTAB.AutoScroll = True
        Me.UIPermissionsTAB.Controls.Add(Me.SplitContainerControl1)
        Me.UIPermissionsTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.UIPermissionsTAB.Name = "UIPermissionsTAB"
        Me.UIPermissionsTAB.Size = New System.Drawing.Size(615, 501)
        Me.UIPermissionsTAB.Text = "Permissions User Interface"
        '
        'SplitContainerControl1
        '
        Me.SplitContainerControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl1.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.None
        Me.SplitContainerControl1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl1.Name = "SplitContainerControl1"
        '
        'SplitContainerControl1.Panel1
        '
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.AudioSignalingConversationsCB)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.BreakOnScreensaveCB)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PermitAttachedDataChangeCheckEdit)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.AllowColorschemeChangeCB)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.AllowChangeTrayNotifyCB)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PermitChangeSignallingPOPUPCheckEdit)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.AllowCultureChangeCB)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.PermitResetLayoutCheckEdit)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.TableGroupingCheckEdit)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.SizeAndMoveLayoutElementsCheckEdit)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.TableAddRemoveColumnsCheckEdit)
        Me.SplitContainerControl1.Panel1.Controls.Add(Me.TableFilterCheckEdit)
        Me.SplitContainerControl1.Panel1.Text = "Panel1"
        '
        'SplitContainerControl1.Panel2
        '
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.BreakOnSessionLockCB)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.PermitLayoutModuleCheckEdit)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.MandatoryTrayNotifyCB)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.ShowSignallingPOPUPCheckEdit)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.ColorSchemeLBL)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.ShowClassifierTopMostCheckEdit)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.MandatoryColorSchemeList)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.StatisticsChartLayoutCheckEdit)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.CultureLBL)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.TableMoveColumnsCheckEdit)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.MandatoryCultureList)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.TableSortingCheckEdit)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.StartPageValue)
        Me.SplitContainerControl1.Panel2.Controls.Add(Me.StartPageLBL)
        Me.SplitContainerControl1.Panel2.Text = "Panel2"
        Me.SplitContainerControl1.Size = New System.Drawing.Size(615, 501)
        Me.SplitContainerControl1.SplitterPosition = 307
        Me.SplitContainerControl1.TabIndex = 112
        Me.SplitContainerControl1.Text = "SplitContainerControl1"
        '
        'BreakOnScreensaveCB
        '
        Me.BreakOnScreensaveCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BreakOnScreensaveCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BreakOnScreensaveCB.Location = New System.Drawing.Point(18, 3)
        Me.BreakOnScreensaveCB.Name = "BreakOnScreensaveCB"
        Me.BreakOnScreensaveCB.Properties.Caption = "BreakOnScreensave"
        Me.BreakOnScreensaveCB.Size = New System.Drawing.Size(284, 19)
        Me.BreakOnScreensaveCB.TabIndex = 89
        '
        'PermitAttachedDataChangeCheckEdit
        '
        Me.PermitAttachedDataChangeCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PermitAttachedDataChangeCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitAttachedDataChangeCheckEdit.Location = New System.Drawing.Point(18, 185)
        Me.PermitAttachedDataChangeCheckEdit.Name = "PermitAttachedDataChangeCheckEdit"
        Me.PermitAttachedDataChangeCheckEdit.Properties.Caption = "PermitAttachedDataChange"
        Me.PermitAttachedDataChangeCheckEdit.Size = New System.Drawing.Size(284, 19)
        Me.PermitAttachedDataChangeCheckEdit.TabIndex = 111
        '
        'AllowColorschemeChangeCB
        '
        Me.AllowColorschemeChangeCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowColorschemeChangeCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowColorschemeChangeCB.Location = New System.Drawing.Point(18, 210)
        Me.AllowColorschemeChangeCB.Name = "AllowColorschemeChangeCB"
        Me.AllowColorschemeChangeCB.Properties.Caption = "AllowColorschemeChange"
        Me.AllowColorschemeChangeCB.Size = New System.Drawing.Size(284, 19)
        Me.AllowColorschemeChangeCB.TabIndex = 79
        '
        'AllowChangeTrayNotifyCB
        '
        Me.AllowChangeTrayNotifyCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowChangeTrayNotifyCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowChangeTrayNotifyCB.Location = New System.Drawing.Point(18, 22)
        Me.AllowChangeTrayNotifyCB.Name = "AllowChangeTrayNotifyCB"
        Me.AllowChangeTrayNotifyCB.Properties.Caption = "AllowChangeTrayNotify"
        Me.AllowChangeTrayNotifyCB.Size = New System.Drawing.Size(284, 19)
        Me.AllowChangeTrayNotifyCB.TabIndex = 80
        '
        'PermitChangeSignallingPOPUPCheckEdit
        '
        Me.PermitChangeSignallingPOPUPCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PermitChangeSignallingPOPUPCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitChangeSignallingPOPUPCheckEdit.Location = New System.Drawing.Point(18, 160)
        Me.PermitChangeSignallingPOPUPCheckEdit.Name = "PermitChangeSignallingPOPUPCheckEdit"
        Me.PermitChangeSignallingPOPUPCheckEdit.Properties.Caption = "AllowChangeSignallingPOP"
        Me.PermitChangeSignallingPOPUPCheckEdit.Size = New System.Drawing.Size(284, 19)
        Me.PermitChangeSignallingPOPUPCheckEdit.TabIndex = 109
        '
        'AllowCultureChangeCB
        '
        Me.AllowCultureChangeCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowCultureChangeCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowCultureChangeCB.Location = New System.Drawing.Point(18, 232)
        Me.AllowCultureChangeCB.Name = "AllowCultureChangeCB"
        Me.AllowCultureChangeCB.Properties.Caption = "AllowLanguageChange"
        Me.AllowCultureChangeCB.Size = New System.Drawing.Size(284, 19)
        Me.AllowCultureChangeCB.TabIndex = 86
        '
        'PermitResetLayoutCheckEdit
        '
        Me.PermitResetLayoutCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PermitResetLayoutCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitResetLayoutCheckEdit.Location = New System.Drawing.Point(18, 135)
        Me.PermitResetLayoutCheckEdit.Name = "PermitResetLayoutCheckEdit"
        Me.PermitResetLayoutCheckEdit.Properties.Caption = "Permit layout reset"
        Me.PermitResetLayoutCheckEdit.Size = New System.Drawing.Size(284, 19)
        Me.PermitResetLayoutCheckEdit.TabIndex = 94
        '
        'TableGroupingCheckEdit
        '
        Me.TableGroupingCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableGroupingCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TableGroupingCheckEdit.Location = New System.Drawing.Point(18, 44)
        Me.TableGroupingCheckEdit.Name = "TableGroupingCheckEdit"
        Me.TableGroupingCheckEdit.Properties.Caption = "TableGrouping"
        Me.TableGroupingCheckEdit.Size = New System.Drawing.Size(284, 19)
        Me.TableGroupingCheckEdit.TabIndex = 100
        '
        'SizeAndMoveLayoutElementsCheckEdit
        '
        Me.SizeAndMoveLayoutElementsCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SizeAndMoveLayoutElementsCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SizeAndMoveLayoutElementsCheckEdit.Location = New System.Drawing.Point(18, 110)
        Me.SizeAndMoveLayoutElementsCheckEdit.Name = "SizeAndMoveLayoutElementsCheckEdit"
        Me.SizeAndMoveLayoutElementsCheckEdit.Properties.Caption = "SizeAndMoveLayoutElements"
        Me.SizeAndMoveLayoutElementsCheckEdit.Size = New System.Drawing.Size(284, 19)
        Me.SizeAndMoveLayoutElementsCheckEdit.TabIndex = 106
        '
        'TableAddRemoveColumnsCheckEdit
        '
        Me.TableAddRemoveColumnsCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableAddRemoveColumnsCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TableAddRemoveColumnsCheckEdit.Location = New System.Drawing.Point(18, 66)
        Me.TableAddRemoveColumnsCheckEdit.Name = "TableAddRemoveColumnsCheckEdit"
        Me.TableAddRemoveColumnsCheckEdit.Properties.Caption = "AddRemoveColumns"
        Me.TableAddRemoveColumnsCheckEdit.Size = New System.Drawing.Size(284, 19)
        Me.TableAddRemoveColumnsCheckEdit.TabIndex = 101
        '
        'TableFilterCheckEdit
        '
        Me.TableFilterCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableFilterCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TableFilterCheckEdit.Location = New System.Drawing.Point(18, 88)
        Me.TableFilterCheckEdit.Name = "TableFilterCheckEdit"
        Me.TableFilterCheckEdit.Properties.Caption = "TableFilter"
        Me.TableFilterCheckEdit.Size = New System.Drawing.Size(284, 19)
        Me.TableFilterCheckEdit.TabIndex = 104
        '
        'BreakOnSessionLockCB
        '
        Me.BreakOnSessionLockCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BreakOnSessionLockCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BreakOnSessionLockCB.Location = New System.Drawing.Point(19, 3)
        Me.BreakOnSessionLockCB.Name = "BreakOnSessionLockCB"
        Me.BreakOnSessionLockCB.Properties.Caption = "BreakOnSessionLock"
        Me.BreakOnSessionLockCB.Size = New System.Drawing.Size(269, 19)
        Me.BreakOnSessionLockCB.TabIndex = 90
        '
        'PermitLayoutModuleCheckEdit
        '
        Me.PermitLayoutModuleCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PermitLayoutModuleCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitLayoutModuleCheckEdit.Location = New System.Drawing.Point(19, 135)
        Me.PermitLayoutModuleCheckEdit.Name = "PermitLayoutModuleCheckEdit"
        Me.PermitLayoutModuleCheckEdit.Properties.Caption = "PermitLayoutModule"
        Me.PermitLayoutModuleCheckEdit.Size = New System.Drawing.Size(269, 19)
        Me.PermitLayoutModuleCheckEdit.TabIndex = 110
        '
        'MandatoryTrayNotifyCB
        '
        Me.MandatoryTrayNotifyCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MandatoryTrayNotifyCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MandatoryTrayNotifyCB.Location = New System.Drawing.Point(19, 22)
        Me.MandatoryTrayNotifyCB.Name = "MandatoryTrayNotifyCB"
        Me.MandatoryTrayNotifyCB.Properties.Caption = "MandatoryTrayNotify"
        Me.MandatoryTrayNotifyCB.Size = New System.Drawing.Size(269, 19)
        Me.MandatoryTrayNotifyCB.TabIndex = 76
        '
        'ShowSignallingPOPUPCheckEdit
        '
        Me.ShowSignallingPOPUPCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShowSignallingPOPUPCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ShowSignallingPOPUPCheckEdit.Location = New System.Drawing.Point(19, 160)
        Me.ShowSignallingPOPUPCheckEdit.Name = "ShowSignallingPOPUPCheckEdit"
        Me.ShowSignallingPOPUPCheckEdit.Properties.Caption = "MandatorySignallingPOP"
        Me.ShowSignallingPOPUPCheckEdit.Size = New System.Drawing.Size(269, 19)
        Me.ShowSignallingPOPUPCheckEdit.TabIndex = 108
        '
        'ColorSchemeLBL
        '
        Me.ColorSchemeLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ColorSchemeLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ColorSchemeLBL.Appearance.Options.UseBackColor = True
        Me.ColorSchemeLBL.Appearance.Options.UseTextOptions = True
        Me.ColorSchemeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ColorSchemeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.ColorSchemeLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ColorSchemeLBL.Location = New System.Drawing.Point(19, 212)
        Me.ColorSchemeLBL.Name = "ColorSchemeLBL"
        Me.ColorSchemeLBL.Size = New System.Drawing.Size(130, 13)
        Me.ColorSchemeLBL.TabIndex = 78
        Me.ColorSchemeLBL.Text = "ColorSchemeLBL"
        '
        'ShowClassifierTopMostCheckEdit
        '
        Me.ShowClassifierTopMostCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ShowClassifierTopMostCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ShowClassifierTopMostCheckEdit.Location = New System.Drawing.Point(19, 110)
        Me.ShowClassifierTopMostCheckEdit.Name = "ShowClassifierTopMostCheckEdit"
        Me.ShowClassifierTopMostCheckEdit.Properties.Caption = "ShowClassifierTopMost"
        Me.ShowClassifierTopMostCheckEdit.Size = New System.Drawing.Size(269, 19)
        Me.ShowClassifierTopMostCheckEdit.TabIndex = 107
        '
        'MandatoryColorSchemeList
        '
        Me.MandatoryColorSchemeList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MandatoryColorSchemeList.Location = New System.Drawing.Point(155, 205)
        Me.MandatoryColorSchemeList.Name = "MandatoryColorSchemeList"
        Me.MandatoryColorSchemeList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MandatoryColorSchemeList.Properties.Sorted = True
        Me.MandatoryColorSchemeList.Size = New System.Drawing.Size(133, 20)
        Me.MandatoryColorSchemeList.TabIndex = 71
        '
        'StatisticsChartLayoutCheckEdit
        '
        Me.StatisticsChartLayoutCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StatisticsChartLayoutCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.StatisticsChartLayoutCheckEdit.Location = New System.Drawing.Point(19, 88)
        Me.StatisticsChartLayoutCheckEdit.Name = "StatisticsChartLayoutCheckEdit"
        Me.StatisticsChartLayoutCheckEdit.Properties.Caption = "StatisticsChartLayout"
        Me.StatisticsChartLayoutCheckEdit.Size = New System.Drawing.Size(269, 19)
        Me.StatisticsChartLayoutCheckEdit.TabIndex = 105
        '
        'CultureLBL
        '
        Me.CultureLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CultureLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.CultureLBL.Appearance.Options.UseBackColor = True
        Me.CultureLBL.Appearance.Options.UseTextOptions = True
        Me.CultureLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CultureLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.CultureLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.CultureLBL.Location = New System.Drawing.Point(19, 234)
        Me.CultureLBL.Name = "CultureLBL"
        Me.CultureLBL.Size = New System.Drawing.Size(130, 13)
        Me.CultureLBL.TabIndex = 85
        Me.CultureLBL.Text = "CultureLBL"
        '
        'TableMoveColumnsCheckEdit
        '
        Me.TableMoveColumnsCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableMoveColumnsCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TableMoveColumnsCheckEdit.Location = New System.Drawing.Point(19, 66)
        Me.TableMoveColumnsCheckEdit.Name = "TableMoveColumnsCheckEdit"
        Me.TableMoveColumnsCheckEdit.Properties.Caption = "MoveColumns"
        Me.TableMoveColumnsCheckEdit.Size = New System.Drawing.Size(269, 19)
        Me.TableMoveColumnsCheckEdit.TabIndex = 103
        '
        'MandatoryCultureList
        '
        Me.MandatoryCultureList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MandatoryCultureList.Location = New System.Drawing.Point(155, 227)
        Me.MandatoryCultureList.Name = "MandatoryCultureList"
        Me.MandatoryCultureList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MandatoryCultureList.Properties.Sorted = True
        Me.MandatoryCultureList.Size = New System.Drawing.Size(133, 20)
        Me.MandatoryCultureList.TabIndex = 84
        '
        'TableSortingCheckEdit
        '
        Me.TableSortingCheckEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableSortingCheckEdit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TableSortingCheckEdit.Location = New System.Drawing.Point(19, 44)
        Me.TableSortingCheckEdit.Name = "TableSortingCheckEdit"
        Me.TableSortingCheckEdit.Properties.Caption = "TableSorting"
        Me.TableSortingCheckEdit.Size = New System.Drawing.Size(269, 19)
        Me.TableSortingCheckEdit.TabIndex = 102
        '
        'StartPageValue
        '
        Me.StartPageValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartPageValue.Location = New System.Drawing.Point(155, 253)
        Me.StartPageValue.Name = "StartPageValue"
        Me.StartPageValue.Size = New System.Drawing.Size(133, 20)
        Me.StartPageValue.TabIndex = 87
        '
        'StartPageLBL
        '
        Me.StartPageLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StartPageLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.StartPageLBL.Appearance.Options.UseBackColor = True
        Me.StartPageLBL.Appearance.Options.UseTextOptions = True
        Me.StartPageLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.StartPageLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.StartPageLBL.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.StartPageLBL.Location = New System.Drawing.Point(19, 257)
        Me.StartPageLBL.Name = "StartPageLBL"
        Me.StartPageLBL.Size = New System.Drawing.Size(130, 13)
        Me.StartPageLBL.TabIndex = 88
        Me.StartPageLBL.Text = "StartPageLBL"
        '
        'ConversationPermissionsTAB
        '
        Me.ConversationPermissionsTAB.Controls.Add(Me.SplitContainerControl2)
        Me.ConversationPermissionsTAB.Name = "ConversationPermissionsTAB"
        Me.ConversationPermissionsTAB.Size = New System.Drawing.Size(615, 501)
        Me.ConversationPermissionsTAB.Text = "Permissions Conversations"
        '
        'SplitContainerControl2
        '
        Me.SplitContainerControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainerControl2.FixedPanel = DevExpress.XtraEditors.SplitFixedPanel.None
        Me.SplitContainerControl2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainerControl2.Name = "SplitContainerControl2"
        '
        'SplitContainerControl2.Panel1
        '
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.AllowInternalChatCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.FindConversationsOfAllAgentsCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.AllowChangeHighlightAndDialImmediatelyCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.AllowChangeAudioSignalingConversationsCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.PermitUnqualifiedTransferToAgentCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.OverrulePauseCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.ChangeAutoCallPickCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.AllowChangeOutgoingNumberSuppressStateCB)
        Me.SplitContainerControl2.Panel1.Controls.Add(Me.IsEMailSupervisedCB)
        Me.SplitContainerControl2.Panel1.Text = "Panel1"
        '
        'SplitContainerControl2.Panel2
        '
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.AllowQuickAgentTransferCB)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.PermitUnqualifiedTransferToQueueCB)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.AllowQuickACDTransferCB)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.MandatorySuppressNumberStateCB)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.MandatoryAudioSignalingConversationsCB)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.MandatoryHighlightAndDialImmediatelyCB)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.MandatoryAutoCallPickCB)
        Me.SplitContainerControl2.Panel2.Controls.Add(Me.OverruleAfterworkCB)
        Me.SplitContainerControl2.Panel2.Text = "Panel2"
        Me.SplitContainerControl2.Size = New System.Drawing.Size(615, 501)
        Me.SplitContainerControl2.SplitterPosition = 294
        Me.SplitContainerControl2.TabIndex = 103
        Me.SplitContainerControl2.Text = "SplitContainerControl2"
        '
        'AllowInternalChatCB
        '
        Me.AllowInternalChatCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowInternalChatCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowInternalChatCB.Location = New System.Drawing.Point(3, 3)
        Me.AllowInternalChatCB.Name = "AllowInternalChatCB"
        Me.AllowInternalChatCB.Properties.Caption = "Allow Chat"
        Me.AllowInternalChatCB.Size = New System.Drawing.Size(290, 19)
        Me.AllowInternalChatCB.TabIndex = 81
        '
        'FindConversationsOfAllAgentsCB
        '
        Me.FindConversationsOfAllAgentsCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FindConversationsOfAllAgentsCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.FindConversationsOfAllAgentsCB.Location = New System.Drawing.Point(3, 185)
        Me.FindConversationsOfAllAgentsCB.Name = "FindConversationsOfAllAgentsCB"
        Me.FindConversationsOfAllAgentsCB.Properties.Caption = "Find for all Agents"
        Me.FindConversationsOfAllAgentsCB.Size = New System.Drawing.Size(290, 19)
        Me.FindConversationsOfAllAgentsCB.TabIndex = 102
        '
        'AllowChangeHighlightAndDialImmediatelyCB
        '
        Me.AllowChangeHighlightAndDialImmediatelyCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowChangeHighlightAndDialImmediatelyCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowChangeHighlightAndDialImmediatelyCB.Location = New System.Drawing.Point(3, 91)
        Me.AllowChangeHighlightAndDialImmediatelyCB.Name = "AllowChangeHighlightAndDialImmediatelyCB"
        Me.AllowChangeHighlightAndDialImmediatelyCB.Properties.Caption = "AllowChangeHighlightAndDialImmediately"
        Me.AllowChangeHighlightAndDialImmediatelyCB.Size = New System.Drawing.Size(290, 19)
        Me.AllowChangeHighlightAndDialImmediatelyCB.TabIndex = 96
        '
        'AllowChangeAudioSignalingConversationsCB
        '
        Me.AllowChangeAudioSignalingConversationsCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowChangeAudioSignalingConversationsCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowChangeAudioSignalingConversationsCB.Location = New System.Drawing.Point(3, 113)
        Me.AllowChangeAudioSignalingConversationsCB.Name = "AllowChangeAudioSignalingConversationsCB"
        Me.AllowChangeAudioSignalingConversationsCB.Properties.Caption = "EnableAudioSignalingConversations"
        Me.AllowChangeAudioSignalingConversationsCB.Size = New System.Drawing.Size(290, 19)
        Me.AllowChangeAudioSignalingConversationsCB.TabIndex = 98
        '
        'PermitUnqualifiedTransferToAgentCB
        '
        Me.PermitUnqualifiedTransferToAgentCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PermitUnqualifiedTransferToAgentCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitUnqualifiedTransferToAgentCB.Location = New System.Drawing.Point(3, 160)
        Me.PermitUnqualifiedTransferToAgentCB.Name = "PermitUnqualifiedTransferToAgentCB"
        Me.PermitUnqualifiedTransferToAgentCB.Properties.Caption = "PermitUnqualifiedTransferToAgentCB"
        Me.PermitUnqualifiedTransferToAgentCB.Size = New System.Drawing.Size(290, 19)
        Me.PermitUnqualifiedTransferToAgentCB.TabIndex = 100
        '
        'AllowChangeOutgoingNumberSuppressStateCB
        '
        Me.AllowChangeOutgoingNumberSuppressStateCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowChangeOutgoingNumberSuppressStateCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowChangeOutgoingNumberSuppressStateCB.Location = New System.Drawing.Point(3, 135)
        Me.AllowChangeOutgoingNumberSuppressStateCB.Name = "AllowChangeOutgoingNumberSuppressStateCB"
        Me.AllowChangeOutgoingNumberSuppressStateCB.Properties.Caption = "AllowChangeTrayNotify"
        Me.AllowChangeOutgoingNumberSuppressStateCB.Size = New System.Drawing.Size(290, 19)
        Me.AllowChangeOutgoingNumberSuppressStateCB.TabIndex = 97
        '
        'IsEMailSupervisedCB
        '
        Me.IsEMailSupervisedCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.IsEMailSupervisedCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.IsEMailSupervisedCB.Location = New System.Drawing.Point(3, 25)
        Me.IsEMailSupervisedCB.Name = "IsEMailSupervisedCB"
        Me.IsEMailSupervisedCB.Properties.Caption = "Is supervised"
        Me.IsEMailSupervisedCB.Size = New System.Drawing.Size(290, 19)
        Me.IsEMailSupervisedCB.TabIndex = 93
        '
        'AllowQuickAgentTransferCB
        '
        Me.AllowQuickAgentTransferCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowQuickAgentTransferCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowQuickAgentTransferCB.Location = New System.Drawing.Point(0, 3)
        Me.AllowQuickAgentTransferCB.Name = "AllowQuickAgentTransferCB"
        Me.AllowQuickAgentTransferCB.Properties.Caption = "Allow quick agent transfer"
        Me.AllowQuickAgentTransferCB.Size = New System.Drawing.Size(304, 19)
        Me.AllowQuickAgentTransferCB.TabIndex = 91
        '
        'PermitUnqualifiedTransferToQueueCB
        '
        Me.PermitUnqualifiedTransferToQueueCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PermitUnqualifiedTransferToQueueCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.PermitUnqualifiedTransferToQueueCB.Location = New System.Drawing.Point(0, 160)
        Me.PermitUnqualifiedTransferToQueueCB.Name = "PermitUnqualifiedTransferToQueueCB"
        Me.PermitUnqualifiedTransferToQueueCB.Properties.Caption = "PermitUnqualifiedTransferToQueue"
        Me.PermitUnqualifiedTransferToQueueCB.Size = New System.Drawing.Size(303, 19)
        Me.PermitUnqualifiedTransferToQueueCB.TabIndex = 101
        '
        'AllowQuickACDTransferCB
        '
        Me.AllowQuickACDTransferCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllowQuickACDTransferCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowQuickACDTransferCB.Location = New System.Drawing.Point(0, 25)
        Me.AllowQuickACDTransferCB.Name = "AllowQuickACDTransferCB"
        Me.AllowQuickACDTransferCB.Properties.Caption = "Allow quick ACD transfer"
        Me.AllowQuickACDTransferCB.Size = New System.Drawing.Size(304, 19)
        Me.AllowQuickACDTransferCB.TabIndex = 92
        '
        'MandatorySuppressNumberStateCB
        '
        Me.MandatorySuppressNumberStateCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MandatorySuppressNumberStateCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MandatorySuppressNumberStateCB.Location = New System.Drawing.Point(0, 135)
        Me.MandatorySuppressNumberStateCB.Name = "MandatorySuppressNumberStateCB"
        Me.MandatorySuppressNumberStateCB.Properties.Caption = "MandatoryTrayNotify"
        Me.MandatorySuppressNumberStateCB.Size = New System.Drawing.Size(304, 19)
        Me.MandatorySuppressNumberStateCB.TabIndex = 96
        '
        'MandatoryAudioSignalingConversationsCB
        '
        Me.MandatoryAudioSignalingConversationsCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MandatoryAudioSignalingConversationsCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MandatoryAudioSignalingConversationsCB.Location = New System.Drawing.Point(0, 113)
        Me.MandatoryAudioSignalingConversationsCB.Name = "MandatoryAudioSignalingConversationsCB"
        Me.MandatoryAudioSignalingConversationsCB.Properties.Caption = "MandatoryAudioSignalingConversations"
        Me.MandatoryAudioSignalingConversationsCB.Size = New System.Drawing.Size(304, 19)
        Me.MandatoryAudioSignalingConversationsCB.TabIndex = 99
        '
        'MandatoryHighlightAndDialImmediatelyCB
        '
        Me.MandatoryHighlightAndDialImmediatelyCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MandatoryHighlightAndDialImmediatelyCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MandatoryHighlightAndDialImmediatelyCB.Location = New System.Drawing.Point(0, 91)
        Me.MandatoryHighlightAndDialImmediatelyCB.Name = "MandatoryHighlightAndDialImmediatelyCB"
        Me.MandatoryHighlightAndDialImmediatelyCB.Properties.Caption = "MandatoryAllowChangeHighlightAndDialImmediately"
        Me.MandatoryHighlightAndDialImmediatelyCB.Size = New System.Drawing.Size(304, 19)
        Me.MandatoryHighlightAndDialImmediatelyCB.TabIndex = 95
        '
        'MandatoryAutoCallPickCB
        '
        Me.MandatoryAutoCallPickCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MandatoryAutoCallPickCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MandatoryAutoCallPickCB.Location = New System.Drawing.Point(0, 69)
        Me.MandatoryAutoCallPickCB.Name = "MandatoryAutoCallPickCB"
        Me.MandatoryAutoCallPickCB.Properties.Caption = "Mandatory autocallpick"
        Me.MandatoryAutoCallPickCB.Size = New System.Drawing.Size(304, 19)
        Me.MandatoryAutoCallPickCB.TabIndex = 82
        '
        'ConversationVisibilityTAB
        '
        Me.ConversationVisibilityTAB.AutoScroll = True
        Me.ConversationVisibilityTAB.Name = "ConversationVisibilityTAB"
        Me.ConversationVisibilityTAB.Size = New System.Drawing.Size(615, 501)
        Me.ConversationVisibilityTAB.Text = "Visibility"
        '
        'HotKeyTAB
        '
        Me.HotKeyTAB.AutoScroll = True
        Me.HotKeyTAB.Controls.Add(Me.HotKeyManagerControl)
        Me.HotKeyTAB.Controls.Add(Me.AllowHotKeyChangesCB)
        Me.HotKeyTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.HotKeyTAB.Name = "HotKeyTAB"
        Me.HotKeyTAB.Size = New System.Drawing.Size(615, 501)
        Me.HotKeyTAB.Text = "Hotkeys"
        '
        'HotKeyManagerControl
        '
        Me.HotKeyManagerControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HotKeyManagerControl.Location = New System.Drawing.Point(0, 0)
        Me.HotKeyManagerControl.Name = "HotKeyManagerControl"
        Me.HotKeyManagerControl.Size = New System.Drawing.Size(615, 501)
        Me.HotKeyManagerControl.TabIndex = 42
        '
        'AllowHotKeyChangesCB
        '
        Me.AllowHotKeyChangesCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AllowHotKeyChangesCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AllowHotKeyChangesCB.Location = New System.Drawing.Point(3, 426)
        Me.AllowHotKeyChangesCB.Name = "AllowHotKeyChangesCB"
        Me.AllowHotKeyChangesCB.Properties.Caption = "Mandatory Hot keys ON"
        Me.AllowHotKeyChangesCB.Size = New System.Drawing.Size(262, 19)
        Me.AllowHotKeyChangesCB.TabIndex = 41
        '
        'BrowserPagesTAB
        '
        Me.BrowserPagesTAB.AutoScroll = True
        Me.BrowserPagesTAB.Name = "BrowserPagesTAB"
        Me.BrowserPagesTAB.Size = New System.Drawing.Size(615, 501)
        Me.BrowserPagesTAB.Text = "URLs"
        '
        'SoftPhonePage
        '
        Me.SoftPhonePage.AutoScroll = True
        Me.SoftPhonePage.Controls.Add(Me.WarnOnRichPresenceChangeCB)
        Me.SoftPhonePage.Controls.Add(Me.UseDoNotDisturbCB)
        Me.SoftPhonePage.Controls.Add(Me.UseAwayCB)
        Me.SoftPhonePage.Controls.Add(Me.UseForwardDefaultCB)
        Me.SoftPhonePage.Controls.Add(Me.UseForwardOnNoAnswerCB)
        Me.SoftPhonePage.Controls.Add(Me.UseForwardOnBusyCB)
        Me.SoftPhonePage.Controls.Add(Me.UsePBXRichPresenceOnActivityCB)
        Me.SoftPhonePage.Controls.Add(Me.UsePBXRichPresenceOnWrapupCB)
        Me.SoftPhonePage.Name = "SoftPhonePage"
        Me.SoftPhonePage.Size = New System.Drawing.Size(615, 501)
        Me.SoftPhonePage.Text = "Softphone"
        '
        'WarnOnRichPresenceChangeCB
        '
        Me.WarnOnRichPresenceChangeCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WarnOnRichPresenceChangeCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.WarnOnRichPresenceChangeCB.Location = New System.Drawing.Point(3, 136)
        Me.WarnOnRichPresenceChangeCB.Name = "WarnOnRichPresenceChangeCB"
        Me.WarnOnRichPresenceChangeCB.Properties.Caption = "WarnOnRichPresenceChangeCB"
        Me.WarnOnRichPresenceChangeCB.Size = New System.Drawing.Size(777, 19)
        Me.WarnOnRichPresenceChangeCB.TabIndex = 96
        '
        'UseDoNotDisturbCB
        '
        Me.UseDoNotDisturbCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseDoNotDisturbCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseDoNotDisturbCB.Location = New System.Drawing.Point(3, 117)
        Me.UseDoNotDisturbCB.Name = "UseDoNotDisturbCB"
        Me.UseDoNotDisturbCB.Properties.Caption = "UseDoNotDisturbCB"
        Me.UseDoNotDisturbCB.Size = New System.Drawing.Size(777, 19)
        Me.UseDoNotDisturbCB.TabIndex = 95
        '
        'UseAwayCB
        '
        Me.UseAwayCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseAwayCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseAwayCB.Location = New System.Drawing.Point(3, 98)
        Me.UseAwayCB.Name = "UseAwayCB"
        Me.UseAwayCB.Properties.Caption = "Use AwayCB"
        Me.UseAwayCB.Size = New System.Drawing.Size(777, 19)
        Me.UseAwayCB.TabIndex = 94
        '
        'UseForwardDefaultCB
        '
        Me.UseForwardDefaultCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseForwardDefaultCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseForwardDefaultCB.Location = New System.Drawing.Point(3, 79)
        Me.UseForwardDefaultCB.Name = "UseForwardDefaultCB"
        Me.UseForwardDefaultCB.Properties.Caption = "Use ForwardDefault"
        Me.UseForwardDefaultCB.Size = New System.Drawing.Size(777, 19)
        Me.UseForwardDefaultCB.TabIndex = 93
        '
        'UseForwardOnNoAnswerCB
        '
        Me.UseForwardOnNoAnswerCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseForwardOnNoAnswerCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseForwardOnNoAnswerCB.Location = New System.Drawing.Point(3, 60)
        Me.UseForwardOnNoAnswerCB.Name = "UseForwardOnNoAnswerCB"
        Me.UseForwardOnNoAnswerCB.Properties.Caption = "Use ForwardOnNoAnswer"
        Me.UseForwardOnNoAnswerCB.Size = New System.Drawing.Size(777, 19)
        Me.UseForwardOnNoAnswerCB.TabIndex = 92
        '
        'UseForwardOnBusyCB
        '
        Me.UseForwardOnBusyCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UseForwardOnBusyCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseForwardOnBusyCB.Location = New System.Drawing.Point(3, 41)
        Me.UseForwardOnBusyCB.Name = "UseForwardOnBusyCB"
        Me.UseForwardOnBusyCB.Properties.Caption = "Use ForwardOnBusy"
        Me.UseForwardOnBusyCB.Size = New System.Drawing.Size(777, 19)
        Me.UseForwardOnBusyCB.TabIndex = 91
        '
        'UsePBXRichPresenceOnActivityCB
        '
        Me.UsePBXRichPresenceOnActivityCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UsePBXRichPresenceOnActivityCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UsePBXRichPresenceOnActivityCB.Location = New System.Drawing.Point(3, 3)
        Me.UsePBXRichPresenceOnActivityCB.Name = "UsePBXRichPresenceOnActivityCB"
        Me.UsePBXRichPresenceOnActivityCB.Properties.Caption = "Rich Presence der Telefonanlage nutzen (Aktivität)"
        Me.UsePBXRichPresenceOnActivityCB.Size = New System.Drawing.Size(777, 19)
        Me.UsePBXRichPresenceOnActivityCB.TabIndex = 90
        '
        'UsePBXRichPresenceOnWrapupCB
        '
        Me.UsePBXRichPresenceOnWrapupCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UsePBXRichPresenceOnWrapupCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UsePBXRichPresenceOnWrapupCB.Location = New System.Drawing.Point(3, 22)
        Me.UsePBXRichPresenceOnWrapupCB.Name = "UsePBXRichPresenceOnWrapupCB"
        Me.UsePBXRichPresenceOnWrapupCB.Properties.Caption = "Rich Presence der Telefonanlage nutzen (Wrapup)"
        Me.UsePBXRichPresenceOnWrapupCB.Size = New System.Drawing.Size(777, 19)
        Me.UsePBXRichPresenceOnWrapupCB.TabIndex = 89
        '
        'QualifiedContactMatrixTAB
        '
        Me.QualifiedContactMatrixTAB.Controls.Add(Me.QualifiedContactMatrixGrid)
        Me.QualifiedContactMatrixTAB.Name = "QualifiedContactMatrixTAB"
        Me.QualifiedContactMatrixTAB.Size = New System.Drawing.Size(615, 501)
        Me.QualifiedContactMatrixTAB.Text = "Qualified Contact"
        '
        'QualifiedContactMatrixGrid
        '
        Me.QualifiedContactMatrixGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.QualifiedContactMatrixGrid.Location = New System.Drawing.Point(0, 0)
        Me.QualifiedContactMatrixGrid.MainView = Me.QualifiedContactMatrixView
        Me.QualifiedContactMatrixGrid.Name = "QualifiedContactMatrixGrid"
        Me.QualifiedContactMatrixGrid.Size = New System.Drawing.Size(615, 501)
        Me.QualifiedContactMatrixGrid.TabIndex = 0
        Me.QualifiedContactMatrixGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.QualifiedContactMatrixView})
        '
        'QualifiedContactMatrixView
        '
        Me.QualifiedContactMatrixView.GridControl = Me.QualifiedContactMatrixGrid
        Me.QualifiedContactMatrixView.Name = "QualifiedContactMatrixView"
        Me.QualifiedContactMatrixView.OptionsView.ShowGroupPanel = False
        '
        'ParallelismTAB
        '
        Me.ParallelismTAB.Controls.Add(Me.ChannelAvailibility)
        Me.ParallelismTAB.Name = "ParallelismTAB"
        Me.ParallelismTAB.Size = New System.Drawing.Size(615, 501)
        Me.ParallelismTAB.Text = "Parallel Handling"
        '
        'ChannelAvailibility
        '
        Me.ChannelAvailibility.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChannelAvailibility.Location = New System.Drawing.Point(0, 0)
        Me.ChannelAvailibility.Name = "ChannelAvailibility"
        Me.ChannelAvailibility.Size = New System.Drawing.Size(615, 501)
        Me.ChannelAvailibility.TabIndex = 0
        '
        'SkillVisibilityXtraTabPage
        '
        Me.SkillVisibilityXtraTabPage.Controls.Add(Me.SkillVisibilityGridControl)
        Me.SkillVisibilityXtraTabPage.Name = "SkillVisibilityXtraTabPage"
        Me.SkillVisibilityXtraTabPage.Size = New System.Drawing.Size(615, 501)
        Me.SkillVisibilityXtraTabPage.Text = "SkillVisibility"
        '
        'SkillVisibilityGridControl
        '
        Me.SkillVisibilityGridControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SkillVisibilityGridControl.Location = New System.Drawing.Point(0, 0)
        Me.SkillVisibilityGridControl.MainView = Me.SkillVisibilityGridView
        Me.SkillVisibilityGridControl.Name = "SkillVisibilityGridControl"
        Me.SkillVisibilityGridControl.Size = New System.Drawing.Size(615, 501)
        Me.SkillVisibilityGridControl.TabIndex = 0
        Me.SkillVisibilityGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.SkillVisibilityGridView})
        '
        'SkillVisibilityGridView
        '
        Me.SkillVisibilityGridView.GridControl = Me.SkillVisibilityGridControl
        Me.SkillVisibilityGridView.Name = "SkillVisibilityGridView"
        Me.SkillVisibilityGridView.OptionsView.ShowGroupPanel = False
        '
        'AudioSignalingConversationsCB
        '
        Me.AudioSignalingConversationsCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AudioSignalingConversationsCB.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AudioSignalingConversationsCB.Location = New System.Drawing.Point(18, 257)
        Me.AudioSignalingConversationsCB.Name = "AudioSignalingConversationsCB"
        Me.AudioSignalingConversationsCB.Properties.Caption = "Audio Signal Conversations"
        Me.AudioSignalingConversationsCB.Size = New System.Drawing.Size(284, 19)
        Me.AudioSignalingConversationsCB.TabIndex = 112
        '
        'AgentProfileSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabControl)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Name = "AgentProfileSettingsControl"
        Me.Size = New System.Drawing.Size(621, 551)
        CType(Me.AllowBrowsingCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowQuickPickCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChangeAutoCallPickCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OverruleAfterworkCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.OverrulePauseCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl.ResumeLayout(False)
        Me.LicensedFeaturesTAB.ResumeLayout(False)
        CType(Me.PermitQualifiedConversationsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermitClassifiersCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseIntegratedSoftphoneCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportExecutionCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AgentScriptingCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchModuleCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GraphicalUserInterfaceCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReportDesignerCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsSupervisorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowCallRecordingCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.UIPermissionsTAB.ResumeLayout(False)
        CType(Me.SplitContainerControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl1.ResumeLayout(False)
        CType(Me.BreakOnScreensaveCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermitAttachedDataChangeCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowColorschemeChangeCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowChangeTrayNotifyCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermitChangeSignallingPOPUPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowCultureChangeCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermitResetLayoutCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TableGroupingCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SizeAndMoveLayoutElementsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TableAddRemoveColumnsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TableFilterCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BreakOnSessionLockCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermitLayoutModuleCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MandatoryTrayNotifyCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowSignallingPOPUPCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ShowClassifierTopMostCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MandatoryColorSchemeList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StatisticsChartLayoutCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TableMoveColumnsCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MandatoryCultureList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TableSortingCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StartPageValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConversationPermissionsTAB.ResumeLayout(False)
        CType(Me.SplitContainerControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainerControl2.ResumeLayout(False)
        CType(Me.AllowInternalChatCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FindConversationsOfAllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowChangeHighlightAndDialImmediatelyCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowChangeAudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermitUnqualifiedTransferToAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowChangeOutgoingNumberSuppressStateCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsEMailSupervisedCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowQuickAgentTransferCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PermitUnqualifiedTransferToQueueCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowQuickACDTransferCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MandatorySuppressNumberStateCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MandatoryAudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MandatoryHighlightAndDialImmediatelyCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MandatoryAutoCallPickCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HotKeyTAB.ResumeLayout(False)
        CType(Me.AllowHotKeyChangesCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SoftPhonePage.ResumeLayout(False)
        CType(Me.WarnOnRichPresenceChangeCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseDoNotDisturbCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseAwayCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseForwardDefaultCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseForwardOnNoAnswerCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseForwardOnBusyCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsePBXRichPresenceOnActivityCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsePBXRichPresenceOnWrapupCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.QualifiedContactMatrixTAB.ResumeLayout(False)
        CType(Me.QualifiedContactMatrixGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.QualifiedContactMatrixView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ParallelismTAB.ResumeLayout(False)
        Me.SkillVisibilityXtraTabPage.ResumeLayout(False)
        CType(Me.SkillVisibilityGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillVisibilityGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AudioSignalingConversationsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
