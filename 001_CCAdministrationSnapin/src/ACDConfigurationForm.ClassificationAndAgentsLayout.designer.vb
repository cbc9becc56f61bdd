Partial Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()


        Me.ClassificationTabPage.Controls.Add(Me.ClassificationForceTimeSpanEdit)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationForceTimeLabelControl)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationValueTextEdit)
        Me.ClassificationTabPage.Controls.Add(Me.AddClassificationSimpleButton)
        Me.ClassificationTabPage.Controls.Add(Me.ClassificationListBoxControl)
        Me.ClassificationTabPage.Controls.Add(Me.UseCallClassificationCheckEdit)
        Me.ClassificationTabPage.Name = "ClassificationTabPage"
        Me.ClassificationTabPage.Size = New System.Drawing.Size(592, 293)
        Me.ClassificationTabPage.Text = "!Classification"
        ' 
        ' ClassificationOnManualConversations
        ' 
        Me.ClassificationOnManualConversations.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ClassificationOnManualConversations.Location = New System.Drawing.Point(341, 71)
        Me.ClassificationOnManualConversations.Name = "ClassificationOnManualConversations"
        Me.ClassificationOnManualConversations.Properties.Caption = "!EMail Klassifizierung verwenden"
        Me.ClassificationOnManualConversations.Size = New System.Drawing.Size(163, 20)
        Me.ClassificationOnManualConversations.TabIndex = 77
        ' 
        ' UseEmailClassificationCheckEdit
        ' 
        Me.UseEmailClassificationCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.UseEmailClassificationCheckEdit.Location = New System.Drawing.Point(341, 28)
        Me.UseEmailClassificationCheckEdit.Name = "UseEmailClassificationCheckEdit"
        Me.UseEmailClassificationCheckEdit.Properties.Caption = "!EMail Klassifizierung verwenden"
        Me.UseEmailClassificationCheckEdit.Size = New System.Drawing.Size(163, 20)
        Me.UseEmailClassificationCheckEdit.TabIndex = 72
        ' 
        ' UseFaxClassificationCheckEdit
        ' 
        Me.UseFaxClassificationCheckEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.UseFaxClassificationCheckEdit.Location = New System.Drawing.Point(341, 3)
        Me.UseFaxClassificationCheckEdit.Name = "UseFaxClassificationCheckEdit"
        Me.UseFaxClassificationCheckEdit.Properties.Caption = "!Fax Klassifizierung verwenden"
        Me.UseFaxClassificationCheckEdit.Size = New System.Drawing.Size(163, 20)
        Me.UseFaxClassificationCheckEdit.TabIndex = 71
        ' 
        ' AnyClassificationPermittedCheckEdit
        ' 
        Me.AnyClassificationPermittedCheckEdit.Location = New System.Drawing.Point(7, 96)
        Me.AnyClassificationPermittedCheckEdit.Name = "AnyClassificationPermittedCheckEdit"
        Me.AnyClassificationPermittedCheckEdit.Properties.Caption = "Any Classification Permitted"
        Me.AnyClassificationPermittedCheckEdit.Size = New System.Drawing.Size(312, 20)
        Me.AnyClassificationPermittedCheckEdit.TabIndex = 76
        ' 
        ' ClassificationMandatoryCheckEdit
        ' 
        Me.ClassificationMandatoryCheckEdit.Location = New System.Drawing.Point(7, 71)
        Me.ClassificationMandatoryCheckEdit.Name = "ClassificationMandatoryCheckEdit"
        Me.ClassificationMandatoryCheckEdit.Properties.Caption = "Mandatory"
        Me.ClassificationMandatoryCheckEdit.Size = New System.Drawing.Size(312, 20)
        Me.ClassificationMandatoryCheckEdit.TabIndex = 75
        ' 
        ' UseWebChatClassificationCheckEdit
        ' 
        Me.UseWebChatClassificationCheckEdit.Location = New System.Drawing.Point(7, 28)
        Me.UseWebChatClassificationCheckEdit.Name = "UseWebChatClassificationCheckEdit"
        Me.UseWebChatClassificationCheckEdit.Properties.Caption = "!WebChat Klassifizierung verwenden"
        Me.UseWebChatClassificationCheckEdit.Size = New System.Drawing.Size(292, 20)
        Me.UseWebChatClassificationCheckEdit.TabIndex = 74
        ' 
        ' ClassificationForceTimeSpanEdit
        ' 
        Me.ClassificationForceTimeSpanEdit.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ClassificationForceTimeSpanEdit.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.ClassificationForceTimeSpanEdit.EditValue = New Date(2014, 11, 10, 0, 0, 0, 0)
        Me.ClassificationForceTimeSpanEdit.Location = New System.Drawing.Point(497, 105)
        Me.ClassificationForceTimeSpanEdit.Margin = New System.Windows.Forms.Padding(0)
        Me.ClassificationForceTimeSpanEdit.MaximumSize = New System.Drawing.Size(67, 21)
        Me.ClassificationForceTimeSpanEdit.MinimumSize = New System.Drawing.Size(67, 21)
        Me.ClassificationForceTimeSpanEdit.Name = "ClassificationForceTimeSpanEdit"
        Me.ClassificationForceTimeSpanEdit.Size = New System.Drawing.Size(67, 20)
        Me.ClassificationForceTimeSpanEdit.TabIndex = 73
        ' 
        ' ClassificationForceTimeLabelControl
        ' 
        Me.ClassificationForceTimeLabelControl.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ClassificationForceTimeLabelControl.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ClassificationForceTimeLabelControl.Appearance.Options.UseBackColor = True
        Me.ClassificationForceTimeLabelControl.Appearance.Options.UseTextOptions = True
        Me.ClassificationForceTimeLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.ClassificationForceTimeLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.ClassificationForceTimeLabelControl.Location = New System.Drawing.Point(215, 106)
        Me.ClassificationForceTimeLabelControl.Name = "ClassificationForceTimeLabelControl"
        Me.ClassificationForceTimeLabelControl.Size = New System.Drawing.Size(279, 13)
        Me.ClassificationForceTimeLabelControl.TabIndex = 69
        Me.ClassificationForceTimeLabelControl.Text = "!Force Time"
        ' 
        ' ClassificationValueTextEdit
        ' 
        Me.ClassificationValueTextEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ClassificationValueTextEdit.Location = New System.Drawing.Point(8, 130)
        Me.ClassificationValueTextEdit.Name = "ClassificationValueTextEdit"
        Me.ClassificationValueTextEdit.Size = New System.Drawing.Size(483, 20)
        Me.ClassificationValueTextEdit.TabIndex = 67
        ' 
        ' AddClassificationSimpleButton
        ' 
        Me.AddClassificationSimpleButton.Anchor = CType(System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AddClassificationSimpleButton.Location = New System.Drawing.Point(497, 128)
        Me.AddClassificationSimpleButton.Name = "AddClassificationSimpleButton"
        Me.AddClassificationSimpleButton.Size = New System.Drawing.Size(90, 23)
        Me.AddClassificationSimpleButton.TabIndex = 27
        Me.AddClassificationSimpleButton.Text = "!Add"
        ' 
        ' UseCallClassificationCheckEdit
        ' 
        Me.UseCallClassificationCheckEdit.Location = New System.Drawing.Point(7, 3)
        Me.UseCallClassificationCheckEdit.Name = "UseCallClassificationCheckEdit"
        Me.UseCallClassificationCheckEdit.Properties.Caption = "!Anruf Klassifizierung verwenden"
        Me.UseCallClassificationCheckEdit.Size = New System.Drawing.Size(292, 20)
        Me.UseCallClassificationCheckEdit.TabIndex = 21
        ' 
        ' HolidayTAB
        ' 
        Me.HolidayTAB.AutoScroll = True
        Me.HolidayTAB.Controls.Add(Me.DragDrop_HolidayList)
        Me.HolidayTAB.Name = "HolidayTAB"
        Me.HolidayTAB.Size = New System.Drawing.Size(592, 293)
        Me.HolidayTAB.Text = "!Holidays"
        ' 
        ' DragDrop_HolidayList
        ' 
        Me.DragDrop_HolidayList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DragDrop_HolidayList.Location = New System.Drawing.Point(0, 0)
        Me.DragDrop_HolidayList.Name = "DragDrop_HolidayList"
        Me.DragDrop_HolidayList.Size = New System.Drawing.Size(592, 293)
        Me.DragDrop_HolidayList.TabIndex = 0
        ' 
        ' AgentsTAB
        ' 
        Me.AgentsTAB.AutoScroll = True
        Me.AgentsTAB.Controls.Add(Me.AllAgentsCB)
        Me.AgentsTAB.Controls.Add(Me.AgentsListBox)
        Me.AgentsTAB.Name = "AgentsTAB"
        Me.AgentsTAB.Size = New System.Drawing.Size(592, 293)
        Me.AgentsTAB.Text = "!Agents"
        ' 
        ' AllAgentsCB
        ' 
        Me.AllAgentsCB.EditValue = True
        Me.AllAgentsCB.Location = New System.Drawing.Point(8, 3)
        Me.AllAgentsCB.Name = "AllAgentsCB"
        Me.AllAgentsCB.Properties.Caption = "!Show all Agents"
        Me.AllAgentsCB.Size = New System.Drawing.Size(581, 20)
        Me.AllAgentsCB.TabIndex = 85
        ' 
        ' AgentsListBox
        ' 
        Me.AgentsListBox.AllowDrop = True
        Me.AgentsListBox.Anchor = (((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right)
        Me.AgentsListBox.Location = New System.Drawing.Point(8, 23)
        Me.AgentsListBox.Name = "AgentsListBox"
        Me.AgentsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.AgentsListBox.Size = New System.Drawing.Size(579, 267)
        Me.AgentsListBox.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Me.AgentsListBox.TabIndex = 4
        ' 
        ' BannedNumber
        ' 
        Me.BannedNumber.AutoScroll = True
        Me.BannedNumber.Controls.Add(Me.BannedContacts)
        Me.BannedNumber.Name = "BannedNumber"
        Me.BannedNumber.Size = New System.Drawing.Size(592, 293)
        Me.BannedNumber.Text = "!Banned Number"
        ' 
        ' BannedContacts
        ' 
        Me.BannedContacts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BannedContacts.Location = New System.Drawing.Point(0, 0)
        Me.BannedContacts.Margin = New System.Windows.Forms.Padding(6)
        Me.BannedContacts.MinimumSize = New System.Drawing.Size(318, 196)
        Me.BannedContacts.Name = "BannedContacts"
        Me.BannedContacts.ShowCascadedMatch = False
        Me.BannedContacts.Size = New System.Drawing.Size(592, 293)
        Me.BannedContacts.TabIndex = 0
        ' 
        ' BTNCancel
        ' 
        Me.BTNCancel.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(403, 370)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 29
        Me.BTNCancel.Text = "!Cancel"
        ' 
        ' BTNSave
        ' 
        Me.BTNSave.Anchor = CType(System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(499, 370)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 28
        Me.BTNSave.Text = "!Save"
        ' 
        ' ACDConfigurationForm
        ' 
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6F, 13F)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(600, 397)
        Me.Controls.Add(Me.ConfigurationTabControl)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.ClassificationBarDockControlLeft)
        Me.Controls.Add(Me.ClassificationBarDockControlRight)
        Me.Controls.Add(Me.ClassificationBarDockControlBottom)
        Me.Controls.Add(Me.ClassificationBarDockControlTop)
        Me.IconOptions.ShowIcon = False
        Me.Name = "ACDConfigurationForm"
        Me.Text = "!ACDConfigurationForm"
        DirectCast(Me.ConfigurationTabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ConfigurationTabControl.ResumeLayout(False)
        Me.BaseConfigTAB.ResumeLayout(False)
        DirectCast(Me.OptionsGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.OptionsGroup.ResumeLayout(False)
        Me.OptionsGroup.PerformLayout()
        DirectCast(Me.KeepConversationsAliveCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.RoutingGroupComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ClassificationBarManager, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ClassificationListBoxControl, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ClassificationPopupMenu, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.SupportsWebCallBackCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_SupportedCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.SupportsDialInCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.SupportsCallBackCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.BasicsGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BasicsGB.ResumeLayout(False)
        DirectCast(Me.WaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.MaxWaitTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ForceFeedCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.MaxCallsWaitingValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.MaxCallsWaitingIsPercentageCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.QuickPickAllowedCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PhoneCallTab.ResumeLayout(False)
        DirectCast(Me.PhoneCallGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PhoneCallGroup.ResumeLayout(False)
        DirectCast(Me.Call_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.VIPCallReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_PriorityValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.NumberToPresentEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.PostCallTransferValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.NumberPrefixEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_AfterworkE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Call_AfterworkE.ResumeLayout(False)
        DirectCast(Me.Call_WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_KnownAgentE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Call_KnownAgentE.ResumeLayout(False)
        DirectCast(Me.Call_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_SpecialE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Call_SpecialE.ResumeLayout(False)
        DirectCast(Me.Call_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_SignalingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Call_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CallRecordingTAB.ResumeLayout(False)
        DirectCast(Me.StoreRecordingInFileCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ManualRecordingCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.CallRecordingCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.VirtualQueue_TabPage.ResumeLayout(False)
        DirectCast(Me.VirtualQueueTABS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.VirtualQueueTABS.ResumeLayout(False)
        Me.CallBackTAB.ResumeLayout(False)
        Me.CallBackTAB.PerformLayout()
        DirectCast(Me.PreviewTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.CallBackAttemptIdleTimeEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.CallBackRingTimeEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.CallBackAttemptsEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DialInTAB.ResumeLayout(False)
        Me.DialInTAB.PerformLayout()
        DirectCast(Me.DialInTimespanEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebCallBackTabPage.ResumeLayout(False)
        Me.WebCallBackTabPage.PerformLayout()
        DirectCast(Me.WebCallBackPreviewTimeEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.WebCallBackRingTimeEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.WebCallBackAttemptIdleTimeEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.WebCallBackAttemptsEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailSettingsTAB.ResumeLayout(False)
        DirectCast(Me.MailConfigTABs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MailConfigTABs.ResumeLayout(False)
        Me.EMailMailServersTAB.ResumeLayout(False)
        Me.EMailSkillFiltersTAB.ResumeLayout(False)
        Me.EMailLanguageFilterTAB.ResumeLayout(False)
        Me.EMailMailTemplatesTAB.ResumeLayout(False)
        Me.EMail_GeneralTAB.ResumeLayout(False)
        DirectCast(Me.EMail_KnownAgentE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMail_KnownAgentE.ResumeLayout(False)
        DirectCast(Me.EMail_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_SpecialE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMail_SpecialE.ResumeLayout(False)
        DirectCast(Me.EMail_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_SignalingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_PriorityGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMail_PriorityGB.ResumeLayout(False)
        DirectCast(Me.EMail_VIPReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_PrioLevel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Email_WrapupGRP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Email_WrapupGRP.ResumeLayout(False)
        DirectCast(Me.EMail_WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EMail_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailAttachedDataTAB.ResumeLayout(False)
        Me.EMailHeaderDataTAB.ResumeLayout(False)
        Me.FaxConfigTABs.ResumeLayout(False)
        DirectCast(Me.FaxSettingsTAB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FaxSettingsTAB.ResumeLayout(False)
        Me.FaxMailServersTAB.ResumeLayout(False)
        Me.FaxSkillFiltersTAB.ResumeLayout(False)
        Me.FaxLanguageFilterTAB.ResumeLayout(False)
        Me.FaxTemplatesTAB.ResumeLayout(False)
        Me.Fax_GeneralTAB.ResumeLayout(False)
        DirectCast(Me.Fax_KnownAgentE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fax_KnownAgentE.ResumeLayout(False)
        DirectCast(Me.Fax_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_SpecialE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fax_SpecialE.ResumeLayout(False)
        DirectCast(Me.Fax_SignalingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_PriorityGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fax_PriorityGB.ResumeLayout(False)
        DirectCast(Me.Fax_VIPReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_PrioLevel.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_WrapupGRP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fax_WrapupGRP.ResumeLayout(False)
        DirectCast(Me.FAXWrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Fax_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FaxAttachedDataTAB.ResumeLayout(False)
        Me.FaxHeaderDataTAB.ResumeLayout(False)
        Me.Chat_TabPage.ResumeLayout(False)
        DirectCast(Me.Chat_TabControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Chat_TabControl.ResumeLayout(False)
        Me.WebChatConfigurationTab.ResumeLayout(False)
        DirectCast(Me.Chat_KnownAgentGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Chat_KnownAgentGroup.ResumeLayout(False)
        DirectCast(Me.Chat_AgentSearchTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_KnownAgentAlternateValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_UseKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_UsePinKnownAgentCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_PriorityGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Chat_PriorityGroup.ResumeLayout(False)
        DirectCast(Me.Chat_VIPReplaceTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_ReprioTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_PriorityValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_WrapupGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Chat_WrapupGroup.ResumeLayout(False)
        DirectCast(Me.Chat_WrapupTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_WrapupRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.WebChatDistributionFeatures, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebChatDistributionFeatures.ResumeLayout(False)
        DirectCast(Me.Chat_WarnHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_SignallingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.Chat_MaxHandlingTimeValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebChatTemplatesTab.ResumeLayout(False)
        DirectCast(Me.WebChatAnswereTemplates, System.ComponentModel.ISupportInitialize).EndInit()
        Me.WebChatAnswereTemplates.ResumeLayout(False)
        Me.DistributionTAB.ResumeLayout(False)
        DirectCast(Me.EscalationGB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EscalationGB.ResumeLayout(False)
        DirectCast(Me.EscalationDelayValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EscalationLongestWaitingCall.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EscalationDelayNumberWaitingCalls.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EscalateBySkillCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EscalateByLanguageCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EscalationDelayPercentValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.MinSkillQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.MinLanguageQualificationComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EscalateSeperatlyCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.EscalateLanguageFirstCheckBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StrategyTAB.ResumeLayout(False)
        Me.BusinessHoursTAB.ResumeLayout(False)
        Me.ConstraintsTAB.ResumeLayout(False)
        Me.ClassificationTabPage.ResumeLayout(False)
        DirectCast(Me.ClassificationOnManualConversations.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.UseEmailClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.UseFaxClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.AnyClassificationPermittedCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ClassificationMandatoryCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.UseWebChatClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ClassificationForceTimeSpanEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.ClassificationValueTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.UseCallClassificationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.HolidayTAB.ResumeLayout(False)
        Me.AgentsTAB.ResumeLayout(False)
        DirectCast(Me.AllAgentsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        DirectCast(Me.AgentsListBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BannedNumber.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
