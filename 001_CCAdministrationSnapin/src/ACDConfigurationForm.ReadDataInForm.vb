' Copies the skill settings held in SkillConfiguration, together with lookup data from API, into
' the controls of the ACD configuration form: check boxes, time-span editors, filter editors, mail
' server settings, the distribution strategy control, two calendars and the classification list.
' Call-related times and the escalation delay are kept as whole seconds and turned into TimeSpans,
' with negative seconds shown as zero; the chat, mail and fax times are already TimeSpans. Missing
' strategies and a missing classification dictionary are replaced on SkillConfiguration with empty
' defaults; missing calendar schedules get a new empty schedule on the control only. After the
' controls are filled, HasChanges is cleared, the known-agent check box handlers are run by hand
' to sync dependent controls, and the dependent views, profile and enabled states are refreshed.
Imports MimeKit
Imports myCCControls
Imports VellaTo
Imports CCAdministrationShared.SharedFunctions
Imports RentaRen

Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region " to assemble existing data into form "

    ''' <summary>
    ''' Expects SkillConfiguration and API to be set, because nested objects such as
    ''' EMail_Configuration, Fax_Configuration, EscalationConfiguration and ServerConfiguration are
    ''' read without null checks. A Nothing among them throws, and the catch below then leaves the
    ''' form only partly filled.
    ''' </summary>
    Private Sub _ReadDataInForm()
        Try
            Enabled = True
            With SkillConfiguration
                KeepConversationsAliveCheckEdit.Checked = .KeepConversationsAliveWhenACDisClosed
                RoutingGroupComboBoxEdit.Properties.Items.Clear()
                ' The list is cleared first, so calling this again does not duplicate entries. A
                ' placeholder with ID -1 and name "-" is then placed ahead of the real routing
                ' groups.
                RoutingGroupComboBoxEdit.Properties.Items.Add(New struct_RoutingGroup() With {.ID = -1, .Name = "-"})
                RoutingGroupComboBoxEdit.Properties.Items.AddRange(API.RoutingGroups)
                ' The lookup key is the configured routing group converted to its string form, and
                ' the result becomes the selected item.
                RoutingGroupComboBoxEdit.SelectedItem = API.RoutingGroups.TryGetValue(SkillConfiguration.RoutingGroup.ToString)
                ' Each of the three boilerplate configurators gets Nothing when Templates is
                ' missing, instead of failing on GetMapping.
                WebChatAutoAnswerBoilerPlateConfigurator.Mapping = If(.Templates IsNot Nothing, .Templates.GetMapping(GeneralEnums.ChannelType.WebChat), Nothing)
                EMailAutoAnswerBoilerPlateConfigurator.Mapping = If(.Templates IsNot Nothing, .Templates.GetMapping(GeneralEnums.ChannelType.EMail), Nothing)
                FaxAutoAnswerBoilerPlateConfigurator.Mapping = If(.Templates IsNot Nothing, .Templates.GetMapping(GeneralEnums.ChannelType.Fax), Nothing)
                ClassificationOnManualConversations.Checked = .ClassifyManualCreatedContacts
                'chat
                Chat_SupportedCB.Checked = .SupportsWebChat
                Chat_UseKnownAgentCB.Checked = .WebChat_UseKnownAgent
                Chat_KnownAgentAlternateValue.EditValue = .WebChat_KnownAgentAlternate
                ' Chat times are stored as TimeSpans and go straight into the editors, unlike the
                ' call times further down, which are stored as seconds.
                Chat_AgentSearchTimeValue.EditTimeSpan = .WebChat_KnownAgentSearchTimespan
                Chat_UsePinKnownAgentCB.Checked = .WebChat_UsePinKnownAgent
                Chat_ReprioTimeValue.EditTimeSpan = .WebChat_PriorityIncreaseTime
                Chat_VIPReplaceTimeValue.EditTimeSpan = .WebChat_VIPReplaceTime
                Chat_PriorityValue.EditValue = .WebChat_Priority
                Chat_WrapupTimeValue.EditTimeSpan = .WebChat_WrapupTime
                ' Index 1 of the wrapup radio group means manual wrapup and index 0 means
                ' automatic. The email, fax and call groups below use the same mapping.
                Chat_WrapupRadioGroup.SelectedIndex = If(.WebChat_ManualWrapup, 1, 0)
                UseWebChatClassificationCheckEdit.Checked = .WebChat_UseClassification
                Chat_MaxHandlingTimeValue.EditTimeSpan = .WebChat_MaxHandlingTime
                Chat_SignallingTimeValue.EditTimeSpan = .WebChat_SignalingTime
                Chat_WarnHandlingTimeValue.EditTimeSpan = .WebChat_WarnHandlingTime
                Chat_VIPReplaceTimeValue.EditValue = .WebChat_VIPReplaceTime

                'WebCallBack
                WebCallBackAttemptIdleTimeEdit.EditTimeSpan = .WebCallBack_AttemptIdleTimeSpan
                ' The web callback attempt count goes in through EditValue. The idle, preview and
                ' ring times go in as TimeSpans.
                WebCallBackAttemptsEdit.EditValue = .WebCallBack_Attempts
                WebCallBackPreviewTimeEdit.EditTimeSpan = .WebCallBack_PreviewTimeSpan
                WebCallBackRingTimeEdit.EditTimeSpan = .WebCallBack_RingTimeSpan
                SupportsWebCallBackCB.Checked = .SupportsWebCallBack


                'call back
                PreviewTimeSpanEdit.EditTimeSpan = .CallBack_PreviewTimeSpan


                ' This changes the shared API.ServerConfiguration, not the skill. Any template
                ' size limit of 1000 or less is raised to 100000; for example, 500 becomes 100000,
                ' while 1001 is kept.
                If API.ServerConfiguration.FaxMaxTemplateSize <= 1000 Then API.ServerConfiguration.FaxMaxTemplateSize = 100000
                If API.ServerConfiguration.EMailMaxTemplateSize <= 1000 Then API.ServerConfiguration.EMailMaxTemplateSize = 100000


                'email & fax
                Fax_MailServerSettings.SmtpSenderMailboxAddress = .Fax_Configuration.SMTPServer.GetSMTPSenderMailAddress
                EMail_MailServerSettings.SmtpSenderMailboxAddress = .EMail_Configuration.SMTPServer.GetSMTPSenderMailAddress

                UseEmailClassificationCheckEdit.Checked = .EMail_UseClassification
                EMail_ReprioTimeValue.EditTimeSpan = .EMail_PriorityIncreaseTime
                EMail_VIPReplaceTimeValue.EditTimeSpan = .EMail_VIPReplaceTime
                ' The email and fax attached-data editors get the Data of their channel's
                ' AttachedDataFilter. The header editors get the HeaderAttachedDataFilter object
                ' itself.
                EMail_AttachedDataFilter.Filters = .EMail_Configuration.AttachedDataFilter.Data
                EMail_AttachedHeaderData.AttachedHeaderData = .EMail_Configuration.HeaderAttachedDataFilter
                EMail_MaxHandlingTimeValue.EditTimeSpan = .EMail_MaxHandlingTime
                EMail_WarnHandlingTimeValue.EditTimeSpan = .EMail_WarnHandlingTime
                Fax_SignalingTimeValue.EditTimeSpan = .Fax_SignalingTime
                UseFaxClassificationCheckEdit.Checked = .Fax_UseClassification
                Fax_ReprioTimeValue.EditTimeSpan = .Fax_PriorityIncreaseTime
                Fax_VIPReplaceTimeValue.EditTimeSpan = .Fax_VIPReplaceTime
                Fax_AttachedDataFilter.Filters = .Fax_Configuration.AttachedDataFilter.Data
                Fax_AttachedHeaderData.AttachedHeaderData = .Fax_Configuration.HeaderAttachedDataFilter
                Fax_MaxHandlingTimeValue.EditTimeSpan = .Fax_MaxHandlingTime
                Fax_WarnHandlingTimeValue.EditTimeSpan = .Fax_WarnHandlingTime

                EMail_SignalingTimeValue.EditTimeSpan = .EMail_SignalingTime

                'email
                EMail_WrapupTimeValue.EditTimeSpan = .EMail_WrapupTime
                If (.Email_ManualWrapup = True) Then
                    EMail_WrapupRadioGroup.SelectedIndex = 1
                Else
                    EMail_WrapupRadioGroup.SelectedIndex = 0
                End If
                EMail_PrioLevel.EditValue = .EMail_Priority

                'fax
                FAXWrapupTimeValue.EditTimeSpan = .Fax_WrapupTime
                If (.Fax_ManualWrapup = True) Then
                    Fax_WrapupRadioGroup.SelectedIndex = 1
                Else
                    Fax_WrapupRadioGroup.SelectedIndex = 0
                End If
                Fax_PrioLevel.EditValue = .Fax_Priority

                EMail_MailServerSettings.SMTPSettings = .EMail_Configuration.SMTPServer
                EMail_MailServerSettings.POPSettings = .EMail_Configuration.POPServer
                ' The sender address is applied after SMTPSettings and POPSettings, and only when
                ' it is not Nothing. A missing address leaves the control's current value
                ' untouched.
                Dim mailbox As MailboxAddress = .EMail_Configuration.SMTPServer.GetSMTPSenderMailAddress
                If mailbox IsNot Nothing Then EMail_MailServerSettings.SmtpSenderMailboxAddress = mailbox
                ' The complete language list is handed to each language filter editor before that
                ' channel's filter data.
                EMail_LanguageFilter.Languages = API.GetAllLanguages
                EMail_LanguageFilter.Filters = .EMail_Configuration.LanguageFilter.Data
                ' The email and fax skill filters come straight from SkillConfiguration rather
                ' than from the channel configurations.
                EMail_SkillFilter.Filters = .EMail_SkillFilters
                Fax_SkillFilter.Filters = .Fax_SkillFilters
                Fax_LanguageFilter.Languages = API.GetAllLanguages
                Fax_LanguageFilter.Filters = .Fax_Configuration.LanguageFilter.Data
                Fax_MailServerSettings.SMTPSettings = .Fax_Configuration.SMTPServer
                Fax_MailServerSettings.POPSettings = .Fax_Configuration.POPServer
                Dim mailbox_2 As MailboxAddress = .Fax_Configuration.SMTPServer.GetSMTPSenderMailAddress
                If mailbox_2 IsNot Nothing Then Fax_MailServerSettings.SmtpSenderMailboxAddress = mailbox_2

                NumberToPresentEB.EditValue = .NumberToPresent

                ' Callback idle and ring times are TimeSpans, while the attempt count and number
                ' prefix go in through EditValue.
                CallBackAttemptIdleTimeEB.EditTimeSpan = .CallBack_AttemptIdleTimeSpan
                CallBackRingTimeEB.EditTimeSpan = .CallBack_RingTimeSpan
                NumberPrefixEB.EditValue = .NumberPrefix

                CallBackAttemptsEB.EditValue = .CallBack_Attempts
                SupportsCallBackCB.Checked = .SupportsCallBack
                SupportsDialInCB.Checked = .SupportsDialIn
                DialInTimespanEB.EditTimeSpan = .DialInTimeSpan


                ShowVirtualQueuesTAB()

                ClassificationMandatoryCheckEdit.Checked = .ClassificationMandatory
                AnyClassificationPermittedCheckEdit.Checked = .AnyClassificationPermitted
                ClassificationForceTimeSpanEdit.EditTimeSpan = .ClassificationForceTime
                ' The post-call transfer target is shown as plain text.
                PostCallTransferValue.Text = .PostCallTransfer
                VIPCallReplaceTimeValue.EditTimeSpan = .Call_VIPReplaceTime

                BannedContacts.Filters = .BannedNumbers

                ' The call priority increase time is stored in seconds. For example, 90 becomes
                ' 00:01:30, 3700 becomes 01:01:40 because the seconds roll over into hours, and -1
                ' becomes zero.
                If .Call_PriorityIncreaseTime >= 0 Then
                    Call_ReprioTimeValue.EditTimeSpan = New TimeSpan(0, 0, .Call_PriorityIncreaseTime)
                Else
                    Call_ReprioTimeValue.EditTimeSpan = TimeSpan.Zero
                End If
                ' The priority and the numeric escalation values are shown as text via ToString.
                Call_PriorityValue.Text = .Call_Priority.ToString

                ' The longest-waiting-call delay is already a TimeSpan. Negative spans are shown
                ' as zero.
                If .EscalationConfiguration.DelayEscalationLongestWaitingCall >= TimeSpan.Zero Then
                    EscalationLongestWaitingCall.EditTimeSpan = .EscalationConfiguration.DelayEscalationLongestWaitingCall
                Else
                    EscalationLongestWaitingCall.EditTimeSpan = TimeSpan.Zero
                End If

                EscalationDelayNumberWaitingCalls.Text = .EscalationConfiguration.DelayEscalationNumberWaitingCalls.ToString
                EscalateByLanguageCheckBox.Checked = .EscalationConfiguration.UseEscalationByLanguage
                EscalateBySkillCheckBox.Checked = .EscalationConfiguration.UseEscalationBySkill
                EscalateSeperatlyCheckBox.Checked = .EscalationConfiguration.EscalateSeparatly
                EscalateLanguageFirstCheckBox.Checked = .EscalationConfiguration.EscalateLanguageFirst
                ' The wrapup and activity time weights feed the distribution strategy control.
                DistributionStrategyCTRL.AgentWrapup = .TotalWrapupTimeWeight
                DistributionStrategyCTRL.AgentActivity = .TotalActivityTimeWeight

                ' A present strategy is handed to the control. A missing one is replaced on
                ' SkillConfiguration by a new empty Struct_StrategyComposition, and the control's
                ' matching property is not assigned in that case. The same pattern is used for
                ' outbound, email, chat and fax below.
                If .InboundCallStrategy IsNot Nothing Then
                    DistributionStrategyCTRL.InboundStrategy = .InboundCallStrategy
                Else
                    .InboundCallStrategy = New Struct_StrategyComposition()
                End If
                If .OutboundCallStrategy IsNot Nothing Then
                    DistributionStrategyCTRL.OutboundStrategy = .OutboundCallStrategy
                Else
                    .OutboundCallStrategy = New Struct_StrategyComposition()
                End If
                If .EMail_Strategy IsNot Nothing Then
                    DistributionStrategyCTRL.EMailStrategy = .EMail_Strategy
                Else
                    .EMail_Strategy = New Struct_StrategyComposition()
                End If
                If .WebChat_Strategy IsNot Nothing Then
                    DistributionStrategyCTRL.WebChatStrategy = .WebChat_Strategy
                Else
                    .WebChat_Strategy = New Struct_StrategyComposition()
                End If
                If .Fax_Strategy IsNot Nothing Then
                    DistributionStrategyCTRL.FaxStrategy = .Fax_Strategy
                Else
                    .Fax_Strategy = New Struct_StrategyComposition()
                End If
                ' The overall composition and the agent activity composition are passed on without
                ' null checks.
                DistributionStrategyCTRL.StrategyComposition = .StrategyComposition
                DistributionStrategyCTRL.AgentActiviyComposition = .AgentActivityStrategyComposition

                EscalationDelayPercentValue.Text = .EscalationConfiguration.DelayEscalationPercentage.ToString

                ' The escalation delay is stored in seconds, for example 120 becomes 00:02:00.
                ' Negative values are shown as zero.
                If .EscalationConfiguration.DelayEscalation >= 0 Then
                    EscalationDelayValue.EditTimeSpan = New TimeSpan(0, 0, .EscalationConfiguration.DelayEscalation)
                Else
                    EscalationDelayValue.EditTimeSpan = TimeSpan.Zero
                End If

                ManualRecordingCB.Checked = .AllowManualRecordings
                CallRecordingCB.Checked = .AutomaticRecording
                StoreRecordingInFileCB.Checked = .StoreRecordingInFile

                ' The warning and maximum handling times for calls follow the same
                ' seconds-to-TimeSpan rule, with negatives shown as zero.
                If .PhoneCallWarnHandlingTime >= 0 Then
                    Call_WarnHandlingTimeValue.EditTimeSpan = New TimeSpan(0, 0, .PhoneCallWarnHandlingTime)
                Else
                    Call_WarnHandlingTimeValue.EditTimeSpan = TimeSpan.Zero
                End If

                If .PhoneCallMaxHandlingTime >= 0 Then
                    Call_MaxHandlingTimeValue.EditTimeSpan = New TimeSpan(0, 0, .PhoneCallMaxHandlingTime)
                Else
                    Call_MaxHandlingTimeValue.EditTimeSpan = TimeSpan.Zero
                End If

                QuickPickAllowedCB.Checked = .QuickPickAllowed
                ForceFeedCB.Checked = .ForceFeed
                UseCallClassificationCheckEdit.Checked = .Call_UseClassification
                ' The check box decides whether MaxConversationsWaiting is read as a percentage.
                ' The number itself is shown as text.
                MaxCallsWaitingIsPercentageCB.Checked = .MaxConversationsWaitingIsPercentage
                MaxCallsWaitingValue.Text = .MaxConversationsWaiting.ToString


                ' The wait time threshold and maximum wait time are seconds and are converted the
                ' same way. A stored value of 0 also shows as zero.
                If .WaitTimeThreshold >= 0 Then
                    WaitTimeThresholdValue.EditTimeSpan = New TimeSpan(0, 0, .WaitTimeThreshold)
                Else
                    WaitTimeThresholdValue.EditTimeSpan = TimeSpan.Zero
                End If

                If .MaxWaitTime >= 0 Then
                    MaxWaitTimeValue.EditTimeSpan = New TimeSpan(0, 0, .MaxWaitTime)
                Else
                    MaxWaitTimeValue.EditTimeSpan = TimeSpan.Zero
                End If

                ' The call wrapup time is in seconds. Negative values are shown as zero.
                If .Call_WrapupTime >= 0 Then
                    Call_WrapupTimeValue.EditTimeSpan = New TimeSpan(0, 0, .Call_WrapupTime)
                Else
                    Call_WrapupTimeValue.EditTimeSpan = TimeSpan.Zero
                End If

                If .Call_ManualWrapup = True Then
                    Call_WrapupRadioGroup.SelectedIndex = 1
                Else
                    Call_WrapupRadioGroup.SelectedIndex = 0
                End If
                Call_UseKnownAgentCB.Checked = .Call_UseKnownAgent
                Call_UsePinKnownAgentCB.Checked = .Call_UsePinKnownAgent
                Call_KnownAgentAlternateValue.Text = .Call_KnownAgentAlternate.ToString
                ' The alternate-agent, PIN and search-time controls are shown only when
                ' known-agent routing is on for calls. The check box handlers run later in this
                ' method as well.
                If Call_UseKnownAgentCB.Checked = True Then
                    Call_KnownAgentAlternateValue.Visible = True
                    Call_KnownAgentAlternateLabel.Visible = True

                    Call_UsePinKnownAgentCB.Visible = True
                    Call_AgentSearchTimeValue.Visible = True
                    Call_AgentSearchTimeLabel.Visible = True
                Else
                    Call_KnownAgentAlternateValue.Visible = False
                    Call_KnownAgentAlternateLabel.Visible = False

                    Call_UsePinKnownAgentCB.Visible = False
                    Call_AgentSearchTimeValue.Visible = False
                    Call_AgentSearchTimeLabel.Visible = False
                End If

                ' The call, fax and email known-agent search times are all seconds, with negatives
                ' shown as zero.
                If .Call_KnownAgentSearchTimespan >= 0 Then
                    Call_AgentSearchTimeValue.EditTimeSpan = New TimeSpan(0, 0, .Call_KnownAgentSearchTimespan)
                Else
                    Call_AgentSearchTimeValue.EditTimeSpan = TimeSpan.Zero
                End If

                Fax_UseKnownAgentCB.Checked = .Fax_UseKnownAgent
                Fax_UsePinKnownAgentCB.Checked = .Fax_UsePinKnownAgent
                Fax_KnownAgentAlternateValue.Text = .Fax_KnownAgentAlternate.ToString
                If .Fax_KnownAgentSearchTimespan >= 0 Then
                    Fax_AgentSearchTimeValue.EditTimeSpan = New TimeSpan(0, 0, .Fax_KnownAgentSearchTimespan)
                Else
                    Fax_AgentSearchTimeValue.EditTimeSpan = TimeSpan.Zero
                End If

                EMail_UseKnownAgentCB.Checked = .EMail_UseKnownAgent
                EMail_UsePinKnownAgentCB.Checked = .EMail_UsePinKnownAgent
                EMail_KnownAgentAlternateValue.Text = .EMail_KnownAgentAlternate.ToString
                If .EMail_KnownAgentSearchTimespan >= 0 Then
                    EMail_AgentSearchTimeValue.EditTimeSpan = New TimeSpan(0, 0, .EMail_KnownAgentSearchTimespan)
                Else
                    EMail_AgentSearchTimeValue.EditTimeSpan = TimeSpan.Zero
                End If

            End With


            ' When no business hours are stored, the calendar gets a new empty schedule built with
            ' the local time zone id. That schedule is not written back to SkillConfiguration
            ' here.
            With OpenHourCalendar
                If SkillConfiguration.Business_Hours IsNot Nothing Then
                    .Schedule = SkillConfiguration.Business_Hours
                Else
                    .Schedule = New RentaRen.RentaRen(Of String)(TimeZoneInfo.Local.Id)
                End If

                ' Both calendars take the culture returned by
                ' VellaTo.GeneralFunctions.CurrentCulture.
                .Culture = VellaTo.GeneralFunctions.CurrentCulture
            End With


            With ConstraintCalendar
                If SkillConfiguration.Constraint_Hours IsNot Nothing Then
                    .Schedule = SkillConfiguration.Constraint_Hours
                Else
                    ' The constraint calendar holds Struct_SkillConstraints entries and gets an
                    ' empty local-time-zone schedule when none is stored.
                    .Schedule = New RentaRen.RentaRen(Of GeneralDefinitions.Struct_SkillConstraints)(TimeZoneInfo.Local.Id)
                End If
                .Culture = VellaTo.GeneralFunctions.CurrentCulture
            End With

            With SkillConfiguration
                ' Any call signaling time under 5 seconds, including 0 and negatives, is changed
                ' on SkillConfiguration to 15. For example, 3 becomes 15 and shows 00:00:15, while
                ' 5 is kept and shows 00:00:05.
                If .Call_SignalingTime < 5 Then
                    .Call_SignalingTime = 15
                End If

                Call_SignalingTimeValue.EditTimeSpan = New TimeSpan(0, 0, .Call_SignalingTime)
            End With

            ' The list is cleared before filling, so a repeated call does not duplicate
            ' classifiers. Only the dictionary's values are listed; the keys are not shown.
            ClassificationListBoxControl.Items.Clear()
            If SkillConfiguration.Call_Classifications IsNot Nothing Then
                For Each t As GeneralDefinitions.Struct_Classifier In SkillConfiguration.Call_Classifications.Values
                    ClassificationListBoxControl.Items.Add(t)
                Next
            Else
                ' An empty dictionary is stored when none exists, so later code finds a dictionary
                ' rather than Nothing.
                SkillConfiguration.Call_Classifications = New Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier)
            End If

            UpdateOnLanguageQualifications()
            UpdateOnSkillQualifications()

            MaxWaitTimeValue.Focus()
            ' HasChanges is cleared after all control values have been assigned. The handler calls
            ' and refreshes below run after this reset.
            HasChanges = False

            ' The handlers are called directly with Nothing for both sender and event arguments,
            ' so their logic runs against the check box states just loaded. They must not use
            ' either argument.
            Call_UseKnownAgentCB_CheckedChanged(Nothing, Nothing)
            Fax_UseKnownAgentCB_CheckedChanged(Nothing, Nothing)
            EMail_UseKnownAgentCB_CheckedChanged(Nothing, Nothing)

            Call_UsePinKnownAgentCB_CheckedChanged(Nothing, Nothing)
            Fax_UsePinKnownAgentCB_CheckedChanged(Nothing, Nothing)
            EMail_UsePinKnownAgentCB_CheckedChanged(Nothing, Nothing)

            UpdateOnHolidays()
            UpdateOnAllAgents()


            ' The profile is applied after all values are loaded, and the enabled states are
            ' updated after that.
            ApplyProfile()

            UpdateEscalationSchemeLabelsAndBoxesEnabled()
            UpdateClassificationElementsEnabled()

        Catch ex As Exception
            ' The exception is logged and not rethrown. Controls after the failing statement keep
            ' their earlier values, and the later steps, including the HasChanges reset and the
            ' refresh calls, are skipped.
            AdminTrace.Error(ex)
        Finally
            ' The form is re-enabled whether or not loading failed.
            Enabled = True
        End Try
    End Sub

#End Region

End Class
