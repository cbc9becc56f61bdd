Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
     Private Sub InitializeComponentPart2()

        Me.MaxCallsWaitingLabel.Size = New System.Drawing.Size(203, 13)
        Me.MaxCallsWaitingLabel.TabIndex = 66
        Me.MaxCallsWaitingLabel.Text = "!MaxCallsWaiting"
        '
        'PhoneCallTab
        '
        Me.PhoneCallTab.AutoScroll = True
        Me.PhoneCallTab.Controls.Add(Me.PhoneCallGroup)
        Me.PhoneCallTab.Controls.Add(Me.Call_AfterworkE)
        Me.PhoneCallTab.Controls.Add(Me.Call_KnownAgentE)
        Me.PhoneCallTab.Controls.Add(Me.Call_SpecialE)
        Me.PhoneCallTab.Name = "PhoneCallTab"
        Me.PhoneCallTab.Size = New System.Drawing.Size(592, 293)
        Me.PhoneCallTab.Text = "Phone Calls"
        '
        'PhoneCallGroup
        '
        Me.PhoneCallGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PhoneCallGroup.Controls.Add(Me.PostCallTransferLBL)
        Me.PhoneCallGroup.Controls.Add(Me.Call_ReprioTimeValue)
        Me.PhoneCallGroup.Controls.Add(Me.Call_Priority)
        Me.PhoneCallGroup.Controls.Add(Me.VIPCallReplaceTimeValue)
        Me.PhoneCallGroup.Controls.Add(Me.Call_PriorityValue)
        Me.PhoneCallGroup.Controls.Add(Me.Call_ReprioTimeLBL)
        Me.PhoneCallGroup.Controls.Add(Me.CallBackNumberToPresentLBL)
        Me.PhoneCallGroup.Controls.Add(Me.Call_VIPReplaceTimeLBL)
        Me.PhoneCallGroup.Controls.Add(Me.NumberToPresentEB)
        Me.PhoneCallGroup.Controls.Add(Me.PostCallTransferValue)
        Me.PhoneCallGroup.Controls.Add(Me.CallBackNumberPrefixLBL)
        Me.PhoneCallGroup.Controls.Add(Me.NumberPrefixEB)
        Me.PhoneCallGroup.Location = New System.Drawing.Point(3, 167)
        Me.PhoneCallGroup.Name = "PhoneCallGroup"
        Me.PhoneCallGroup.Size = New System.Drawing.Size(569, 105)
        Me.PhoneCallGroup.TabIndex = 20
        Me.PhoneCallGroup.Text = "PhoneCallGroup"
        '
        'PostCallTransferLBL
        '
        Me.PostCallTransferLBL.Appearance.Options.UseTextOptions = True
        Me.PostCallTransferLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.PostCallTransferLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.PostCallTransferLBL.Location = New System.Drawing.Point(10, 29)
        Me.PostCallTransferLBL.Name = "PostCallTransferLBL"
        Me.PostCallTransferLBL.Size = New System.Drawing.Size(204, 13)
        Me.PostCallTransferLBL.TabIndex = 94
        Me.PostCallTransferLBL.Text = "!Postcall"
        '
        'Call_ReprioTimeValue
        '
        Me.Call_ReprioTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_ReprioTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Call_ReprioTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Call_ReprioTimeValue.Location = New System.Drawing.Point(495, 52)
        Me.Call_ReprioTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Call_ReprioTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Call_ReprioTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Call_ReprioTimeValue.Name = "Call_ReprioTimeValue"
        Me.Call_ReprioTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Call_ReprioTimeValue.TabIndex = 101
        '
        'Call_Priority
        '
        Me.Call_Priority.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_Priority.Appearance.Options.UseTextOptions = True
        Me.Call_Priority.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_Priority.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_Priority.Location = New System.Drawing.Point(320, 28)
        Me.Call_Priority.Name = "Call_Priority"
        Me.Call_Priority.Size = New System.Drawing.Size(172, 13)
        Me.Call_Priority.TabIndex = 84
        Me.Call_Priority.Text = "!Priority"
        '
        'VIPCallReplaceTimeValue
        '
        Me.VIPCallReplaceTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.VIPCallReplaceTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.VIPCallReplaceTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.VIPCallReplaceTimeValue.Location = New System.Drawing.Point(495, 78)
        Me.VIPCallReplaceTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.VIPCallReplaceTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.VIPCallReplaceTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.VIPCallReplaceTimeValue.Name = "VIPCallReplaceTimeValue"
        Me.VIPCallReplaceTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.VIPCallReplaceTimeValue.TabIndex = 100
        '
        'Call_PriorityValue
        '
        Me.Call_PriorityValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_PriorityValue.EditValue = "0"
        Me.Call_PriorityValue.Location = New System.Drawing.Point(495, 24)
        Me.Call_PriorityValue.Name = "Call_PriorityValue"
        Me.Call_PriorityValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.Call_PriorityValue.Properties.Mask.BeepOnError = True
        Me.Call_PriorityValue.Properties.Mask.EditMask = "d"
        Me.Call_PriorityValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.Call_PriorityValue.Size = New System.Drawing.Size(67, 20)
        Me.Call_PriorityValue.TabIndex = 83
        '
        'Call_ReprioTimeLBL
        '
        Me.Call_ReprioTimeLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_ReprioTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Call_ReprioTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_ReprioTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_ReprioTimeLBL.Location = New System.Drawing.Point(320, 56)
        Me.Call_ReprioTimeLBL.Name = "Call_ReprioTimeLBL"
        Me.Call_ReprioTimeLBL.Size = New System.Drawing.Size(172, 13)
        Me.Call_ReprioTimeLBL.TabIndex = 86
        Me.Call_ReprioTimeLBL.Text = "!MaxWaitTime"
        '
        'CallBackNumberToPresentLBL
        '
        Me.CallBackNumberToPresentLBL.Appearance.Options.UseTextOptions = True
        Me.CallBackNumberToPresentLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CallBackNumberToPresentLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.CallBackNumberToPresentLBL.Location = New System.Drawing.Point(10, 83)
        Me.CallBackNumberToPresentLBL.Name = "CallBackNumberToPresentLBL"
        Me.CallBackNumberToPresentLBL.Size = New System.Drawing.Size(205, 13)
        Me.CallBackNumberToPresentLBL.TabIndex = 98
        Me.CallBackNumberToPresentLBL.Text = "!Number to present"
        '
        'Call_VIPReplaceTimeLBL
        '
        Me.Call_VIPReplaceTimeLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_VIPReplaceTimeLBL.Appearance.Options.UseTextOptions = True
        Me.Call_VIPReplaceTimeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_VIPReplaceTimeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_VIPReplaceTimeLBL.Location = New System.Drawing.Point(320, 82)
        Me.Call_VIPReplaceTimeLBL.Name = "Call_VIPReplaceTimeLBL"
        Me.Call_VIPReplaceTimeLBL.Size = New System.Drawing.Size(172, 13)
        Me.Call_VIPReplaceTimeLBL.TabIndex = 91
        Me.Call_VIPReplaceTimeLBL.Text = "!Time till VIP replacing"
        '
        'NumberToPresentEB
        '
        Me.NumberToPresentEB.Location = New System.Drawing.Point(221, 79)
        Me.NumberToPresentEB.Name = "NumberToPresentEB"
        Me.NumberToPresentEB.Properties.Mask.BeepOnError = True
        Me.NumberToPresentEB.Properties.Mask.EditMask = "d"
        Me.NumberToPresentEB.Size = New System.Drawing.Size(93, 20)
        Me.NumberToPresentEB.TabIndex = 97
        '
        'PostCallTransferValue
        '
        Me.PostCallTransferValue.EditValue = ""
        Me.PostCallTransferValue.Location = New System.Drawing.Point(221, 25)
        Me.PostCallTransferValue.Name = "PostCallTransferValue"
        Me.PostCallTransferValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.PostCallTransferValue.Properties.Mask.BeepOnError = True
        Me.PostCallTransferValue.Size = New System.Drawing.Size(93, 20)
        Me.PostCallTransferValue.TabIndex = 93
        '
        'CallBackNumberPrefixLBL
        '
        Me.CallBackNumberPrefixLBL.Appearance.Options.UseTextOptions = True
        Me.CallBackNumberPrefixLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CallBackNumberPrefixLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.CallBackNumberPrefixLBL.Location = New System.Drawing.Point(10, 57)
        Me.CallBackNumberPrefixLBL.Name = "CallBackNumberPrefixLBL"
        Me.CallBackNumberPrefixLBL.Size = New System.Drawing.Size(205, 13)
        Me.CallBackNumberPrefixLBL.TabIndex = 96
        Me.CallBackNumberPrefixLBL.Text = "!Number prefix"
        '
        'NumberPrefixEB
        '
        Me.NumberPrefixEB.Location = New System.Drawing.Point(221, 53)
        Me.NumberPrefixEB.Name = "NumberPrefixEB"
        Me.NumberPrefixEB.Properties.Mask.BeepOnError = True
        Me.NumberPrefixEB.Properties.Mask.EditMask = "d"
        Me.NumberPrefixEB.Size = New System.Drawing.Size(93, 20)
        Me.NumberPrefixEB.TabIndex = 95
        '
        'Call_AfterworkE
        '
        Me.Call_AfterworkE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_AfterworkE.Controls.Add(Me.Call_WrapupTimeValue)
        Me.Call_AfterworkE.Controls.Add(Me.Call_WrapupRadioGroup)
        Me.Call_AfterworkE.Controls.Add(Me.Call_WrapupTimeLabel)
        Me.Call_AfterworkE.Location = New System.Drawing.Point(3, 84)
        Me.Call_AfterworkE.Name = "Call_AfterworkE"
        Me.Call_AfterworkE.Size = New System.Drawing.Size(569, 77)
        Me.Call_AfterworkE.TabIndex = 17
        Me.Call_AfterworkE.Text = "!NGroupBox1"
        '
        'Call_WrapupTimeValue
        '
        Me.Call_WrapupTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_WrapupTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Call_WrapupTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Call_WrapupTimeValue.Location = New System.Drawing.Point(495, 24)
        Me.Call_WrapupTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Call_WrapupTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Call_WrapupTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Call_WrapupTimeValue.Name = "Call_WrapupTimeValue"
        Me.Call_WrapupTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Call_WrapupTimeValue.TabIndex = 92
        '
        'Call_WrapupRadioGroup
        '
        Me.Call_WrapupRadioGroup.Location = New System.Drawing.Point(9, 25)
        Me.Call_WrapupRadioGroup.Name = "Call_WrapupRadioGroup"
        Me.Call_WrapupRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Call_WrapupRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.Call_WrapupRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.Call_WrapupRadioGroup.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkDynamicRB"), New DevExpress.XtraEditors.Controls.RadioGroupItem(True, "AfterworkManualRB")})
        Me.Call_WrapupRadioGroup.Size = New System.Drawing.Size(253, 53)
        Me.Call_WrapupRadioGroup.TabIndex = 91
        '
        'Call_WrapupTimeLabel
        '
        Me.Call_WrapupTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_WrapupTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Call_WrapupTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_WrapupTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_WrapupTimeLabel.Location = New System.Drawing.Point(302, 28)
        Me.Call_WrapupTimeLabel.Name = "Call_WrapupTimeLabel"
        Me.Call_WrapupTimeLabel.Size = New System.Drawing.Size(177, 13)
        Me.Call_WrapupTimeLabel.TabIndex = 73
        Me.Call_WrapupTimeLabel.Text = "!WrapupTime"
        '
        'Call_KnownAgentE
        '
        Me.Call_KnownAgentE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_KnownAgentE.Controls.Add(Me.Call_AgentSearchTimeValue)
        Me.Call_KnownAgentE.Controls.Add(Me.Call_AgentSearchTimeLabel)
        Me.Call_KnownAgentE.Controls.Add(Me.Call_KnownAgentAlternateLabel)
        Me.Call_KnownAgentE.Controls.Add(Me.Call_KnownAgentAlternateValue)
        Me.Call_KnownAgentE.Controls.Add(Me.Call_UseKnownAgentCB)
        Me.Call_KnownAgentE.Controls.Add(Me.Call_UsePinKnownAgentCB)
        Me.Call_KnownAgentE.Location = New System.Drawing.Point(3, 278)
        Me.Call_KnownAgentE.Name = "Call_KnownAgentE"
        Me.Call_KnownAgentE.Size = New System.Drawing.Size(569, 75)
        Me.Call_KnownAgentE.TabIndex = 18
        Me.Call_KnownAgentE.Text = "!NGroupBox1"
        '
        'Call_AgentSearchTimeValue
        '
        Me.Call_AgentSearchTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_AgentSearchTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Call_AgentSearchTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Call_AgentSearchTimeValue.Location = New System.Drawing.Point(495, 50)
        Me.Call_AgentSearchTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Call_AgentSearchTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Call_AgentSearchTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Call_AgentSearchTimeValue.Name = "Call_AgentSearchTimeValue"
        Me.Call_AgentSearchTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Call_AgentSearchTimeValue.TabIndex = 70
        '
        'Call_AgentSearchTimeLabel
        '
        Me.Call_AgentSearchTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_AgentSearchTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Call_AgentSearchTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_AgentSearchTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_AgentSearchTimeLabel.Location = New System.Drawing.Point(302, 54)
        Me.Call_AgentSearchTimeLabel.Name = "Call_AgentSearchTimeLabel"
        Me.Call_AgentSearchTimeLabel.Size = New System.Drawing.Size(177, 13)
        Me.Call_AgentSearchTimeLabel.TabIndex = 69
        Me.Call_AgentSearchTimeLabel.Text = "!Zeitspanne der Agentensuche"
        '
        'Call_KnownAgentAlternateLabel
        '
        Me.Call_KnownAgentAlternateLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_KnownAgentAlternateLabel.Appearance.Options.UseTextOptions = True
        Me.Call_KnownAgentAlternateLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_KnownAgentAlternateLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_KnownAgentAlternateLabel.Location = New System.Drawing.Point(302, 29)
        Me.Call_KnownAgentAlternateLabel.Name = "Call_KnownAgentAlternateLabel"
        Me.Call_KnownAgentAlternateLabel.Size = New System.Drawing.Size(177, 13)
        Me.Call_KnownAgentAlternateLabel.TabIndex = 68
        Me.Call_KnownAgentAlternateLabel.Text = "!KnownAgentAlternate"
        '
        'Call_KnownAgentAlternateValue
        '
        Me.Call_KnownAgentAlternateValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_KnownAgentAlternateValue.EditValue = "0"
        Me.Call_KnownAgentAlternateValue.Location = New System.Drawing.Point(495, 26)
        Me.Call_KnownAgentAlternateValue.Name = "Call_KnownAgentAlternateValue"
        Me.Call_KnownAgentAlternateValue.Properties.Mask.AutoComplete = DevExpress.XtraEditors.Mask.AutoCompleteType.None
        Me.Call_KnownAgentAlternateValue.Properties.Mask.BeepOnError = True
        Me.Call_KnownAgentAlternateValue.Properties.Mask.EditMask = "####"
        Me.Call_KnownAgentAlternateValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.Call_KnownAgentAlternateValue.Size = New System.Drawing.Size(67, 20)
        Me.Call_KnownAgentAlternateValue.TabIndex = 67
        '
        'Call_UseKnownAgentCB
        '
        Me.Call_UseKnownAgentCB.Location = New System.Drawing.Point(16, 27)
        Me.Call_UseKnownAgentCB.Name = "Call_UseKnownAgentCB"
        Me.Call_UseKnownAgentCB.Properties.Caption = "!Bekannter Agent"
        Me.Call_UseKnownAgentCB.Size = New System.Drawing.Size(324, 20)
        Me.Call_UseKnownAgentCB.TabIndex = 0
        '
        'Call_UsePinKnownAgentCB
        '
        Me.Call_UsePinKnownAgentCB.Location = New System.Drawing.Point(16, 52)
        Me.Call_UsePinKnownAgentCB.Name = "Call_UsePinKnownAgentCB"
        Me.Call_UsePinKnownAgentCB.Properties.Caption = "!Bekannten Agenten fixieren"
        Me.Call_UsePinKnownAgentCB.Size = New System.Drawing.Size(362, 20)
        Me.Call_UsePinKnownAgentCB.TabIndex = 1
        '
        'Call_SpecialE
        '
        Me.Call_SpecialE.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_SpecialE.Controls.Add(Me.Call_WarnHandlingTimeValue)
        Me.Call_SpecialE.Controls.Add(Me.Call_SignalingTimeValue)
        Me.Call_SpecialE.Controls.Add(Me.Call_MaxHandlingTimeValue)
        Me.Call_SpecialE.Controls.Add(Me.Call_SignalingTimeLabel)
        Me.Call_SpecialE.Controls.Add(Me.Call_MaxHandlingTimeLabel)
        Me.Call_SpecialE.Controls.Add(Me.Call_WarnHandlingTimeLabel)
        Me.Call_SpecialE.Location = New System.Drawing.Point(3, 3)
        Me.Call_SpecialE.Name = "Call_SpecialE"
        Me.Call_SpecialE.Size = New System.Drawing.Size(569, 75)
        Me.Call_SpecialE.TabIndex = 19
        Me.Call_SpecialE.Text = "!NGroupBox1"
        '
        'Call_WarnHandlingTimeValue
        '
        Me.Call_WarnHandlingTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_WarnHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Call_WarnHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Call_WarnHandlingTimeValue.Location = New System.Drawing.Point(495, 24)
        Me.Call_WarnHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Call_WarnHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Call_WarnHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Call_WarnHandlingTimeValue.Name = "Call_WarnHandlingTimeValue"
        Me.Call_WarnHandlingTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Call_WarnHandlingTimeValue.TabIndex = 80
        '
        'Call_SignalingTimeValue
        '
        Me.Call_SignalingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Call_SignalingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Call_SignalingTimeValue.Location = New System.Drawing.Point(247, 50)
        Me.Call_SignalingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Call_SignalingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Call_SignalingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Call_SignalingTimeValue.Name = "Call_SignalingTimeValue"
        Me.Call_SignalingTimeValue.Size = New System.Drawing.Size(67, 20)
        Me.Call_SignalingTimeValue.TabIndex = 79
        '
        'Call_MaxHandlingTimeValue
        '
        Me.Call_MaxHandlingTimeValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_MaxHandlingTimeValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.Call_MaxHandlingTimeValue.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.Call_MaxHandlingTimeValue.Location = New System.Drawing.Point(495, 50)
        Me.Call_MaxHandlingTimeValue.Margin = New System.Windows.Forms.Padding(0)
        Me.Call_MaxHandlingTimeValue.MaximumSize = New System.Drawing.Size(67, 21)
        Me.Call_MaxHandlingTimeValue.MinimumSize = New System.Drawing.Size(67, 21)
        Me.Call_MaxHandlingTimeValue.Name = "Call_MaxHandlingTimeValue"
        Me.Call_MaxHandlingTimeValue.Size = New System.Drawing.Size(67, 21)
        Me.Call_MaxHandlingTimeValue.TabIndex = 78
        '
        'Call_SignalingTimeLabel
        '
        Me.Call_SignalingTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Call_SignalingTimeLabel.Appearance.Options.UseBackColor = True
        Me.Call_SignalingTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Call_SignalingTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_SignalingTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_SignalingTimeLabel.Location = New System.Drawing.Point(10, 54)
        Me.Call_SignalingTimeLabel.Name = "Call_SignalingTimeLabel"
        Me.Call_SignalingTimeLabel.Size = New System.Drawing.Size(203, 13)
        Me.Call_SignalingTimeLabel.TabIndex = 77
        Me.Call_SignalingTimeLabel.Text = "!SignalingTime"
        '
        'Call_MaxHandlingTimeLabel
        '
        Me.Call_MaxHandlingTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_MaxHandlingTimeLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Call_MaxHandlingTimeLabel.Appearance.Options.UseBackColor = True
        Me.Call_MaxHandlingTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Call_MaxHandlingTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_MaxHandlingTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_MaxHandlingTimeLabel.Location = New System.Drawing.Point(320, 54)
        Me.Call_MaxHandlingTimeLabel.Name = "Call_MaxHandlingTimeLabel"
        Me.Call_MaxHandlingTimeLabel.Size = New System.Drawing.Size(160, 13)
        Me.Call_MaxHandlingTimeLabel.TabIndex = 73
        Me.Call_MaxHandlingTimeLabel.Text = "!MaxConversationTime"
        '
        'Call_WarnHandlingTimeLabel
        '
        Me.Call_WarnHandlingTimeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Call_WarnHandlingTimeLabel.Appearance.Options.UseTextOptions = True
        Me.Call_WarnHandlingTimeLabel.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Call_WarnHandlingTimeLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.Call_WarnHandlingTimeLabel.Location = New System.Drawing.Point(300, 28)
        Me.Call_WarnHandlingTimeLabel.Name = "Call_WarnHandlingTimeLabel"
        Me.Call_WarnHandlingTimeLabel.Size = New System.Drawing.Size(177, 13)
        Me.Call_WarnHandlingTimeLabel.TabIndex = 71
        Me.Call_WarnHandlingTimeLabel.Text = "!WarnConversationTimeLabel"
        '
        'CallRecordingTAB
        '
        Me.CallRecordingTAB.Controls.Add(Me.StoreRecordingInFileCB)
        Me.CallRecordingTAB.Controls.Add(Me.TestView)
        Me.CallRecordingTAB.Controls.Add(Me.ManualRecordingCB)
        Me.CallRecordingTAB.Controls.Add(Me.CallRecordingCB)
        Me.CallRecordingTAB.Name = "CallRecordingTAB"
        Me.CallRecordingTAB.Size = New System.Drawing.Size(592, 293)
        Me.CallRecordingTAB.Text = "!Call Recording"
        '
        'StoreRecordingInFileCB
        '
        Me.StoreRecordingInFileCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StoreRecordingInFileCB.Location = New System.Drawing.Point(8, 70)
        Me.StoreRecordingInFileCB.Name = "StoreRecordingInFileCB"
        Me.StoreRecordingInFileCB.Properties.Caption = "!Store recording in file"
        Me.StoreRecordingInFileCB.Size = New System.Drawing.Size(498, 20)
        Me.StoreRecordingInFileCB.TabIndex = 97
        '
        'TestView
        '
        Me.TestView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestView.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TestView.Appearance.Options.UseBackColor = True
        Me.TestView.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TestView.Location = New System.Drawing.Point(8, 195)
        Me.TestView.Name = "TestView"
        Me.TestView.Size = New System.Drawing.Size(498, 143)
        Me.TestView.TabIndex = 96
        '
        'ManualRecordingCB
        '
        Me.ManualRecordingCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ManualRecordingCB.Location = New System.Drawing.Point(8, 45)
        Me.ManualRecordingCB.Name = "ManualRecordingCB"
        Me.ManualRecordingCB.Properties.Caption = "!Allow manual recordings"
        Me.ManualRecordingCB.Size = New System.Drawing.Size(498, 20)
        Me.ManualRecordingCB.TabIndex = 91
        '
        'CallRecordingCB
        '
        Me.CallRecordingCB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CallRecordingCB.Location = New System.Drawing.Point(8, 22)
        Me.CallRecordingCB.Name = "CallRecordingCB"
        Me.CallRecordingCB.Properties.Caption = "!Activate Call Recording"
        Me.CallRecordingCB.Size = New System.Drawing.Size(498, 20)
        Me.CallRecordingCB.TabIndex = 84
        '
        'VirtualQueue_TabPage
        '
        Me.VirtualQueue_TabPage.AutoScroll = True
        Me.VirtualQueue_TabPage.Controls.Add(Me.VirtualQueueTABS)
        Me.VirtualQueue_TabPage.Name = "VirtualQueue_TabPage"
        Me.VirtualQueue_TabPage.Size = New System.Drawing.Size(592, 293)
        Me.VirtualQueue_TabPage.Text = "!Virtual Queue"
        '
        'VirtualQueueTABS
        '
        Me.VirtualQueueTABS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.VirtualQueueTABS.Location = New System.Drawing.Point(0, 0)
        Me.VirtualQueueTABS.Name = "VirtualQueueTABS"
        Me.VirtualQueueTABS.SelectedTabPage = Me.CallBackTAB
        Me.VirtualQueueTABS.Size = New System.Drawing.Size(592, 293)
        Me.VirtualQueueTABS.TabIndex = 2
        Me.VirtualQueueTABS.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.CallBackTAB, Me.DialInTAB, Me.WebCallBackTabPage})
        '
        'CallBackTAB
        '
        Me.CallBackTAB.Controls.Add(Me.PreviewTimeSpanEdit)
        Me.CallBackTAB.Controls.Add(Me.CallBackAttemptIdleTimeEB)
        Me.CallBackTAB.Controls.Add(Me.CallBackRingTimeEB)
        Me.CallBackTAB.Controls.Add(Me.PreviewTimeLabel)
        Me.CallBackTAB.Controls.Add(Me.CallBackAttemptIdleTimeLBL)
        Me.CallBackTAB.Controls.Add(Me.CallBackRingTimeLBL)
        Me.CallBackTAB.Controls.Add(Me.CallBackAttemptsLBL)
        Me.CallBackTAB.Controls.Add(Me.CallBackAttemptsEB)
        Me.CallBackTAB.Name = "CallBackTAB"
        Me.CallBackTAB.Size = New System.Drawing.Size(590, 226)
        Me.CallBackTAB.Text = "!Call Back"
        '
        'PreviewTimeSpanEdit
        '
        Me.PreviewTimeSpanEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PreviewTimeSpanEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.PreviewTimeSpanEdit.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.PreviewTimeSpanEdit.Location = New System.Drawing.Point(497, 82)
        Me.PreviewTimeSpanEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.PreviewTimeSpanEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.PreviewTimeSpanEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.PreviewTimeSpanEdit.Name = "PreviewTimeSpanEdit"
        Me.PreviewTimeSpanEdit.Size = New System.Drawing.Size(67, 21)
        Me.PreviewTimeSpanEdit.TabIndex = 93
        '
        'CallBackAttemptIdleTimeEB
        '
        Me.CallBackAttemptIdleTimeEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CallBackAttemptIdleTimeEB.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.CallBackAttemptIdleTimeEB.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.CallBackAttemptIdleTimeEB.Location = New System.Drawing.Point(497, 57)
        Me.CallBackAttemptIdleTimeEB.Margin = New System.Windows.Forms.Padding(0)
        Me.CallBackAttemptIdleTimeEB.MaximumSize = New System.Drawing.Size(67, 21)
        Me.CallBackAttemptIdleTimeEB.MinimumSize = New System.Drawing.Size(67, 21)
        Me.CallBackAttemptIdleTimeEB.Name = "CallBackAttemptIdleTimeEB"
        Me.CallBackAttemptIdleTimeEB.Size = New System.Drawing.Size(67, 21)
        Me.CallBackAttemptIdleTimeEB.TabIndex = 92
        '
        'CallBackRingTimeEB
        '
        Me.CallBackRingTimeEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CallBackRingTimeEB.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.CallBackRingTimeEB.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.CallBackRingTimeEB.Location = New System.Drawing.Point(497, 31)
        Me.CallBackRingTimeEB.Margin = New System.Windows.Forms.Padding(0)
        Me.CallBackRingTimeEB.MaximumSize = New System.Drawing.Size(67, 21)
        Me.CallBackRingTimeEB.MinimumSize = New System.Drawing.Size(67, 21)
        Me.CallBackRingTimeEB.Name = "CallBackRingTimeEB"
        Me.CallBackRingTimeEB.Size = New System.Drawing.Size(67, 21)
        Me.CallBackRingTimeEB.TabIndex = 91
        '
        'PreviewTimeLabel
        '
        Me.PreviewTimeLabel.Location = New System.Drawing.Point(12, 91)
        Me.PreviewTimeLabel.Name = "PreviewTimeLabel"
        Me.PreviewTimeLabel.Size = New System.Drawing.Size(89, 13)
        Me.PreviewTimeLabel.TabIndex = 90
        Me.PreviewTimeLabel.Text = "!PreviewTimeLabel"
        '
        'CallBackAttemptIdleTimeLBL
        '
        Me.CallBackAttemptIdleTimeLBL.Location = New System.Drawing.Point(12, 65)
        Me.CallBackAttemptIdleTimeLBL.Name = "CallBackAttemptIdleTimeLBL"
        Me.CallBackAttemptIdleTimeLBL.Size = New System.Drawing.Size(89, 13)
        Me.CallBackAttemptIdleTimeLBL.TabIndex = 88
        Me.CallBackAttemptIdleTimeLBL.Text = "!Attempt Idle Time"
        '
        'CallBackRingTimeLBL
        '
        Me.CallBackRingTimeLBL.Location = New System.Drawing.Point(12, 39)
        Me.CallBackRingTimeLBL.Name = "CallBackRingTimeLBL"
        Me.CallBackRingTimeLBL.Size = New System.Drawing.Size(50, 13)
        Me.CallBackRingTimeLBL.TabIndex = 86
        Me.CallBackRingTimeLBL.Text = "!Ring Time"
        '
        'CallBackAttemptsLBL
        '
        Me.CallBackAttemptsLBL.Location = New System.Drawing.Point(12, 14)
        Me.CallBackAttemptsLBL.Name = "CallBackAttemptsLBL"
        Me.CallBackAttemptsLBL.Size = New System.Drawing.Size(48, 13)
        Me.CallBackAttemptsLBL.TabIndex = 1
        Me.CallBackAttemptsLBL.Text = "!Attempts"
        '
        'CallBackAttemptsEB
        '
        Me.CallBackAttemptsEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CallBackAttemptsEB.Location = New System.Drawing.Point(497, 7)
        Me.CallBackAttemptsEB.Name = "CallBackAttemptsEB"
        Me.CallBackAttemptsEB.Properties.Mask.BeepOnError = True
        Me.CallBackAttemptsEB.Properties.Mask.EditMask = "d"
        Me.CallBackAttemptsEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.CallBackAttemptsEB.Size = New System.Drawing.Size(67, 20)
        Me.CallBackAttemptsEB.TabIndex = 0
        '
        'DialInTAB
        '
        Me.DialInTAB.Controls.Add(Me.DialInTimespanEB)
        Me.DialInTAB.Controls.Add(Me.DialInTimespanLBL)
        Me.DialInTAB.Name = "DialInTAB"
        Me.DialInTAB.Size = New System.Drawing.Size(590, 226)
        Me.DialInTAB.Text = "!Dial In"
        '
        'DialInTimespanEB
        '
        Me.DialInTimespanEB.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DialInTimespanEB.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.DialInTimespanEB.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.DialInTimespanEB.Location = New System.Drawing.Point(504, 10)
        Me.DialInTimespanEB.Margin = New System.Windows.Forms.Padding(0)
        Me.DialInTimespanEB.MaximumSize = New System.Drawing.Size(67, 21)
        Me.DialInTimespanEB.MinimumSize = New System.Drawing.Size(67, 21)
        Me.DialInTimespanEB.Name = "DialInTimespanEB"
        Me.DialInTimespanEB.Size = New System.Drawing.Size(67, 21)
        Me.DialInTimespanEB.TabIndex = 4
        '
        'DialInTimespanLBL
        '
        Me.DialInTimespanLBL.Location = New System.Drawing.Point(12, 14)
        Me.DialInTimespanLBL.Name = "DialInTimespanLBL"
        Me.DialInTimespanLBL.Size = New System.Drawing.Size(70, 13)
        Me.DialInTimespanLBL.TabIndex = 3
        Me.DialInTimespanLBL.Text = "!LabelControl1"
        '
        'WebCallBackTabPage
        '
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackPreviewTimeEdit)
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackRingTimeEdit)
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackAttemptIdleTimeEdit)
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackPreviewTimeLabel)
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackAttemptIdleTimeLabel)
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackRingTimeLabel)
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackAttemptsLabel)
        Me.WebCallBackTabPage.Controls.Add(Me.WebCallBackAttemptsEdit)
        Me.WebCallBackTabPage.Name = "WebCallBackTabPage"
        Me.WebCallBackTabPage.Size = New System.Drawing.Size(590, 268)
        Me.WebCallBackTabPage.Text = "!WebCallBack"
        '
        'WebCallBackPreviewTimeEdit
        '
        Me.WebCallBackPreviewTimeEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebCallBackPreviewTimeEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.WebCallBackPreviewTimeEdit.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.WebCallBackPreviewTimeEdit.Location = New System.Drawing.Point(508, 89)
        Me.WebCallBackPreviewTimeEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.WebCallBackPreviewTimeEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.WebCallBackPreviewTimeEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.WebCallBackPreviewTimeEdit.Name = "WebCallBackPreviewTimeEdit"
        Me.WebCallBackPreviewTimeEdit.Size = New System.Drawing.Size(67, 21)
        Me.WebCallBackPreviewTimeEdit.TabIndex = 101
        '
        'WebCallBackRingTimeEdit
        '
        Me.WebCallBackRingTimeEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebCallBackRingTimeEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.WebCallBackRingTimeEdit.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.WebCallBackRingTimeEdit.Location = New System.Drawing.Point(508, 37)
        Me.WebCallBackRingTimeEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.WebCallBackRingTimeEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.WebCallBackRingTimeEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.WebCallBackRingTimeEdit.Name = "WebCallBackRingTimeEdit"
        Me.WebCallBackRingTimeEdit.Size = New System.Drawing.Size(67, 21)
        Me.WebCallBackRingTimeEdit.TabIndex = 100
        '
        'WebCallBackAttemptIdleTimeEdit
        '
        Me.WebCallBackAttemptIdleTimeEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebCallBackAttemptIdleTimeEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.WebCallBackAttemptIdleTimeEdit.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.WebCallBackAttemptIdleTimeEdit.Location = New System.Drawing.Point(508, 63)
        Me.WebCallBackAttemptIdleTimeEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.WebCallBackAttemptIdleTimeEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.WebCallBackAttemptIdleTimeEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.WebCallBackAttemptIdleTimeEdit.Name = "WebCallBackAttemptIdleTimeEdit"
        Me.WebCallBackAttemptIdleTimeEdit.Size = New System.Drawing.Size(67, 21)
        Me.WebCallBackAttemptIdleTimeEdit.TabIndex = 99
        '
        'WebCallBackPreviewTimeLabel
        '
        Me.WebCallBackPreviewTimeLabel.Location = New System.Drawing.Point(7, 93)
        Me.WebCallBackPreviewTimeLabel.Name = "WebCallBackPreviewTimeLabel"
        Me.WebCallBackPreviewTimeLabel.Size = New System.Drawing.Size(70, 13)
        Me.WebCallBackPreviewTimeLabel.TabIndex = 98
        Me.WebCallBackPreviewTimeLabel.Text = "!LabelControl1"
        '
        'WebCallBackAttemptIdleTimeLabel
        '
        Me.WebCallBackAttemptIdleTimeLabel.Location = New System.Drawing.Point(7, 67)
        Me.WebCallBackAttemptIdleTimeLabel.Name = "WebCallBackAttemptIdleTimeLabel"
        Me.WebCallBackAttemptIdleTimeLabel.Size = New System.Drawing.Size(89, 13)
        Me.WebCallBackAttemptIdleTimeLabel.TabIndex = 96
        Me.WebCallBackAttemptIdleTimeLabel.Text = "!Attempt Idle Time"
        '
        'WebCallBackRingTimeLabel
        '
        Me.WebCallBackRingTimeLabel.Location = New System.Drawing.Point(7, 41)
        Me.WebCallBackRingTimeLabel.Name = "WebCallBackRingTimeLabel"
        Me.WebCallBackRingTimeLabel.Size = New System.Drawing.Size(50, 13)
        Me.WebCallBackRingTimeLabel.TabIndex = 94
        Me.WebCallBackRingTimeLabel.Text = "!Ring Time"
        '
        'WebCallBackAttemptsLabel
        '
        Me.WebCallBackAttemptsLabel.Location = New System.Drawing.Point(7, 16)
        Me.WebCallBackAttemptsLabel.Name = "WebCallBackAttemptsLabel"
        Me.WebCallBackAttemptsLabel.Size = New System.Drawing.Size(48, 13)
        Me.WebCallBackAttemptsLabel.TabIndex = 93
        Me.WebCallBackAttemptsLabel.Text = "!Attempts"
        '
        'WebCallBackAttemptsEdit
        '
        Me.WebCallBackAttemptsEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.WebCallBackAttemptsEdit.Location = New System.Drawing.Point(508, 13)
        Me.WebCallBackAttemptsEdit.Name = "WebCallBackAttemptsEdit"
        Me.WebCallBackAttemptsEdit.Properties.Mask.BeepOnError = True
        Me.WebCallBackAttemptsEdit.Properties.Mask.EditMask = "d"
        Me.WebCallBackAttemptsEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.WebCallBackAttemptsEdit.Size = New System.Drawing.Size(67, 20)
        Me.WebCallBackAttemptsEdit.TabIndex = 92
        '
        'EMailSettingsTAB
        '
        Me.EMailSettingsTAB.AutoScroll = True
        Me.EMailSettingsTAB.Controls.Add(Me.MailConfigTABs)
        Me.EMailSettingsTAB.Name = "EMailSettingsTAB"
        Me.EMailSettingsTAB.Size = New System.Drawing.Size(592, 293)
        Me.EMailSettingsTAB.Text = "!Mail Settings"
        '
        'MailConfigTABs
        '
        Me.MailConfigTABs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MailConfigTABs.Location = New System.Drawing.Point(0, 0)
        Me.MailConfigTABs.Name = "MailConfigTABs"
        Me.MailConfigTABs.SelectedTabPage = Me.EMailMailServersTAB
        Me.MailConfigTABs.Size = New System.Drawing.Size(592, 293)
        Me.MailConfigTABs.TabIndex = 1
        Me.MailConfigTABs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.EMailMailServersTAB, Me.EMailSkillFiltersTAB, Me.EMailLanguageFilterTAB, Me.EMailMailTemplatesTAB, Me.EMail_GeneralTAB, Me.EMailAttachedDataTAB, Me.EMailHeaderDataTAB})
        '
        'EMailMailServersTAB
        '
        Me.EMailMailServersTAB.AutoScroll = True
        Me.EMailMailServersTAB.Controls.Add(Me.EMail_MailServerSettings)
        Me.EMailMailServersTAB.Name = "EMailMailServersTAB"
        Me.EMailMailServersTAB.Size = New System.Drawing.Size(590, 268)
        Me.EMailMailServersTAB.Text = "!MailServers"
        '
        'EMail_MailServerSettings
        '
        Me.EMail_MailServerSettings.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMail_MailServerSettings.API = Nothing
        Me.EMail_MailServerSettings.Location = New System.Drawing.Point(0, 0)
        Me.EMail_MailServerSettings.Margin = New System.Windows.Forms.Padding(6)
        Me.EMail_MailServerSettings.MinimumSize = New System.Drawing.Size(300, 220)
        Me.EMail_MailServerSettings.Name = "EMail_MailServerSettings"
        Me.EMail_MailServerSettings.Size = New System.Drawing.Size(568, 331)
        Me.EMail_MailServerSettings.TabIndex = 0
        '
        'EMailSkillFiltersTAB
        '
        Me.EMailSkillFiltersTAB.Controls.Add(Me.EMail_SkillFilter)
        Me.EMailSkillFiltersTAB.Name = "EMailSkillFiltersTAB"
        Me.EMailSkillFiltersTAB.Size = New System.Drawing.Size(590, 539)
        Me.EMailSkillFiltersTAB.Text = "!ACDFilters"
        '
        'EMail_SkillFilter
        '
        Me.EMail_SkillFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMail_SkillFilter.Location = New System.Drawing.Point(0, 0)
        Me.EMail_SkillFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.EMail_SkillFilter.MinimumSize = New System.Drawing.Size(318, 196)
        Me.EMail_SkillFilter.Name = "EMail_SkillFilter"
        Me.EMail_SkillFilter.ShowCascadedMatch = False
        Me.EMail_SkillFilter.Size = New System.Drawing.Size(590, 539)
        Me.EMail_SkillFilter.TabIndex = 0
        '
        'EMailLanguageFilterTAB
        '
        Me.EMailLanguageFilterTAB.Controls.Add(Me.EMail_LanguageFilter)
        Me.EMailLanguageFilterTAB.Name = "EMailLanguageFilterTAB"
        Me.EMailLanguageFilterTAB.Size = New System.Drawing.Size(590, 539)
        Me.EMailLanguageFilterTAB.Text = "!LanguageFilter"
        '
        'EMail_LanguageFilter
        '
        Me.EMail_LanguageFilter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMail_LanguageFilter.Location = New System.Drawing.Point(0, 0)
        Me.EMail_LanguageFilter.Margin = New System.Windows.Forms.Padding(6)
        Me.EMail_LanguageFilter.Name = "EMail_LanguageFilter"
        Me.EMail_LanguageFilter.Size = New System.Drawing.Size(590, 539)
        Me.EMail_LanguageFilter.TabIndex = 0
        '
        'EMailMailTemplatesTAB
        '
        Me.EMailMailTemplatesTAB.Controls.Add(Me.EMailAutoAnswerBoilerPlateConfigurator)
        Me.EMailMailTemplatesTAB.Name = "EMailMailTemplatesTAB"
        Me.EMailMailTemplatesTAB.Size = New System.Drawing.Size(590, 539)
        Me.EMailMailTemplatesTAB.Text = "!Templates"
        '
    End Sub

End Class
