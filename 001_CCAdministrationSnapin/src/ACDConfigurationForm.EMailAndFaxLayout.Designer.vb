Partial Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    '''<summary>
    '''Required method for Designer support - do not modify
    '''the contents of this method with the code editor.
    '''</summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Me.EMailAutoAnswerBoilerPlateConfigurator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailAutoAnswerBoilerPlateConfigurator.Location = New System.Drawing.Point(0, 0)
        Me.EMailAutoAnswerBoilerPlateConfigurator.Margin = New System.Windows.Forms.Padding(6)
        Me.EMailAutoAnswerBoilerPlateConfigurator.Name = "EMailAutoAnswerBoilerPlateConfigurator"
        Me.EMailAutoAnswerBoilerPlateConfigurator.Size = New System.Drawing.Size(590, 539)
        Me.EMailAutoAnswerBoilerPlateConfigurator.TabIndex = 0
        '
        'EMail_GeneralTAB
        '
        Me.EMail_GeneralTAB.Controls.Add(Me.EMail_KnownAgentE)
        Me.EMail_GeneralTAB.Controls.Add(Me.EMail_SpecialE)
        Me.EMail_GeneralTAB.Controls.Add(Me.EMail_PriorityGB)
        Me.EMail_GeneralTAB.Controls.Add(Me.Email_WrapupGRP)
        Me.EMail_GeneralTAB.Name = "EMail_GeneralTAB"
        Me.EMail_GeneralTAB.Size = New System.Drawing.Size(590, 539)
        Me.EMail_GeneralTAB.Text = "!General"
        '
        'EMail_KnownAgentE
        '
        Me.EMail_KnownAgentE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_KnownAgentE.Controls.Add(Me.EMail_AgentSearchTimeValue)
        Me.EMail_KnownAgentE.Controls.Add(Me.EMail_AgentSearchTimeLabel)
        Me.EMail_KnownAgentE.Controls.Add(Me.EMAil_KnownAgentAlternateLabel)
        Me.EMail_KnownAgentE.Controls.Add(Me.EMail_KnownAgentAlternateValue)
        Me.EMail_KnownAgentE.Controls.Add(Me.EMail_UseKnownAgentCB)
        Me.EMail_KnownAgentE.Controls.Add(Me.EMail_UsePinKnownAgentCB)
        Me.EMail_KnownAgentE.Location = New System.Drawing.Point(2, 278)
        Me.EMail_KnownAgentE.Name = "EMail_KnownAgentE"
        Me.EMail_KnownAgentE.Size = New System.Drawing.Size(584, 75)
        Me.EMail_KnownAgentE.TabIndex = 94
        Me.EMail_KnownAgentE.Text = "!NGroupBox1"
        '
        'EMail_AgentSearchTimeValue
        '
        Me.EMail_AgentSearchTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_AgentSearchTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EMail_AgentSearchTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EMail_AgentSearchTimeValue.Location = New System.Drawing.Point(498, 49)
        Me.EMail_AgentSearchTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EMail_AgentSearchTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EMail_AgentSearchTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EMail_AgentSearchTimeValue.Name = "EMail_AgentSearchTimeValue"
        Me.EMail_AgentSearchTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.EMail_AgentSearchTimeValue.TabIndex = 70
        '
        'EMail_AgentSearchTimeLabel
        '
        Me.EMail_AgentSearchTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_AgentSearchTimeLabel.Appearance.Options.UseTextOptions = True
        Me.EMail_AgentSearchTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_AgentSearchTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_AgentSearchTimeLabel.Location = New System.Drawing.Point(282, 53)
        Me.EMail_AgentSearchTimeLabel.Name = "EMail_AgentSearchTimeLabel"
        Me.EMail_AgentSearchTimeLabel.Size = New System.Drawing.Size(204, 13)
        Me.EMail_AgentSearchTimeLabel.TabIndex = 69
        Me.EMail_AgentSearchTimeLabel.Text = "!Zeitspanne der Agentensuche"
        '
        'EMAil_KnownAgentAlternateLabel
        '
        Me.EMAil_KnownAgentAlternateLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMAil_KnownAgentAlternateLabel.Appearance.Options.UseTextOptions = True
        Me.EMAil_KnownAgentAlternateLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMAil_KnownAgentAlternateLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMAil_KnownAgentAlternateLabel.Location = New System.Drawing.Point(282, 28)
        Me.EMAil_KnownAgentAlternateLabel.Name = "EMAil_KnownAgentAlternateLabel"
        Me.EMAil_KnownAgentAlternateLabel.Size = New System.Drawing.Size(204, 13)
        Me.EMAil_KnownAgentAlternateLabel.TabIndex = 68
        Me.EMAil_KnownAgentAlternateLabel.Text = "!KnownAgentAlternate"
        '
        'EMail_KnownAgentAlternateValue
        '
        Me.EMail_KnownAgentAlternateValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_KnownAgentAlternateValue.EditValue = "0"
        Me.EMail_KnownAgentAlternateValue.Location = New System.Drawing.Point(498, 25)
        Me.EMail_KnownAgentAlternateValue.Name = "EMail_KnownAgentAlternateValue"
        Me.EMail_KnownAgentAlternateValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.EMail_KnownAgentAlternateValue.Properties.Mask.BeepOnError = True
        Me.EMail_KnownAgentAlternateValue.Properties.Mask.EditMask = "####"
        Me.EMail_KnownAgentAlternateValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.EMail_KnownAgentAlternateValue.Size = New System.Drawing.Size(67, 20)
        Me.EMail_KnownAgentAlternateValue.TabIndex = 67
        '
        'EMail_UseKnownAgentCB
        '
        Me.EMail_UseKnownAgentCB.Location = New System.Drawing.Point(16, 27)
        Me.EMail_UseKnownAgentCB.Name = "EMail_UseKnownAgentCB"
        Me.EMail_UseKnownAgentCB.Properties.Caption = "!Bekannter Agent"
        Me.EMail_UseKnownAgentCB.Size = New System.Drawing.Size(324, 20)
        Me.EMail_UseKnownAgentCB.TabIndex = 0
        '
        'EMail_UsePinKnownAgentCB
        '
        Me.EMail_UsePinKnownAgentCB.Location = New System.Drawing.Point(16, 52)
        Me.EMail_UsePinKnownAgentCB.Name = "EMail_UsePinKnownAgentCB"
        Me.EMail_UsePinKnownAgentCB.Properties.Caption = "!Bekannten Agenten fixieren"
        Me.EMail_UsePinKnownAgentCB.Size = New System.Drawing.Size(362, 20)
        Me.EMail_UsePinKnownAgentCB.TabIndex = 1
        '
        'EMail_SpecialE
        '
        Me.EMail_SpecialE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_SpecialE.Controls.Add(Me.EMail_WarnHandlingTimeValue)
        Me.EMail_SpecialE.Controls.Add(Me.EMail_SignalingTimeValue)
        Me.EMail_SpecialE.Controls.Add(Me.EMail_MaxHandlingTimeValue)
        Me.EMail_SpecialE.Controls.Add(Me.EMail_SignalingTimeLBL)
        Me.EMail_SpecialE.Controls.Add(Me.EMail_MaxHandlingTimeLBL)
        Me.EMail_SpecialE.Controls.Add(Me.EMail_WarnHandlingTimeLBL)
        Me.EMail_SpecialE.Location = New System.Drawing.Point(3, 3)
        Me.EMail_SpecialE.Name = "EMail_SpecialE"
        Me.EMail_SpecialE.Size = New System.Drawing.Size(583, 75)
        Me.EMail_SpecialE.TabIndex = 93
        Me.EMail_SpecialE.Text = "!NGroupBox1"
        '
        'EMail_WarnHandlingTimeValue
        '
        Me.EMail_WarnHandlingTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_WarnHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EMail_WarnHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EMail_WarnHandlingTimeValue.Location = New System.Drawing.Point(498, 24)
        Me.EMail_WarnHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EMail_WarnHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EMail_WarnHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EMail_WarnHandlingTimeValue.Name = "EMail_WarnHandlingTimeValue"
        Me.EMail_WarnHandlingTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.EMail_WarnHandlingTimeValue.TabIndex = 80
        '
        'EMail_SignalingTimeValue
        '
        Me.EMail_SignalingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EMail_SignalingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EMail_SignalingTimeValue.Location = New System.Drawing.Point(222, 50)
        Me.EMail_SignalingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EMail_SignalingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EMail_SignalingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EMail_SignalingTimeValue.Name = "EMail_SignalingTimeValue"
        Me.EMail_SignalingTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.EMail_SignalingTimeValue.TabIndex = 79
        '
        'EMail_MaxHandlingTimeValue
        '
        Me.EMail_MaxHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EMail_MaxHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EMail_MaxHandlingTimeValue.Location = New System.Drawing.Point(222, 24)
        Me.EMail_MaxHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EMail_MaxHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EMail_MaxHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EMail_MaxHandlingTimeValue.Name = "EMail_MaxHandlingTimeValue"
        Me.EMail_MaxHandlingTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.EMail_MaxHandlingTimeValue.TabIndex = 78
        '
        'EMail_SignalingTimeLBL
        '
        Me.EMail_SignalingTimeLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EMail_SignalingTimeLBL.Appearance.Options.UseBackColor = True
        Me.EMail_SignalingTimeLBL.Appearance.Options.UseTextOptions = True
        Me.EMail_SignalingTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_SignalingTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_SignalingTimeLBL.Location = New System.Drawing.Point(12, 54)
        Me.EMail_SignalingTimeLBL.Name = "EMail_SignalingTimeLBL"
        Me.EMail_SignalingTimeLBL.Size = New System.Drawing.Size(203, 13)
        Me.EMail_SignalingTimeLBL.TabIndex = 77
        Me.EMail_SignalingTimeLBL.Text = "!SignalingTime"
        '
        'EMail_MaxHandlingTimeLBL
        '
        Me.EMail_MaxHandlingTimeLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EMail_MaxHandlingTimeLBL.Appearance.Options.UseBackColor = True
        Me.EMail_MaxHandlingTimeLBL.Appearance.Options.UseTextOptions = True
        Me.EMail_MaxHandlingTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_MaxHandlingTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_MaxHandlingTimeLBL.Location = New System.Drawing.Point(12, 28)
        Me.EMail_MaxHandlingTimeLBL.Name = "EMail_MaxHandlingTimeLBL"
        Me.EMail_MaxHandlingTimeLBL.Size = New System.Drawing.Size(203, 13)
        Me.EMail_MaxHandlingTimeLBL.TabIndex = 73
        Me.EMail_MaxHandlingTimeLBL.Text = "!MaxConversationTime"
        '
        'EMail_WarnHandlingTimeLBL
        '
        Me.EMail_WarnHandlingTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_WarnHandlingTimeLBL.Appearance.Options.UseTextOptions = True
        Me.EMail_WarnHandlingTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_WarnHandlingTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_WarnHandlingTimeLBL.Location = New System.Drawing.Point(290, 28)
        Me.EMail_WarnHandlingTimeLBL.Name = "EMail_WarnHandlingTimeLBL"
        Me.EMail_WarnHandlingTimeLBL.Size = New System.Drawing.Size(196, 13)
        Me.EMail_WarnHandlingTimeLBL.TabIndex = 71
        Me.EMail_WarnHandlingTimeLBL.Text = "!WarnConversationTimeLabel"
        '
        'EMail_PriorityGB
        '
        Me.EMail_PriorityGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_PriorityGB.Controls.Add(Me.EMail_VIPReplaceTimeValue)
        Me.EMail_PriorityGB.Controls.Add(Me.EMail_ReprioTimeValue)
        Me.EMail_PriorityGB.Controls.Add(Me.EMail_PrioLevel)
        Me.EMail_PriorityGB.Controls.Add(Me.EMail_VIPReplaceTimeLBL)
        Me.EMail_PriorityGB.Controls.Add(Me.EMail_PriorityLBL)
        Me.EMail_PriorityGB.Controls.Add(Me.EMail_ReprioTimeLBL)
        Me.EMail_PriorityGB.Location = New System.Drawing.Point(2, 163)
        Me.EMail_PriorityGB.Name = "EMail_PriorityGB"
        Me.EMail_PriorityGB.Size = New System.Drawing.Size(584, 109)
        Me.EMail_PriorityGB.TabIndex = 92
        Me.EMail_PriorityGB.Text = "!NGroupBox1"
        '
        'EMail_VIPReplaceTimeValue
        '
        Me.EMail_VIPReplaceTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_VIPReplaceTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EMail_VIPReplaceTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EMail_VIPReplaceTimeValue.Location = New System.Drawing.Point(498, 77)
        Me.EMail_VIPReplaceTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EMail_VIPReplaceTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EMail_VIPReplaceTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EMail_VIPReplaceTimeValue.Name = "EMail_VIPReplaceTimeValue"
        Me.EMail_VIPReplaceTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.EMail_VIPReplaceTimeValue.TabIndex = 98
        '
        'EMail_ReprioTimeValue
        '
        Me.EMail_ReprioTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_ReprioTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EMail_ReprioTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EMail_ReprioTimeValue.Location = New System.Drawing.Point(498, 52)
        Me.EMail_ReprioTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EMail_ReprioTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EMail_ReprioTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EMail_ReprioTimeValue.Name = "EMail_ReprioTimeValue"
        Me.EMail_ReprioTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.EMail_ReprioTimeValue.TabIndex = 97
        '
        'EMail_PrioLevel
        '
        Me.EMail_PrioLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_PrioLevel.EditValue = "0"
        Me.EMail_PrioLevel.Location = New System.Drawing.Point(498, 25)
        Me.EMail_PrioLevel.Name = "EMail_PrioLevel"
        Me.EMail_PrioLevel.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.EMail_PrioLevel.Properties.Mask.BeepOnError = True
        Me.EMail_PrioLevel.Properties.Mask.EditMask = "d"
        Me.EMail_PrioLevel.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.EMail_PrioLevel.Size = New System.Drawing.Size(67, 20)
        Me.EMail_PrioLevel.TabIndex = 85
        '
        'EMail_VIPReplaceTimeLBL
        '
        Me.EMail_VIPReplaceTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_VIPReplaceTimeLBL.Appearance.Options.UseTextOptions = True
        Me.EMail_VIPReplaceTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_VIPReplaceTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_VIPReplaceTimeLBL.Location = New System.Drawing.Point(282, 81)
        Me.EMail_VIPReplaceTimeLBL.Name = "EMail_VIPReplaceTimeLBL"
        Me.EMail_VIPReplaceTimeLBL.Size = New System.Drawing.Size(204, 13)
        Me.EMail_VIPReplaceTimeLBL.TabIndex = 96
        Me.EMail_VIPReplaceTimeLBL.Text = "!Time till VIP replacing"
        '
        'EMail_PriorityLBL
        '
        Me.EMail_PriorityLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_PriorityLBL.Appearance.Options.UseTextOptions = True
        Me.EMail_PriorityLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_PriorityLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_PriorityLBL.Location = New System.Drawing.Point(282, 28)
        Me.EMail_PriorityLBL.Name = "EMail_PriorityLBL"
        Me.EMail_PriorityLBL.Size = New System.Drawing.Size(204, 13)
        Me.EMail_PriorityLBL.TabIndex = 86
        Me.EMail_PriorityLBL.Text = "!Priority"
        '
        'EMail_ReprioTimeLBL
        '
        Me.EMail_ReprioTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_ReprioTimeLBL.Appearance.Options.UseTextOptions = True
        Me.EMail_ReprioTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_ReprioTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_ReprioTimeLBL.Location = New System.Drawing.Point(282, 54)
        Me.EMail_ReprioTimeLBL.Name = "EMail_ReprioTimeLBL"
        Me.EMail_ReprioTimeLBL.Size = New System.Drawing.Size(204, 13)
        Me.EMail_ReprioTimeLBL.TabIndex = 93
        Me.EMail_ReprioTimeLBL.Text = "!MaxWaitTime"
        '
        'Email_WrapupGRP
        '
        Me.Email_WrapupGRP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Email_WrapupGRP.Controls.Add(Me.EMail_WrapupTimeValue)
        Me.Email_WrapupGRP.Controls.Add(Me.EMail_WrapupRadioGroup)
        Me.Email_WrapupGRP.Controls.Add(Me.EMail_WrapupTimeLabel)
        Me.Email_WrapupGRP.Location = New System.Drawing.Point(2, 80)
        Me.Email_WrapupGRP.Name = "Email_WrapupGRP"
        Me.Email_WrapupGRP.Size = New System.Drawing.Size(584, 77)
        Me.Email_WrapupGRP.TabIndex = 18
        Me.Email_WrapupGRP.Text = "!NGroupBox1"
        '
        'EMail_WrapupTimeValue
        '
        Me.EMail_WrapupTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_WrapupTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EMail_WrapupTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EMail_WrapupTimeValue.Location = New System.Drawing.Point(498, 24)
        Me.EMail_WrapupTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EMail_WrapupTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EMail_WrapupTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EMail_WrapupTimeValue.Name = "EMail_WrapupTimeValue"
        Me.EMail_WrapupTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.EMail_WrapupTimeValue.TabIndex = 92
        '
        'EMail_WrapupRadioGroup
        '
        Me.EMail_WrapupRadioGroup.Location = New System.Drawing.Point(9, 25)
        Me.EMail_WrapupRadioGroup.Name = "EMail_WrapupRadioGroup"
        Me.EMail_WrapupRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EMail_WrapupRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.EMail_WrapupRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.EMail_WrapupRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkDynamicRB"), New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkManualRB")})
        Me.EMail_WrapupRadioGroup.Size = New System.Drawing.Size(253, 53)
        Me.EMail_WrapupRadioGroup.TabIndex = 91
        '
        'EMail_WrapupTimeLabel
        '
        Me.EMail_WrapupTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_WrapupTimeLabel.Appearance.Options.UseTextOptions = True
        Me.EMail_WrapupTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMail_WrapupTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMail_WrapupTimeLabel.Location = New System.Drawing.Point(282, 28)
        Me.EMail_WrapupTimeLabel.Name = "EMail_WrapupTimeLabel"
        Me.EMail_WrapupTimeLabel.Size = New System.Drawing.Size(204, 13)
        Me.EMail_WrapupTimeLabel.TabIndex = 73
        Me.EMail_WrapupTimeLabel.Text = "!WrapupTime"
        '
        'EMailAttachedDataTAB
        '
        Me.EMailAttachedDataTAB.Controls.Add(Me.EMail_AttachedDataFilter)
        Me.EMailAttachedDataTAB.Name = "EMailAttachedDataTAB"
        Me.EMailAttachedDataTAB.Size = New System.Drawing.Size(590, 539)
        Me.EMailAttachedDataTAB.Text = "!Attached Data"
        '
        'EMail_AttachedDataFilter
        '
        Me.EMail_AttachedDataFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMail_AttachedDataFilter.Location = New System.Drawing.Point(0, 0)
        Me.EMail_AttachedDataFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.EMail_AttachedDataFilter.Name = "EMail_AttachedDataFilter"
        Me.EMail_AttachedDataFilter.Size = New System.Drawing.Size(590, 539)
        Me.EMail_AttachedDataFilter.TabIndex = 0
        '
        'EMailHeaderDataTAB
        '
        Me.EMailHeaderDataTAB.Controls.Add(Me.EMail_AttachedHeaderData)
        Me.EMailHeaderDataTAB.Name = "EMailHeaderDataTAB"
        Me.EMailHeaderDataTAB.Size = New System.Drawing.Size(590, 539)
        Me.EMailHeaderDataTAB.Text = "!Header Data"
        '
        'EMail_AttachedHeaderData
        '
        Me.EMail_AttachedHeaderData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMail_AttachedHeaderData.Location = New System.Drawing.Point(0, 0)
        Me.EMail_AttachedHeaderData.Margin = New System.Windows.Forms.Padding(6)
        Me.EMail_AttachedHeaderData.Name = "EMail_AttachedHeaderData"
        Me.EMail_AttachedHeaderData.Size = New System.Drawing.Size(590, 539)
        Me.EMail_AttachedHeaderData.TabIndex = 0
        '
        'FaxConfigTABs
        '
        Me.FaxConfigTABs.AutoScroll = True
        Me.FaxConfigTABs.Controls.Add(Me.FaxSettingsTAB)
        Me.FaxConfigTABs.Name = "FaxConfigTABs"
        Me.FaxConfigTABs.Size = New System.Drawing.Size(592, 293)
        Me.FaxConfigTABs.Text = "!Fax Settings"
        '
        'FaxSettingsTAB
        '
        Me.FaxSettingsTAB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxSettingsTAB.Location = New System.Drawing.Point(0, 0)
        Me.FaxSettingsTAB.Name = "FaxSettingsTAB"
        Me.FaxSettingsTAB.SelectedTabPage = Me.FaxMailServersTAB
        Me.FaxSettingsTAB.Size = New System.Drawing.Size(592, 293)
        Me.FaxSettingsTAB.TabIndex = 2
        Me.FaxSettingsTAB.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.FaxMailServersTAB, Me.FaxSkillFiltersTAB, Me.FaxLanguageFilterTAB, Me.FaxTemplatesTAB, Me.Fax_GeneralTAB, Me.FaxAttachedDataTAB, Me.FaxHeaderDataTAB})
        '
        'FaxMailServersTAB
        '
        Me.FaxMailServersTAB.AutoScroll = True
        Me.FaxMailServersTAB.Controls.Add(Me.Fax_MailServerSettings)
        Me.FaxMailServersTAB.Name = "FaxMailServersTAB"
        Me.FaxMailServersTAB.Size = New System.Drawing.Size(590, 268)
        Me.FaxMailServersTAB.Text = "!MailServers"
        '
        'Fax_MailServerSettings
        '
        Me.Fax_MailServerSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_MailServerSettings.API = Nothing
        Me.Fax_MailServerSettings.Location = New System.Drawing.Point(0, 0)
        Me.Fax_MailServerSettings.Margin = New System.Windows.Forms.Padding(6)
        Me.Fax_MailServerSettings.MinimumSize = New System.Drawing.Size(300, 220)
        Me.Fax_MailServerSettings.Name = "Fax_MailServerSettings"
        Me.Fax_MailServerSettings.Size = New System.Drawing.Size(575, 327)
        Me.Fax_MailServerSettings.TabIndex = 0
        '
        'FaxSkillFiltersTAB
        '
        Me.FaxSkillFiltersTAB.Controls.Add(Me.Fax_SkillFilter)
        Me.FaxSkillFiltersTAB.Name = "FaxSkillFiltersTAB"
        Me.FaxSkillFiltersTAB.Size = New System.Drawing.Size(590, 539)
        Me.FaxSkillFiltersTAB.Text = "!ACDFilters"
        '
        'Fax_SkillFilter
        '
        Me.Fax_SkillFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fax_SkillFilter.Location = New System.Drawing.Point(0, 0)
        Me.Fax_SkillFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.Fax_SkillFilter.MinimumSize = New System.Drawing.Size(318, 196)
        Me.Fax_SkillFilter.Name = "Fax_SkillFilter"
        Me.Fax_SkillFilter.ShowCascadedMatch = False
        Me.Fax_SkillFilter.Size = New System.Drawing.Size(590, 539)
        Me.Fax_SkillFilter.TabIndex = 0
        '
        'FaxLanguageFilterTAB
        '
        Me.FaxLanguageFilterTAB.Controls.Add(Me.Fax_LanguageFilter)
        Me.FaxLanguageFilterTAB.Name = "FaxLanguageFilterTAB"
        Me.FaxLanguageFilterTAB.Size = New System.Drawing.Size(590, 539)
        Me.FaxLanguageFilterTAB.Text = "!LanguageFilter"
        '
        'Fax_LanguageFilter
        '
        Me.Fax_LanguageFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fax_LanguageFilter.Location = New System.Drawing.Point(0, 0)
        Me.Fax_LanguageFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.Fax_LanguageFilter.Name = "Fax_LanguageFilter"
        Me.Fax_LanguageFilter.Size = New System.Drawing.Size(590, 539)
        Me.Fax_LanguageFilter.TabIndex = 0
        '
        'FaxTemplatesTAB
        '
        Me.FaxTemplatesTAB.Controls.Add(Me.FaxAutoAnswerBoilerPlateConfigurator)
        Me.FaxTemplatesTAB.Name = "FaxTemplatesTAB"
        Me.FaxTemplatesTAB.Size = New System.Drawing.Size(590, 539)
        Me.FaxTemplatesTAB.Text = "!FaxTemplateTAB"
        '
        'FaxAutoAnswerBoilerPlateConfigurator
        '
        Me.FaxAutoAnswerBoilerPlateConfigurator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FaxAutoAnswerBoilerPlateConfigurator.Location = New System.Drawing.Point(0, 0)
        Me.FaxAutoAnswerBoilerPlateConfigurator.Margin = New System.Windows.Forms.Padding(6)
        Me.FaxAutoAnswerBoilerPlateConfigurator.Name = "FaxAutoAnswerBoilerPlateConfigurator"
        Me.FaxAutoAnswerBoilerPlateConfigurator.Size = New System.Drawing.Size(590, 539)
        Me.FaxAutoAnswerBoilerPlateConfigurator.TabIndex = 0
        '
        'Fax_GeneralTAB
        '
        Me.Fax_GeneralTAB.Controls.Add(Me.Fax_KnownAgentE)
        Me.Fax_GeneralTAB.Controls.Add(Me.Fax_SpecialE)
        Me.Fax_GeneralTAB.Controls.Add(Me.Fax_PriorityGB)
        Me.Fax_GeneralTAB.Controls.Add(Me.Fax_WrapupGRP)
        Me.Fax_GeneralTAB.Name = "Fax_GeneralTAB"
        Me.Fax_GeneralTAB.Size = New System.Drawing.Size(590, 539)
        Me.Fax_GeneralTAB.Text = "!General"
        '
        'Fax_KnownAgentE
        '
        Me.Fax_KnownAgentE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_KnownAgentE.Controls.Add(Me.Fax_AgentSearchTimeValue)
        Me.Fax_KnownAgentE.Controls.Add(Me.Fax_AgentSearchTimeLabel)
        Me.Fax_KnownAgentE.Controls.Add(Me.Fax_KnownAgentAlternateLabel)
        Me.Fax_KnownAgentE.Controls.Add(Me.Fax_KnownAgentAlternateValue)
        Me.Fax_KnownAgentE.Controls.Add(Me.Fax_UseKnownAgentCB)
        Me.Fax_KnownAgentE.Controls.Add(Me.Fax_UsePinKnownAgentCB)
        Me.Fax_KnownAgentE.Location = New System.Drawing.Point(4, 282)
        Me.Fax_KnownAgentE.Name = "Fax_KnownAgentE"
        Me.Fax_KnownAgentE.Size = New System.Drawing.Size(583, 75)
        Me.Fax_KnownAgentE.TabIndex = 95
        Me.Fax_KnownAgentE.Text = "!NGroupBox1"
        '
        'Fax_AgentSearchTimeValue
        '
        Me.Fax_AgentSearchTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_AgentSearchTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Fax_AgentSearchTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Fax_AgentSearchTimeValue.Location = New System.Drawing.Point(501, 50)
        Me.Fax_AgentSearchTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Fax_AgentSearchTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Fax_AgentSearchTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Fax_AgentSearchTimeValue.Name = "Fax_AgentSearchTimeValue"
        Me.Fax_AgentSearchTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Fax_AgentSearchTimeValue.TabIndex = 70
        '
        'Fax_AgentSearchTimeLabel
        '
        Me.Fax_AgentSearchTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_AgentSearchTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Fax_AgentSearchTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_AgentSearchTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_AgentSearchTimeLabel.Location = New System.Drawing.Point(289, 54)
        Me.Fax_AgentSearchTimeLabel.Name = "Fax_AgentSearchTimeLabel"
        Me.Fax_AgentSearchTimeLabel.Size = New System.Drawing.Size(204, 13)
        Me.Fax_AgentSearchTimeLabel.TabIndex = 69
        Me.Fax_AgentSearchTimeLabel.Text = "!Zeitspanne der Agentensuche"
        '
        'Fax_KnownAgentAlternateLabel
        '
        Me.Fax_KnownAgentAlternateLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_KnownAgentAlternateLabel.Appearance.Options.UseTextOptions = True
        Me.Fax_KnownAgentAlternateLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_KnownAgentAlternateLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_KnownAgentAlternateLabel.Location = New System.Drawing.Point(289, 29)
        Me.Fax_KnownAgentAlternateLabel.Name = "Fax_KnownAgentAlternateLabel"
        Me.Fax_KnownAgentAlternateLabel.Size = New System.Drawing.Size(204, 13)
        Me.Fax_KnownAgentAlternateLabel.TabIndex = 68
        Me.Fax_KnownAgentAlternateLabel.Text = "!KnownAgentAlternate"
        '
        'Fax_KnownAgentAlternateValue
        '
        Me.Fax_KnownAgentAlternateValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_KnownAgentAlternateValue.EditValue = "0"
        Me.Fax_KnownAgentAlternateValue.Location = New System.Drawing.Point(501, 26)
        Me.Fax_KnownAgentAlternateValue.Name = "Fax_KnownAgentAlternateValue"
        Me.Fax_KnownAgentAlternateValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.Fax_KnownAgentAlternateValue.Properties.Mask.BeepOnError = True
        Me.Fax_KnownAgentAlternateValue.Properties.Mask.EditMask = "####"
        Me.Fax_KnownAgentAlternateValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.Fax_KnownAgentAlternateValue.Size = New System.Drawing.Size(67, 20)
        Me.Fax_KnownAgentAlternateValue.TabIndex = 67
        '
        'Fax_UseKnownAgentCB
        '
        Me.Fax_UseKnownAgentCB.Location = New System.Drawing.Point(16, 27)
        Me.Fax_UseKnownAgentCB.Name = "Fax_UseKnownAgentCB"
        Me.Fax_UseKnownAgentCB.Properties.Caption = "!Bekannter Agent"
        Me.Fax_UseKnownAgentCB.Size = New System.Drawing.Size(324, 20)
        Me.Fax_UseKnownAgentCB.TabIndex = 0
        '
        'Fax_UsePinKnownAgentCB
        '
        Me.Fax_UsePinKnownAgentCB.Location = New System.Drawing.Point(16, 52)
        Me.Fax_UsePinKnownAgentCB.Name = "Fax_UsePinKnownAgentCB"
        Me.Fax_UsePinKnownAgentCB.Properties.Caption = "!Bekannten Agenten fixieren"
        Me.Fax_UsePinKnownAgentCB.Size = New System.Drawing.Size(362, 20)
        Me.Fax_UsePinKnownAgentCB.TabIndex = 1
        '
        'Fax_SpecialE
        '
        Me.Fax_SpecialE.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_SpecialE.Controls.Add(Me.Fax_SignalingTimeValue)
        Me.Fax_SpecialE.Controls.Add(Me.Fax_WarnHandlingTimeValue)
        Me.Fax_SpecialE.Controls.Add(Me.Fax_MaxHandlingTimeValue)
        Me.Fax_SpecialE.Controls.Add(Me.Fax_SignalingTimeLBL)
        Me.Fax_SpecialE.Controls.Add(Me.Fax_MaxHandlingTimeLBL)
        Me.Fax_SpecialE.Controls.Add(Me.Fax_WarnHandlingTimeLBL)
        Me.Fax_SpecialE.Location = New System.Drawing.Point(4, 3)
        Me.Fax_SpecialE.Name = "Fax_SpecialE"
        Me.Fax_SpecialE.Size = New System.Drawing.Size(583, 75)
        Me.Fax_SpecialE.TabIndex = 94
        Me.Fax_SpecialE.Text = "!NGroupBox1"
        '
        'Fax_SignalingTimeValue
        '
        Me.Fax_SignalingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Fax_SignalingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Fax_SignalingTimeValue.Location = New System.Drawing.Point(219, 50)
        Me.Fax_SignalingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Fax_SignalingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Fax_SignalingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Fax_SignalingTimeValue.Name = "Fax_SignalingTimeValue"
        Me.Fax_SignalingTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.Fax_SignalingTimeValue.TabIndex = 80
        '
        'Fax_WarnHandlingTimeValue
        '
        Me.Fax_WarnHandlingTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_WarnHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Fax_WarnHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Fax_WarnHandlingTimeValue.Location = New System.Drawing.Point(501, 24)
        Me.Fax_WarnHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Fax_WarnHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Fax_WarnHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Fax_WarnHandlingTimeValue.Name = "Fax_WarnHandlingTimeValue"
        Me.Fax_WarnHandlingTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Fax_WarnHandlingTimeValue.TabIndex = 79
        '
        'Fax_MaxHandlingTimeValue
        '
        Me.Fax_MaxHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Fax_MaxHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Fax_MaxHandlingTimeValue.Location = New System.Drawing.Point(219, 24)
        Me.Fax_MaxHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Fax_MaxHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Fax_MaxHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Fax_MaxHandlingTimeValue.Name = "Fax_MaxHandlingTimeValue"
        Me.Fax_MaxHandlingTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.Fax_MaxHandlingTimeValue.TabIndex = 78
        '
        'Fax_SignalingTimeLBL
        '
        Me.Fax_SignalingTimeLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Fax_SignalingTimeLBL.Appearance.Options.UseBackColor = True
        Me.Fax_SignalingTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Fax_SignalingTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_SignalingTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_SignalingTimeLBL.Location = New System.Drawing.Point(9, 54)
        Me.Fax_SignalingTimeLBL.Name = "Fax_SignalingTimeLBL"
        Me.Fax_SignalingTimeLBL.Size = New System.Drawing.Size(203, 13)
        Me.Fax_SignalingTimeLBL.TabIndex = 77
        Me.Fax_SignalingTimeLBL.Text = "!SignalingTime"
        '
        'Fax_MaxHandlingTimeLBL
        '
        Me.Fax_MaxHandlingTimeLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Fax_MaxHandlingTimeLBL.Appearance.Options.UseBackColor = True
        Me.Fax_MaxHandlingTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Fax_MaxHandlingTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_MaxHandlingTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_MaxHandlingTimeLBL.Location = New System.Drawing.Point(9, 28)
        Me.Fax_MaxHandlingTimeLBL.Name = "Fax_MaxHandlingTimeLBL"
        Me.Fax_MaxHandlingTimeLBL.Size = New System.Drawing.Size(203, 13)
        Me.Fax_MaxHandlingTimeLBL.TabIndex = 73
        Me.Fax_MaxHandlingTimeLBL.Text = "!MaxConversationTime"
        '
        'Fax_WarnHandlingTimeLBL
        '
        Me.Fax_WarnHandlingTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_WarnHandlingTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Fax_WarnHandlingTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_WarnHandlingTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_WarnHandlingTimeLBL.Location = New System.Drawing.Point(297, 28)
        Me.Fax_WarnHandlingTimeLBL.Name = "Fax_WarnHandlingTimeLBL"
        Me.Fax_WarnHandlingTimeLBL.Size = New System.Drawing.Size(196, 13)
        Me.Fax_WarnHandlingTimeLBL.TabIndex = 71
        Me.Fax_WarnHandlingTimeLBL.Text = "!WarnConversationTimeLabel"
        '
        'Fax_PriorityGB
        '
        Me.Fax_PriorityGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_PriorityGB.Controls.Add(Me.Fax_VIPReplaceTimeValue)
        Me.Fax_PriorityGB.Controls.Add(Me.Fax_ReprioTimeValue)
        Me.Fax_PriorityGB.Controls.Add(Me.Fax_PrioLevel)
        Me.Fax_PriorityGB.Controls.Add(Me.Fax_VIPReplaceTimeLBL)
        Me.Fax_PriorityGB.Controls.Add(Me.Fax_PriorityLBL)
        Me.Fax_PriorityGB.Controls.Add(Me.Fax_ReprioTimeLBL)
        Me.Fax_PriorityGB.Location = New System.Drawing.Point(4, 167)
        Me.Fax_PriorityGB.Name = "Fax_PriorityGB"
        Me.Fax_PriorityGB.Size = New System.Drawing.Size(583, 109)
        Me.Fax_PriorityGB.TabIndex = 93
        Me.Fax_PriorityGB.Text = "!NGroupBox1"
        '
        'Fax_VIPReplaceTimeValue
        '
        Me.Fax_VIPReplaceTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_VIPReplaceTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Fax_VIPReplaceTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Fax_VIPReplaceTimeValue.Location = New System.Drawing.Point(501, 77)
        Me.Fax_VIPReplaceTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Fax_VIPReplaceTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Fax_VIPReplaceTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Fax_VIPReplaceTimeValue.Name = "Fax_VIPReplaceTimeValue"
        Me.Fax_VIPReplaceTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Fax_VIPReplaceTimeValue.TabIndex = 98
        '
        'Fax_ReprioTimeValue
        '
        Me.Fax_ReprioTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_ReprioTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Fax_ReprioTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Fax_ReprioTimeValue.Location = New System.Drawing.Point(501, 50)
        Me.Fax_ReprioTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Fax_ReprioTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Fax_ReprioTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Fax_ReprioTimeValue.Name = "Fax_ReprioTimeValue"
        Me.Fax_ReprioTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Fax_ReprioTimeValue.TabIndex = 97
        '
        'Fax_PrioLevel
        '
        Me.Fax_PrioLevel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_PrioLevel.EditValue = "0"
        Me.Fax_PrioLevel.Location = New System.Drawing.Point(501, 25)
        Me.Fax_PrioLevel.Name = "Fax_PrioLevel"
        Me.Fax_PrioLevel.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.Fax_PrioLevel.Properties.Mask.BeepOnError = True
        Me.Fax_PrioLevel.Properties.Mask.EditMask = "d"
        Me.Fax_PrioLevel.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.Fax_PrioLevel.Size = New System.Drawing.Size(67, 20)
        Me.Fax_PrioLevel.TabIndex = 85
        '
        'Fax_VIPReplaceTimeLBL
        '
        Me.Fax_VIPReplaceTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_VIPReplaceTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Fax_VIPReplaceTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_VIPReplaceTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_VIPReplaceTimeLBL.Location = New System.Drawing.Point(289, 81)
        Me.Fax_VIPReplaceTimeLBL.Name = "Fax_VIPReplaceTimeLBL"
        Me.Fax_VIPReplaceTimeLBL.Size = New System.Drawing.Size(204, 13)
        Me.Fax_VIPReplaceTimeLBL.TabIndex = 96
        Me.Fax_VIPReplaceTimeLBL.Text = "!Time till VIP replacing"
        '
        'Fax_PriorityLBL
        '
        Me.Fax_PriorityLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_PriorityLBL.Appearance.Options.UseTextOptions = True
        Me.Fax_PriorityLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_PriorityLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_PriorityLBL.Location = New System.Drawing.Point(289, 28)
        Me.Fax_PriorityLBL.Name = "Fax_PriorityLBL"
        Me.Fax_PriorityLBL.Size = New System.Drawing.Size(204, 13)
        Me.Fax_PriorityLBL.TabIndex = 86
        Me.Fax_PriorityLBL.Text = "!Priority"
        '
        'Fax_ReprioTimeLBL
        '
        Me.Fax_ReprioTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_ReprioTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Fax_ReprioTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_ReprioTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Fax_ReprioTimeLBL.Location = New System.Drawing.Point(289, 54)
        Me.Fax_ReprioTimeLBL.Name = "Fax_ReprioTimeLBL"
        Me.Fax_ReprioTimeLBL.Size = New System.Drawing.Size(204, 13)
        Me.Fax_ReprioTimeLBL.TabIndex = 93
        Me.Fax_ReprioTimeLBL.Text = "!MaxWaitTime"
        '
        'Fax_WrapupGRP
        '
        Me.Fax_WrapupGRP.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_WrapupGRP.Controls.Add(Me.FAXWrapupTimeValue)
        Me.Fax_WrapupGRP.Controls.Add(Me.Fax_WrapupRadioGroup)
        Me.Fax_WrapupGRP.Controls.Add(Me.Fax_WrapupTimeLabel)
        Me.Fax_WrapupGRP.Location = New System.Drawing.Point(4, 84)
        Me.Fax_WrapupGRP.Name = "Fax_WrapupGRP"
        Me.Fax_WrapupGRP.Size = New System.Drawing.Size(583, 77)
        Me.Fax_WrapupGRP.TabIndex = 87
        Me.Fax_WrapupGRP.Text = "!NGroupBox1"
        '
        'FAXWrapupTimeValue
        '
        Me.FAXWrapupTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FAXWrapupTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.FAXWrapupTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
    End Sub

End Class
