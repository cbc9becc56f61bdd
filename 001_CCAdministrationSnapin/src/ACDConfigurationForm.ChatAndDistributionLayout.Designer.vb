Partial Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    'The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart4()
        Me.FAXWrapupTimeValue.Location = New System.Drawing.Point(501, 24)
        Me.FAXWrapupTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.FAXWrapupTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.FAXWrapupTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.FAXWrapupTimeValue.Name = "FAXWrapupTimeValue"
        Me.FAXWrapupTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.FAXWrapupTimeValue.TabIndex = 92
        Me.Fax_WrapupRadioGroup.Location = New System.Drawing.Point(9, 25)
        Me.Fax_WrapupRadioGroup.Name = "Fax_WrapupRadioGroup"
        Me.Fax_WrapupRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Fax_WrapupRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.Fax_WrapupRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Fax_WrapupRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkDynamicRB"), New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkManualRB")})
        Me.Fax_WrapupRadioGroup.Size = New System.Drawing.Size(253, 53)
        Me.Fax_WrapupRadioGroup.TabIndex = 91
        Me.Fax_WrapupTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Fax_WrapupTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Fax_WrapupTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Fax_WrapupTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Fax_WrapupTimeLabel.Location = New System.Drawing.Point(289, 28)
        Me.Fax_WrapupTimeLabel.Name = "Fax_WrapupTimeLabel"
        Me.Fax_WrapupTimeLabel.Size = New System.Drawing.Size(204, 13)
        Me.Fax_WrapupTimeLabel.TabIndex = 73
        Me.Fax_WrapupTimeLabel.Text = "!WrapupTime"
        Me.FaxAttachedDataTAB.Controls.Add(Me.Fax_AttachedDataFilter)
        Me.FaxAttachedDataTAB.Name = "FaxAttachedDataTAB"
        Me.FaxAttachedDataTAB.Size = New System.Drawing.Size(590, 539)
        Me.FaxAttachedDataTAB.Text = "!Attached Data"
        Me.Fax_AttachedDataFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fax_AttachedDataFilter.Location = New System.Drawing.Point(0, 0)
        Me.Fax_AttachedDataFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.Fax_AttachedDataFilter.Name = "Fax_AttachedDataFilter"
        Me.Fax_AttachedDataFilter.Size = New System.Drawing.Size(590, 539)
        Me.Fax_AttachedDataFilter.TabIndex = 0
        Me.FaxHeaderDataTAB.Controls.Add(Me.Fax_AttachedHeaderData)
        Me.FaxHeaderDataTAB.Name = "FaxHeaderDataTAB"
        Me.FaxHeaderDataTAB.Size = New System.Drawing.Size(590, 539)
        Me.FaxHeaderDataTAB.Text = "!Header Data"
        Me.Fax_AttachedHeaderData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Fax_AttachedHeaderData.Location = New System.Drawing.Point(0, 0)
        Me.Fax_AttachedHeaderData.Margin = New System.Windows.Forms.Padding(6)
        Me.Fax_AttachedHeaderData.Name = "Fax_AttachedHeaderData"
        Me.Fax_AttachedHeaderData.Size = New System.Drawing.Size(590, 539)
        Me.Fax_AttachedHeaderData.TabIndex = 0
        Me.Chat_TabPage.AutoScroll = True
        Me.Chat_TabPage.Controls.Add(Me.Chat_TabControl)
        Me.Chat_TabPage.Name = "Chat_TabPage"
        Me.Chat_TabPage.Size = New System.Drawing.Size(592, 293)
        Me.Chat_TabPage.Text = "!WebChatSettings"
        Me.Chat_TabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Chat_TabControl.Location = New System.Drawing.Point(0, 0)
        Me.Chat_TabControl.Name = "Chat_TabControl"
        Me.Chat_TabControl.SelectedTabPage = Me.WebChatConfigurationTab
        Me.Chat_TabControl.Size = New System.Drawing.Size(592, 293)
        Me.Chat_TabControl.TabIndex = 79
        Me.Chat_TabControl.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.WebChatConfigurationTab, Me.WebChatTemplatesTab})
        Me.WebChatConfigurationTab.AutoScroll = True
        Me.WebChatConfigurationTab.Controls.Add(Me.Chat_KnownAgentGroup)
        Me.WebChatConfigurationTab.Controls.Add(Me.Chat_PriorityGroup)
        Me.WebChatConfigurationTab.Controls.Add(Me.Chat_WrapupGroup)
        Me.WebChatConfigurationTab.Controls.Add(Me.WebChatDistributionFeatures)
        Me.WebChatConfigurationTab.Name = "WebChatConfigurationTab"
        Me.WebChatConfigurationTab.Size = New System.Drawing.Size(590, 268)
        Me.WebChatConfigurationTab.Text = "Configuration"
        Me.Chat_KnownAgentGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_KnownAgentGroup.Controls.Add(Me.Chat_AgentSearchTimeValue)
        Me.Chat_KnownAgentGroup.Controls.Add(Me.Chat_AgentSearchTimeLabel)
        Me.Chat_KnownAgentGroup.Controls.Add(Me.Chat_KnownAgentAlternateLabel)
        Me.Chat_KnownAgentGroup.Controls.Add(Me.Chat_KnownAgentAlternateValue)
        Me.Chat_KnownAgentGroup.Controls.Add(Me.Chat_UseKnownAgentCB)
        Me.Chat_KnownAgentGroup.Controls.Add(Me.Chat_UsePinKnownAgentCB)
        Me.Chat_KnownAgentGroup.Location = New System.Drawing.Point(3, 278)
        Me.Chat_KnownAgentGroup.Name = "Chat_KnownAgentGroup"
        Me.Chat_KnownAgentGroup.Size = New System.Drawing.Size(567, 75)
        Me.Chat_KnownAgentGroup.TabIndex = 97
        Me.Chat_KnownAgentGroup.Text = "!NGroupBox1"
        Me.Chat_AgentSearchTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_AgentSearchTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Chat_AgentSearchTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Chat_AgentSearchTimeValue.Location = New System.Drawing.Point(495, 48)
        Me.Chat_AgentSearchTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Chat_AgentSearchTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Chat_AgentSearchTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Chat_AgentSearchTimeValue.Name = "Chat_AgentSearchTimeValue"
        Me.Chat_AgentSearchTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Chat_AgentSearchTimeValue.TabIndex = 70
        Me.Chat_AgentSearchTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_AgentSearchTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Chat_AgentSearchTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_AgentSearchTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_AgentSearchTimeLabel.Location = New System.Drawing.Point(279, 52)
        Me.Chat_AgentSearchTimeLabel.Name = "Chat_AgentSearchTimeLabel"
        Me.Chat_AgentSearchTimeLabel.Size = New System.Drawing.Size(204, 13)
        Me.Chat_AgentSearchTimeLabel.TabIndex = 69
        Me.Chat_AgentSearchTimeLabel.Text = "!Zeitspanne der Agentensuche"
        Me.Chat_KnownAgentAlternateLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_KnownAgentAlternateLabel.Appearance.Options.UseTextOptions = True
        Me.Chat_KnownAgentAlternateLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_KnownAgentAlternateLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_KnownAgentAlternateLabel.Location = New System.Drawing.Point(279, 27)
        Me.Chat_KnownAgentAlternateLabel.Name = "Chat_KnownAgentAlternateLabel"
        Me.Chat_KnownAgentAlternateLabel.Size = New System.Drawing.Size(204, 13)
        Me.Chat_KnownAgentAlternateLabel.TabIndex = 68
        Me.Chat_KnownAgentAlternateLabel.Text = "!KnownAgentAlternate"
        Me.Chat_KnownAgentAlternateValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_KnownAgentAlternateValue.EditValue = "0"
        Me.Chat_KnownAgentAlternateValue.Location = New System.Drawing.Point(495, 24)
        Me.Chat_KnownAgentAlternateValue.Name = "Chat_KnownAgentAlternateValue"
        Me.Chat_KnownAgentAlternateValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.Chat_KnownAgentAlternateValue.Properties.Mask.BeepOnError = True
        Me.Chat_KnownAgentAlternateValue.Properties.Mask.EditMask = "####"
        Me.Chat_KnownAgentAlternateValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.Chat_KnownAgentAlternateValue.Size = New System.Drawing.Size(67, 20)
        Me.Chat_KnownAgentAlternateValue.TabIndex = 67
        Me.Chat_UseKnownAgentCB.Location = New System.Drawing.Point(16, 27)
        Me.Chat_UseKnownAgentCB.Name = "Chat_UseKnownAgentCB"
        Me.Chat_UseKnownAgentCB.Properties.Caption = "!Bekannter Agent"
        Me.Chat_UseKnownAgentCB.Size = New System.Drawing.Size(324, 20)
        Me.Chat_UseKnownAgentCB.TabIndex = 0
        Me.Chat_UsePinKnownAgentCB.Location = New System.Drawing.Point(16, 52)
        Me.Chat_UsePinKnownAgentCB.Name = "Chat_UsePinKnownAgentCB"
        Me.Chat_UsePinKnownAgentCB.Properties.Caption = "!Bekannten Agenten fixieren"
        Me.Chat_UsePinKnownAgentCB.Size = New System.Drawing.Size(362, 20)
        Me.Chat_UsePinKnownAgentCB.TabIndex = 1
        Me.Chat_PriorityGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_PriorityGroup.Controls.Add(Me.Chat_VIPReplaceTimeValue)
        Me.Chat_PriorityGroup.Controls.Add(Me.Chat_ReprioTimeValue)
        Me.Chat_PriorityGroup.Controls.Add(Me.Chat_PriorityValue)
        Me.Chat_PriorityGroup.Controls.Add(Me.Chat_VIPReplaceTimeLBL)
        Me.Chat_PriorityGroup.Controls.Add(Me.Chat_PriorityLBL)
        Me.Chat_PriorityGroup.Controls.Add(Me.Chat_ReprioTimeLBL)
        Me.Chat_PriorityGroup.Location = New System.Drawing.Point(3, 163)
        Me.Chat_PriorityGroup.Name = "Chat_PriorityGroup"
        Me.Chat_PriorityGroup.Size = New System.Drawing.Size(567, 109)
        Me.Chat_PriorityGroup.TabIndex = 96
        Me.Chat_PriorityGroup.Text = "!NGroupBox1"
        Me.Chat_VIPReplaceTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_VIPReplaceTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Chat_VIPReplaceTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Chat_VIPReplaceTimeValue.Location = New System.Drawing.Point(497, 76)
        Me.Chat_VIPReplaceTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Chat_VIPReplaceTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Chat_VIPReplaceTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Chat_VIPReplaceTimeValue.Name = "Chat_VIPReplaceTimeValue"
        Me.Chat_VIPReplaceTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Chat_VIPReplaceTimeValue.TabIndex = 98
        Me.Chat_ReprioTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_ReprioTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Chat_ReprioTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Chat_ReprioTimeValue.Location = New System.Drawing.Point(497, 51)
        Me.Chat_ReprioTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Chat_ReprioTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Chat_ReprioTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Chat_ReprioTimeValue.Name = "Chat_ReprioTimeValue"
        Me.Chat_ReprioTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Chat_ReprioTimeValue.TabIndex = 97
        Me.Chat_PriorityValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_PriorityValue.EditValue = "0"
        Me.Chat_PriorityValue.Location = New System.Drawing.Point(497, 24)
        Me.Chat_PriorityValue.Name = "Chat_PriorityValue"
        Me.Chat_PriorityValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.Chat_PriorityValue.Properties.Mask.BeepOnError = True
        Me.Chat_PriorityValue.Properties.Mask.EditMask = "d"
        Me.Chat_PriorityValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.Chat_PriorityValue.Size = New System.Drawing.Size(67, 20)
        Me.Chat_PriorityValue.TabIndex = 85
        Me.Chat_VIPReplaceTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_VIPReplaceTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Chat_VIPReplaceTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_VIPReplaceTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_VIPReplaceTimeLBL.Location = New System.Drawing.Point(281, 80)
        Me.Chat_VIPReplaceTimeLBL.Name = "Chat_VIPReplaceTimeLBL"
        Me.Chat_VIPReplaceTimeLBL.Size = New System.Drawing.Size(204, 13)
        Me.Chat_VIPReplaceTimeLBL.TabIndex = 96
        Me.Chat_VIPReplaceTimeLBL.Text = "!Time till VIP replacing"
        Me.Chat_PriorityLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_PriorityLBL.Appearance.Options.UseTextOptions = True
        Me.Chat_PriorityLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_PriorityLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_PriorityLBL.Location = New System.Drawing.Point(281, 27)
        Me.Chat_PriorityLBL.Name = "Chat_PriorityLBL"
        Me.Chat_PriorityLBL.Size = New System.Drawing.Size(204, 13)
        Me.Chat_PriorityLBL.TabIndex = 86
        Me.Chat_PriorityLBL.Text = "!Priority"
        Me.Chat_ReprioTimeLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_ReprioTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Chat_ReprioTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_ReprioTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_ReprioTimeLBL.Location = New System.Drawing.Point(281, 53)
        Me.Chat_ReprioTimeLBL.Name = "Chat_ReprioTimeLBL"
        Me.Chat_ReprioTimeLBL.Size = New System.Drawing.Size(204, 13)
        Me.Chat_ReprioTimeLBL.TabIndex = 93
        Me.Chat_ReprioTimeLBL.Text = "!MaxWaitTime"
        Me.Chat_WrapupGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_WrapupGroup.Controls.Add(Me.Chat_WrapupTimeValue)
        Me.Chat_WrapupGroup.Controls.Add(Me.Chat_WrapupRadioGroup)
        Me.Chat_WrapupGroup.Controls.Add(Me.Chat_WrapupTimeLabel)
        Me.Chat_WrapupGroup.Location = New System.Drawing.Point(3, 80)
        Me.Chat_WrapupGroup.Name = "Chat_WrapupGroup"
        Me.Chat_WrapupGroup.Size = New System.Drawing.Size(567, 77)
        Me.Chat_WrapupGroup.TabIndex = 95
        Me.Chat_WrapupGroup.Text = "!NGroupBox1"
        Me.Chat_WrapupTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_WrapupTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Chat_WrapupTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Chat_WrapupTimeValue.Location = New System.Drawing.Point(497, 22)
        Me.Chat_WrapupTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Chat_WrapupTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Chat_WrapupTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Chat_WrapupTimeValue.Name = "Chat_WrapupTimeValue"
        Me.Chat_WrapupTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Chat_WrapupTimeValue.TabIndex = 92
        Me.Chat_WrapupRadioGroup.Location = New System.Drawing.Point(9, 25)
        Me.Chat_WrapupRadioGroup.Name = "Chat_WrapupRadioGroup"
        Me.Chat_WrapupRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Chat_WrapupRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.Chat_WrapupRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Chat_WrapupRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkDynamicRB"), New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkManualRB")})
        Me.Chat_WrapupRadioGroup.Size = New System.Drawing.Size(253, 53)
        Me.Chat_WrapupRadioGroup.TabIndex = 91
        Me.Chat_WrapupTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_WrapupTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Chat_WrapupTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_WrapupTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_WrapupTimeLabel.Location = New System.Drawing.Point(281, 26)
        Me.Chat_WrapupTimeLabel.Name = "Chat_WrapupTimeLabel"
        Me.Chat_WrapupTimeLabel.Size = New System.Drawing.Size(204, 13)
        Me.Chat_WrapupTimeLabel.TabIndex = 73
        Me.Chat_WrapupTimeLabel.Text = "!WrapupTime"
        Me.WebChatDistributionFeatures.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebChatDistributionFeatures.Controls.Add(Me.Chat_WarnHandlingTimeValue)
        Me.WebChatDistributionFeatures.Controls.Add(Me.Chat_SignallingTimeValue)
        Me.WebChatDistributionFeatures.Controls.Add(Me.Chat_MaxHandlingTimeValue)
        Me.WebChatDistributionFeatures.Controls.Add(Me.Chat_SignallingTimeLabel)
        Me.WebChatDistributionFeatures.Controls.Add(Me.Chat_MaxHandlingTimeLabel)
        Me.WebChatDistributionFeatures.Controls.Add(Me.Chat_WarnHandlingTimeLabel)
        Me.WebChatDistributionFeatures.Location = New System.Drawing.Point(3, 3)
        Me.WebChatDistributionFeatures.Name = "WebChatDistributionFeatures"
        Me.WebChatDistributionFeatures.Size = New System.Drawing.Size(567, 71)
        Me.WebChatDistributionFeatures.TabIndex = 77
        Me.WebChatDistributionFeatures.Text = "!DistributionFeatures"
        Me.Chat_WarnHandlingTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_WarnHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Chat_WarnHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Chat_WarnHandlingTimeValue.Location = New System.Drawing.Point(497, 24)
        Me.Chat_WarnHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Chat_WarnHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Chat_WarnHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Chat_WarnHandlingTimeValue.Name = "Chat_WarnHandlingTimeValue"
        Me.Chat_WarnHandlingTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Chat_WarnHandlingTimeValue.TabIndex = 86
        Me.Chat_SignallingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Chat_SignallingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Chat_SignallingTimeValue.Location = New System.Drawing.Point(221, 47)
        Me.Chat_SignallingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Chat_SignallingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Chat_SignallingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Chat_SignallingTimeValue.Name = "Chat_SignallingTimeValue"
        Me.Chat_SignallingTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.Chat_SignallingTimeValue.TabIndex = 85
        Me.Chat_MaxHandlingTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_MaxHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Chat_MaxHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Chat_MaxHandlingTimeValue.Location = New System.Drawing.Point(497, 48)
        Me.Chat_MaxHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Chat_MaxHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Chat_MaxHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Chat_MaxHandlingTimeValue.Name = "Chat_MaxHandlingTimeValue"
        Me.Chat_MaxHandlingTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Chat_MaxHandlingTimeValue.TabIndex = 84
        Me.Chat_SignallingTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Chat_SignallingTimeLabel.Appearance.Options.UseBackColor = True
        Me.Chat_SignallingTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Chat_SignallingTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_SignallingTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_SignallingTimeLabel.Location = New System.Drawing.Point(12, 51)
        Me.Chat_SignallingTimeLabel.Name = "Chat_SignallingTimeLabel"
        Me.Chat_SignallingTimeLabel.Size = New System.Drawing.Size(203, 13)
        Me.Chat_SignallingTimeLabel.TabIndex = 83
        Me.Chat_SignallingTimeLabel.Text = "!SignalingTime"
        Me.Chat_MaxHandlingTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_MaxHandlingTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Chat_MaxHandlingTimeLabel.Appearance.Options.UseBackColor = True
        Me.Chat_MaxHandlingTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Chat_MaxHandlingTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_MaxHandlingTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_MaxHandlingTimeLabel.Location = New System.Drawing.Point(285, 52)
        Me.Chat_MaxHandlingTimeLabel.Name = "Chat_MaxHandlingTimeLabel"
        Me.Chat_MaxHandlingTimeLabel.Size = New System.Drawing.Size(203, 13)
        Me.Chat_MaxHandlingTimeLabel.TabIndex = 82
        Me.Chat_MaxHandlingTimeLabel.Text = "!MaxConversationTime"
        Me.Chat_WarnHandlingTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chat_WarnHandlingTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Chat_WarnHandlingTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Chat_WarnHandlingTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.Chat_WarnHandlingTimeLabel.Location = New System.Drawing.Point(284, 28)
        Me.Chat_WarnHandlingTimeLabel.Name = "Chat_WarnHandlingTimeLabel"
        Me.Chat_WarnHandlingTimeLabel.Size = New System.Drawing.Size(204, 13)
        Me.Chat_WarnHandlingTimeLabel.TabIndex = 81
        Me.Chat_WarnHandlingTimeLabel.Text = "!WarnConversationTimeLabel"
        Me.WebChatTemplatesTab.Controls.Add(Me.WebChatAnswereTemplates)
        Me.WebChatTemplatesTab.Name = "WebChatTemplatesTab"
        Me.WebChatTemplatesTab.Size = New System.Drawing.Size(590, 539)
        Me.WebChatTemplatesTab.Text = "Templates"
        Me.WebChatAnswereTemplates.Controls.Add(Me.WebChatAutoAnswerBoilerPlateConfigurator)
        Me.WebChatAnswereTemplates.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebChatAnswereTemplates.Location = New System.Drawing.Point(0, 0)
        Me.WebChatAnswereTemplates.Name = "WebChatAnswereTemplates"
        Me.WebChatAnswereTemplates.Size = New System.Drawing.Size(590, 539)
        Me.WebChatAnswereTemplates.TabIndex = 78
        Me.WebChatAnswereTemplates.Text = "!DistributionFeatures"
        Me.WebChatAutoAnswerBoilerPlateConfigurator.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebChatAutoAnswerBoilerPlateConfigurator.Location = New System.Drawing.Point(2, 23)
        Me.WebChatAutoAnswerBoilerPlateConfigurator.Margin = New System.Windows.Forms.Padding(6)
        Me.WebChatAutoAnswerBoilerPlateConfigurator.Name = "WebChatAutoAnswerBoilerPlateConfigurator"
        Me.WebChatAutoAnswerBoilerPlateConfigurator.Size = New System.Drawing.Size(586, 514)
        Me.WebChatAutoAnswerBoilerPlateConfigurator.TabIndex = 0
        Me.DistributionTAB.AutoScroll = True
        Me.DistributionTAB.Controls.Add(Me.EscalationGB)
        Me.DistributionTAB.Margin = New System.Windows.Forms.Padding(2)
        Me.DistributionTAB.Name = "DistributionTAB"
        Me.DistributionTAB.Size = New System.Drawing.Size(592, 293)
        Me.DistributionTAB.Text = "!Distribution"
        Me.EscalationGB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationGB.Controls.Add(Me.EscalationDelayValue)
        Me.EscalationGB.Controls.Add(Me.EscalationLongestWaitingCall)
        Me.EscalationGB.Controls.Add(Me.EscalationDelayNumberLBL)
        Me.EscalationGB.Controls.Add(Me.EscalationLongestWaitingCallLBL)
        Me.EscalationGB.Controls.Add(Me.EscalationDelayPercentLabel)
        Me.EscalationGB.Controls.Add(Me.EscalationDelayLabel)
        Me.EscalationGB.Controls.Add(Me.EscalationDelayNumberWaitingCalls)
        Me.EscalationGB.Controls.Add(Me.EscalateBySkillCheckBox)
        Me.EscalationGB.Controls.Add(Me.EscalateByLanguageCheckBox)
        Me.EscalationGB.Controls.Add(Me.EscalationDelayPercentValue)
        Me.EscalationGB.Controls.Add(Me.MinSkillQualificationLabel)
        Me.EscalationGB.Controls.Add(Me.MinLanguageQualificationLabel)
        Me.EscalationGB.Controls.Add(Me.MinSkillQualificationComboBox)
        Me.EscalationGB.Controls.Add(Me.MinLanguageQualificationComboBox)
        Me.EscalationGB.Controls.Add(Me.EscalateSeperatlyCheckBox)
        Me.EscalationGB.Controls.Add(Me.EscalateLanguageFirstCheckBox)
        Me.EscalationGB.Location = New System.Drawing.Point(3, 3)
        Me.EscalationGB.Name = "EscalationGB"
        Me.EscalationGB.Size = New System.Drawing.Size(583, 183)
        Me.EscalationGB.TabIndex = 76
        Me.EscalationGB.Text = "!Outbound"
        Me.EscalationDelayValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationDelayValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EscalationDelayValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EscalationDelayValue.Location = New System.Drawing.Point(500, 81)
        Me.EscalationDelayValue.Margin = New System.Windows.Forms.Padding(0)
        Me.EscalationDelayValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EscalationDelayValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EscalationDelayValue.Name = "EscalationDelayValue"
        Me.EscalationDelayValue.Size = New System.Drawing.Size(67, 20)
        Me.EscalationDelayValue.TabIndex = 104
        Me.EscalationLongestWaitingCall.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationLongestWaitingCall.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.EscalationLongestWaitingCall.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.EscalationLongestWaitingCall.Location = New System.Drawing.Point(500, 129)
        Me.EscalationLongestWaitingCall.Margin = New System.Windows.Forms.Padding(0)
        Me.EscalationLongestWaitingCall.MaximumSize = New System.Drawing.Size(67, 21)
        Me.EscalationLongestWaitingCall.MinimumSize = New System.Drawing.Size(67, 21)
        Me.EscalationLongestWaitingCall.Name = "EscalationLongestWaitingCall"
        Me.EscalationLongestWaitingCall.Size = New System.Drawing.Size(67, 20)
        Me.EscalationLongestWaitingCall.TabIndex = 103
        Me.EscalationDelayNumberLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationDelayNumberLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EscalationDelayNumberLBL.Appearance.Options.UseBackColor = True
        Me.EscalationDelayNumberLBL.Appearance.Options.UseTextOptions = True
        Me.EscalationDelayNumberLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EscalationDelayNumberLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.EscalationDelayNumberLBL.Location = New System.Drawing.Point(186, 157)
        Me.EscalationDelayNumberLBL.Name = "EscalationDelayNumberLBL"
        Me.EscalationDelayNumberLBL.Size = New System.Drawing.Size(308, 13)
        Me.EscalationDelayNumberLBL.TabIndex = 97
        Me.EscalationDelayNumberLBL.Text = "!Escalation delay waiting calls"
        Me.EscalationLongestWaitingCallLBL.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationLongestWaitingCallLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EscalationLongestWaitingCallLBL.Appearance.Options.UseBackColor = True
        Me.EscalationLongestWaitingCallLBL.Appearance.Options.UseTextOptions = True
        Me.EscalationLongestWaitingCallLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EscalationLongestWaitingCallLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.EscalationLongestWaitingCallLBL.Location = New System.Drawing.Point(186, 133)
        Me.EscalationLongestWaitingCallLBL.Name = "EscalationLongestWaitingCallLBL"
        Me.EscalationLongestWaitingCallLBL.Size = New System.Drawing.Size(308, 13)
        Me.EscalationLongestWaitingCallLBL.TabIndex = 95
        Me.EscalationLongestWaitingCallLBL.Text = "!EscalationLongest Waiting Call"
        Me.EscalationDelayPercentLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationDelayPercentLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EscalationDelayPercentLabel.Appearance.Options.UseBackColor = True
        Me.EscalationDelayPercentLabel.Appearance.Options.UseTextOptions = True
        Me.EscalationDelayPercentLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EscalationDelayPercentLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.EscalationDelayPercentLabel.Location = New System.Drawing.Point(186, 109)
        Me.EscalationDelayPercentLabel.Name = "EscalationDelayPercentLabel"
        Me.EscalationDelayPercentLabel.Size = New System.Drawing.Size(308, 13)
        Me.EscalationDelayPercentLabel.TabIndex = 89
        Me.EscalationDelayPercentLabel.Text = "!Escalation delay % waiting calls"
        Me.EscalationDelayLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationDelayLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EscalationDelayLabel.Appearance.Options.UseBackColor = True
        Me.EscalationDelayLabel.Appearance.Options.UseTextOptions = True
        Me.EscalationDelayLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EscalationDelayLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.EscalationDelayLabel.Location = New System.Drawing.Point(186, 85)
        Me.EscalationDelayLabel.Name = "EscalationDelayLabel"
        Me.EscalationDelayLabel.Size = New System.Drawing.Size(308, 13)
        Me.EscalationDelayLabel.TabIndex = 87
        Me.EscalationDelayLabel.Text = "!Escalation delay"
        Me.EscalationDelayNumberWaitingCalls.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationDelayNumberWaitingCalls.EditValue = "0"
        Me.EscalationDelayNumberWaitingCalls.Location = New System.Drawing.Point(500, 153)
        Me.EscalationDelayNumberWaitingCalls.Name = "EscalationDelayNumberWaitingCalls"
        Me.EscalationDelayNumberWaitingCalls.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.EscalationDelayNumberWaitingCalls.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.EscalationDelayNumberWaitingCalls.Properties.Mask.BeepOnError = True
        Me.EscalationDelayNumberWaitingCalls.Properties.Mask.EditMask = "####"
        Me.EscalationDelayNumberWaitingCalls.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.EscalationDelayNumberWaitingCalls.Size = New System.Drawing.Size(67, 20)
        Me.EscalationDelayNumberWaitingCalls.TabIndex = 98
        Me.EscalateBySkillCheckBox.Location = New System.Drawing.Point(9, 25)
        Me.EscalateBySkillCheckBox.Name = "EscalateBySkillCheckBox"
        Me.EscalateBySkillCheckBox.Properties.Caption = "!BySkill"
        Me.EscalateBySkillCheckBox.Size = New System.Drawing.Size(293, 20)
        Me.EscalateBySkillCheckBox.TabIndex = 94
        Me.EscalateByLanguageCheckBox.Location = New System.Drawing.Point(9, 52)
        Me.EscalateByLanguageCheckBox.Name = "EscalateByLanguageCheckBox"
        Me.EscalateByLanguageCheckBox.Properties.Caption = "!ByLanguage"
        Me.EscalateByLanguageCheckBox.Size = New System.Drawing.Size(293, 20)
        Me.EscalateByLanguageCheckBox.TabIndex = 93
        Me.EscalationDelayPercentValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EscalationDelayPercentValue.EditValue = "0"
        Me.EscalationDelayPercentValue.Location = New System.Drawing.Point(500, 105)
        Me.EscalationDelayPercentValue.Name = "EscalationDelayPercentValue"
        Me.EscalationDelayPercentValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.EscalationDelayPercentValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.EscalationDelayPercentValue.Properties.Mask.BeepOnError = True
        Me.EscalationDelayPercentValue.Properties.Mask.EditMask = "####"
        Me.EscalationDelayPercentValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.EscalationDelayPercentValue.Size = New System.Drawing.Size(67, 20)
        Me.EscalationDelayPercentValue.TabIndex = 90
        Me.MinSkillQualificationLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinSkillQualificationLabel.Appearance.Options.UseTextOptions = True
        Me.MinSkillQualificationLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MinSkillQualificationLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.MinSkillQualificationLabel.Location = New System.Drawing.Point(209, 26)
        Me.MinSkillQualificationLabel.Name = "MinSkillQualificationLabel"
        Me.MinSkillQualificationLabel.Size = New System.Drawing.Size(240, 13)
        Me.MinSkillQualificationLabel.TabIndex = 85
        Me.MinSkillQualificationLabel.Text = "!MaxSkillLevelLBL"
        Me.MinLanguageQualificationLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinLanguageQualificationLabel.Appearance.Options.UseTextOptions = True
        Me.MinLanguageQualificationLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.MinLanguageQualificationLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.MinLanguageQualificationLabel.Location = New System.Drawing.Point(195, 47)
        Me.MinLanguageQualificationLabel.Name = "MinLanguageQualificationLabel"
        Me.MinLanguageQualificationLabel.Size = New System.Drawing.Size(254, 13)
        Me.MinLanguageQualificationLabel.TabIndex = 86
        Me.MinLanguageQualificationLabel.Text = "!MaxLanguageLevel"
        Me.MinSkillQualificationComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinSkillQualificationComboBox.Location = New System.Drawing.Point(457, 23)
        Me.MinSkillQualificationComboBox.Name = "MinSkillQualificationComboBox"
        Me.MinSkillQualificationComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MinSkillQualificationComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.MinSkillQualificationComboBox.Size = New System.Drawing.Size(110, 20)
        Me.MinSkillQualificationComboBox.TabIndex = 101
        Me.MinLanguageQualificationComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MinLanguageQualificationComboBox.Location = New System.Drawing.Point(457, 44)
        Me.MinLanguageQualificationComboBox.Name = "MinLanguageQualificationComboBox"
        Me.MinLanguageQualificationComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.MinLanguageQualificationComboBox.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.MinLanguageQualificationComboBox.Size = New System.Drawing.Size(110, 20)
        Me.MinLanguageQualificationComboBox.TabIndex = 102
        Me.EscalateSeperatlyCheckBox.Location = New System.Drawing.Point(9, 79)
        Me.EscalateSeperatlyCheckBox.Name = "EscalateSeperatlyCheckBox"
        Me.EscalateSeperatlyCheckBox.Properties.Caption = "!Seperate escalation"
        Me.EscalateSeperatlyCheckBox.Size = New System.Drawing.Size(293, 20)
        Me.EscalateSeperatlyCheckBox.TabIndex = 92
        Me.EscalateLanguageFirstCheckBox.Location = New System.Drawing.Point(9, 106)
        Me.EscalateLanguageFirstCheckBox.Name = "EscalateLanguageFirstCheckBox"
        Me.EscalateLanguageFirstCheckBox.Properties.Caption = "!Language first"
        Me.EscalateLanguageFirstCheckBox.Size = New System.Drawing.Size(293, 20)
        Me.EscalateLanguageFirstCheckBox.TabIndex = 91
        Me.StrategyTAB.Controls.Add(Me.DistributionStrategyCTRL)
        Me.StrategyTAB.Name = "StrategyTAB"
        Me.StrategyTAB.Size = New System.Drawing.Size(592, 293)
        Me.StrategyTAB.Text = "!Strategy"
        Me.DistributionStrategyCTRL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DistributionStrategyCTRL.Location = New System.Drawing.Point(0, 0)
        Me.DistributionStrategyCTRL.Margin = New System.Windows.Forms.Padding(6)
        Me.DistributionStrategyCTRL.Name = "DistributionStrategyCTRL"
        Me.DistributionStrategyCTRL.Size = New System.Drawing.Size(592, 293)
        Me.DistributionStrategyCTRL.TabIndex = 0
        Me.BusinessHoursTAB.AutoScroll = True
        Me.BusinessHoursTAB.Controls.Add(Me.OpenHourCalendar)
        Me.BusinessHoursTAB.Name = "BusinessHoursTAB"
        Me.BusinessHoursTAB.Size = New System.Drawing.Size(592, 293)
        Me.BusinessHoursTAB.Text = "!Business hours"
        Me.OpenHourCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenHourCalendar.Location = New System.Drawing.Point(0, 0)
        Me.OpenHourCalendar.Margin = New System.Windows.Forms.Padding(6)
        Me.OpenHourCalendar.Name = "OpenHourCalendar"
        Me.OpenHourCalendar.ShowNavigator = False
        Me.OpenHourCalendar.Size = New System.Drawing.Size(592, 293)
        Me.OpenHourCalendar.TabIndex = 0
        Me.ConstraintsTAB.AutoScroll = True
        Me.ConstraintsTAB.Controls.Add(Me.ConstraintCalendar)
        Me.ConstraintsTAB.Name = "ConstraintsTAB"
        Me.ConstraintsTAB.Size = New System.Drawing.Size(592, 293)
        Me.ConstraintsTAB.Text = "!Constraints"
        Me.ConstraintCalendar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ConstraintCalendar.Location = New System.Drawing.Point(0, 0)
        Me.ConstraintCalendar.Margin = New System.Windows.Forms.Padding(6)
        Me.ConstraintCalendar.Name = "ConstraintCalendar"
        Me.ConstraintCalendar.ShowNavigator = False
        Me.ConstraintCalendar.Size = New System.Drawing.Size(592, 293)
        Me.ConstraintCalendar.TabIndex = 0
        Me.ClassificationTabPage.AutoScroll = True
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationOnManualConversations)
        Me.ClassificationTabPage.Controls.Add(Me.UseEmailClassificationCheckEdit)
        Me.ClassificationTabPage.Controls.Add(Me.UseFaxClassificationCheckEdit)
        Me.ClassificationTabPage.Controls.Add(Me.AnyClassificationPermittedCheckEdit)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationMandatoryCheckEdit)
        Me.ClassificationTabPage.Controls.Add(Me.UseWebChatClassificationCheckEdit)
    End Sub

End Class
