' Builds the ACD skill editor's save and load paths. On save, every control's value is copied into
' the shared SkillConfiguration object, with local fallbacks for values that fail to read, and the
' whole object is then sent through API.Request_Admin_Save_ACD. When the form is shown, it sets up
' the UI and requests holidays. It then initialises the three auto-answer configurators with the
' API, so that SaveConfig can later read their Mapping, and hands the loading of controls to
' _ReadDataInForm through BeginInvokeIfRequired. Errors are logged through AdminTrace or
' GeneralTrace; only SaveConfig rethrows them.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization

Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Copies every control into SkillConfiguration and then sends it with Request_Admin_Save_ACD.
    ''' Any exception not caught locally is logged and rethrown. In that case nothing is sent, but the
    ''' fields already assigned stay changed in SkillConfiguration.
    ''' </summary>
    Private Sub SaveConfig()
        Try
            With SkillConfiguration
                .KeepConversationsAliveWhenACDisClosed = KeepConversationsAliveCheckEdit.Checked
                ' With no routing group chosen, -1 is stored as the RoutingGroup ID; otherwise the
                ' selected item must be a Struct_RoutingGroup, or DirectCast throws to the outer
                ' handler.
                Dim selectedRoutingGroup = RoutingGroupComboBoxEdit.SelectedItem
                If selectedRoutingGroup Is Nothing Then
                    .RoutingGroup = -1
                Else
                    .RoutingGroup = DirectCast(selectedRoutingGroup, Struct_RoutingGroup).ID
                End If
                ' The configurators were bound to their channels in the Shown handler, so each
                ' Mapping read here belongs to the same channel it is registered under.
                .Templates.AddChannelMapping(GeneralEnums.ChannelType.WebChat, WebChatAutoAnswerBoilerPlateConfigurator.Mapping)
                .Templates.AddChannelMapping(GeneralEnums.ChannelType.EMail, EMailAutoAnswerBoilerPlateConfigurator.Mapping)
                .Templates.AddChannelMapping(GeneralEnums.ChannelType.Fax, FaxAutoAnswerBoilerPlateConfigurator.Mapping)
                .ClassifyManualCreatedContacts = ClassificationOnManualConversations.Checked

                .SupportsWebChat = Chat_SupportedCB.Checked

                .WebChat_UseClassification = UseWebChatClassificationCheckEdit.Checked
                .WebChat_MaxHandlingTime = Chat_MaxHandlingTimeValue.EditTimeSpan
                .WebChat_SignalingTime = Chat_SignallingTimeValue.EditTimeSpan
                .WebChat_WarnHandlingTime = Chat_WarnHandlingTimeValue.EditTimeSpan
                ' The strategy instance created when it is Nothing is replaced at once by the one
                ' from DistributionStrategyCTRL, which becomes the stored value.
                If .WebChat_Strategy Is Nothing Then .WebChat_Strategy = New Struct_StrategyComposition
                .WebChat_Strategy = DistributionStrategyCTRL.WebChatStrategy
                .WebChat_VIPReplaceTime = Chat_VIPReplaceTimeValue.EditTimeSpan
                .WebChat_UseKnownAgent = Chat_UseKnownAgentCB.Checked
                .WebChat_WrapupTime = Chat_WrapupTimeValue.EditTimeSpan
                ' Only radio index 1 means manual wrap-up; index 0 and an unselected group (-1)
                ' both store False.
                .WebChat_ManualWrapup = Chat_WrapupRadioGroup.SelectedIndex = 1
                ' CInt turns a Nothing EditValue into 0, but non-numeric text throws and aborts
                ' the whole save through the outer Catch.
                .WebChat_Priority = CInt(Chat_PriorityValue.EditValue)
                .WebChat_PriorityIncreaseTime = Chat_ReprioTimeValue.EditTimeSpan
                .WebChat_KnownAgentAlternate = CInt(Chat_KnownAgentAlternateValue.EditValue)
                ' WebChat's known-agent alternate is floored at 2, so an entry of 0 or 1 is saved
                ' as 2; larger values pass unchanged.
                If .WebChat_KnownAgentAlternate < 2 Then .WebChat_KnownAgentAlternate = 2
                .WebChat_KnownAgentSearchTimespan = Chat_AgentSearchTimeValue.EditTimeSpan
                .WebChat_UsePinKnownAgent = Chat_UsePinKnownAgentCB.Checked

                .WebCallBack_AttemptIdleTimeSpan = WebCallBackAttemptIdleTimeEdit.EditTimeSpan
                ' Integer.TryParse writes back through the ByRef argument, so unparsable or empty
                ' text stores 0 in WebCallBack_Attempts instead of keeping the previous value.
                Integer.TryParse(CStr(WebCallBackAttemptsEdit.EditValue), .WebCallBack_Attempts)
                .WebCallBack_PreviewTimeSpan = WebCallBackPreviewTimeEdit.EditTimeSpan
                .WebCallBack_RingTimeSpan = WebCallBackRingTimeEdit.EditTimeSpan
                .SupportsWebCallBack = SupportsWebCallBackCB.Checked


                .CallBack_PreviewTimeSpan = PreviewTimeSpanEdit.EditTimeSpan
                .EMail_VIPReplaceTime = EMail_VIPReplaceTimeValue.EditTimeSpan
                .Fax_VIPReplaceTime = Fax_VIPReplaceTimeValue.EditTimeSpan

                .Fax_PriorityIncreaseTime = Fax_ReprioTimeValue.EditTimeSpan
                .EMail_PriorityIncreaseTime = EMail_ReprioTimeValue.EditTimeSpan
                .EMail_SignalingTime = EMail_SignalingTimeValue.EditTimeSpan
                .Fax_SignalingTime = Fax_SignalingTimeValue.EditTimeSpan
                .Fax_WarnHandlingTime = Fax_WarnHandlingTimeValue.EditTimeSpan
                .EMail_WarnHandlingTime = EMail_WarnHandlingTimeValue.EditTimeSpan
                .Fax_MaxHandlingTime = Fax_MaxHandlingTimeValue.EditTimeSpan
                .EMail_MaxHandlingTime = EMail_MaxHandlingTimeValue.EditTimeSpan
                .EMail_SignalingTime = EMail_SignalingTimeValue.EditTimeSpan
                .Fax_SignalingTime = Fax_SignalingTimeValue.EditTimeSpan

                .Fax_UseClassification = UseFaxClassificationCheckEdit.Checked
                .EMail_UseClassification = UseEmailClassificationCheckEdit.Checked
                .Fax_Configuration.AttachedDataFilter.Data = Fax_AttachedDataFilter.Filters
                .EMail_Configuration.AttachedDataFilter.Data = EMail_AttachedDataFilter.Filters
                .Fax_Configuration.HeaderAttachedDataFilter = Fax_AttachedHeaderData.AttachedHeaderData
                .EMail_Configuration.HeaderAttachedDataFilter = EMail_AttachedHeaderData.AttachedHeaderData
                ' A failed EditTimeSpan read stores a zero wrap-up time rather than aborting the
                ' save.
                Try
                    .EMail_WrapupTime = EMail_WrapupTimeValue.EditTimeSpan
                Catch
                    .EMail_WrapupTime = TimeSpan.Zero
                End Try
                .Email_ManualWrapup = EMail_WrapupRadioGroup.SelectedIndex = 1
                ' Like the other TryParse calls, an unreadable priority level becomes 0.
                Integer.TryParse(CStr(EMail_PrioLevel.EditValue), .EMail_Priority)
                Try
                    .Fax_WrapupTime = FAXWrapupTimeValue.EditTimeSpan
                Catch
                    .Fax_WrapupTime = TimeSpan.Zero
                End Try
                .Fax_ManualWrapup = Fax_WrapupRadioGroup.SelectedIndex = 1
                Integer.TryParse(CStr(Fax_PrioLevel.EditValue), .Fax_Priority)
                .NumberToPresent = CStr(NumberToPresentEB.EditValue)
                .NumberPrefix = CStr(NumberPrefixEB.EditValue)
                .CallBack_RingTimeSpan = CallBackRingTimeEB.EditTimeSpan
                .CallBack_AttemptIdleTimeSpan = CallBackAttemptIdleTimeEB.EditTimeSpan
                .DialInTimeSpan = DialInTimespanEB.EditTimeSpan
                Integer.TryParse(CStr(CallBackAttemptsEB.EditValue), .CallBack_Attempts)
                .SupportsCallBack = SupportsCallBackCB.Checked
                .SupportsDialIn = SupportsDialInCB.Checked
                .ClassificationForceTime = ClassificationForceTimeSpanEdit.EditTimeSpan
                .ClassificationMandatory = ClassificationMandatoryCheckEdit.Checked
                .AnyClassificationPermitted = AnyClassificationPermittedCheckEdit.Checked
                .PostCallTransfer = PostCallTransferValue.Text
                .Call_VIPReplaceTime = VIPCallReplaceTimeValue.EditTimeSpan

                ' BannedNumbers is replaced with the filter control's current list.
                .BannedNumbers = BannedContacts.Filters

                ' Phone-call times are stored as whole seconds; CInt rounds half to even, so 90.5
                ' s becomes 90 and 91.5 s becomes 92, and a span too large for Integer throws.
                .Call_PriorityIncreaseTime = CInt(Call_ReprioTimeValue.EditTimeSpan.TotalSeconds)
                Integer.TryParse(Call_PriorityValue.Text.ToString(), .Call_Priority)
                .EscalationConfiguration.DelayEscalationLongestWaitingCall = EscalationLongestWaitingCall.EditTimeSpan
                ' An unparsable count leaves the escalation's waiting-call threshold at 0.
                Integer.TryParse(CStr(EscalationDelayNumberWaitingCalls.Text), .EscalationConfiguration.DelayEscalationNumberWaitingCalls)
                .EscalationConfiguration.EscalateLanguageFirst = EscalateLanguageFirstCheckBox.Checked
                .EscalationConfiguration.EscalateSeparatly = EscalateSeperatlyCheckBox.Checked
                .EscalationConfiguration.UseEscalationByLanguage = EscalateByLanguageCheckBox.Checked
                .EscalationConfiguration.UseEscalationBySkill = EscalateBySkillCheckBox.Checked
                ' The two agent weights come from the same strategy control as the per-channel
                ' strategies assigned below.
                .TotalWrapupTimeWeight = DistributionStrategyCTRL.AgentWrapup
                .TotalActivityTimeWeight = DistributionStrategyCTRL.AgentActivity
                If .InboundCallStrategy Is Nothing Then .InboundCallStrategy = New Struct_StrategyComposition
                .InboundCallStrategy = DistributionStrategyCTRL.InboundStrategy
                If .OutboundCallStrategy Is Nothing Then .OutboundCallStrategy = New Struct_StrategyComposition
                .OutboundCallStrategy = DistributionStrategyCTRL.OutboundStrategy
                If .Fax_Strategy Is Nothing Then .Fax_Strategy = New Struct_StrategyComposition
                .Fax_Strategy = DistributionStrategyCTRL.FaxStrategy
                If .EMail_Strategy Is Nothing Then .EMail_Strategy = New Struct_StrategyComposition
                .EMail_Strategy = DistributionStrategyCTRL.EMailStrategy
                .StrategyComposition = DistributionStrategyCTRL.StrategyComposition
                .AgentActivityStrategyComposition = DistributionStrategyCTRL.AgentActiviyComposition
                ' This guard runs after all strategies are assigned. It makes sure at least one
                ' distribution weight is nonzero: if the eight inbound, outbound and agent weights
                ' add up to 0, the inbound longest-idle weight is set to 1. For example, all
                ' weights 0 gives a sum of 0, so LongestIdleTime becomes 1.
                If .InboundCallStrategy.LongestIdleTime +
                    .TotalWrapupTimeWeight +
                    .InboundCallStrategy.TotalHandlingTime +
                    .InboundCallStrategy.TotalNumberHandled +
                    .OutboundCallStrategy.LongestIdleTime +
                    .TotalActivityTimeWeight +
                    .OutboundCallStrategy.TotalHandlingTime +
                    .OutboundCallStrategy.TotalNumberHandled = 0 Then
                    .InboundCallStrategy.LongestIdleTime = 1
                End If
                .AutomaticRecording = CallRecordingCB.Checked
                .AllowManualRecordings = ManualRecordingCB.Checked
                .StoreRecordingInFile = StoreRecordingInFileCB.Checked
                ' From here on, each value that may fail to read has its own Try, so one bad
                ' control falls back to a fixed value (15 s signalling here) instead of stopping
                ' the save.
                Try
                    .Call_SignalingTime = CInt(Call_SignalingTimeValue.EditTimeSpan.TotalSeconds)
                Catch ex As Exception
                    .Call_SignalingTime = 15
                End Try
                Try
                    .QuickPickAllowed = QuickPickAllowedCB.Checked
                Catch ex As Exception
                    .QuickPickAllowed = False
                End Try
                ' If the combo box value cannot be cast or read, Integer.MaxValue is stored as the
                ' minimum skill qualification.
                Try
                    Dim qualification = DirectCast(MinSkillQualificationComboBox.EditValue, Struct_SkillQualification)
                    .EscalationConfiguration.MinSkillQualification = qualification.Qualification

                Catch ex As Exception
                    .EscalationConfiguration.MinSkillQualification = Integer.MaxValue
                End Try
                Try
                    ' The language minimum follows the same rule, storing Integer.MaxValue when
                    ' the combo value cannot be used.
                    Dim qualification = DirectCast(MinLanguageQualificationComboBox.EditValue, Struct_LanguageQualification)
                    .EscalationConfiguration.MinLanguageQualification = qualification.Qualification
                Catch ex As Exception
                    .EscalationConfiguration.MinLanguageQualification = Integer.MaxValue
                End Try

                Try
                    .ForceFeed = ForceFeedCB.Checked
                Catch ex As Exception
                    .ForceFeed = False
                End Try

                Try
                    .Call_UseClassification = UseCallClassificationCheckEdit.Checked
                Catch ex As Exception
                    .Call_UseClassification = False
                End Try
                Try
                    .PhoneCallWarnHandlingTime = CInt(Call_WarnHandlingTimeValue.EditTimeSpan.TotalSeconds)
                Catch ex As Exception
                    .PhoneCallWarnHandlingTime = 0
                End Try
                Try
                    .PhoneCallMaxHandlingTime = CInt(Call_MaxHandlingTimeValue.EditTimeSpan.TotalSeconds)
                Catch ex As Exception
                    .PhoneCallMaxHandlingTime = 0
                End Try
                Try
                    ' CInt on empty or non-numeric text throws InvalidCastException, which stores
                    ' a 0 percentage.
                    .EscalationConfiguration.DelayEscalationPercentage = CInt(EscalationDelayPercentValue.Text)
                Catch ex As Exception
                    .EscalationConfiguration.DelayEscalationPercentage = 0
                End Try
                Try
                    .EscalationConfiguration.DelayEscalation = CInt(EscalationDelayValue.EditTimeSpan.TotalSeconds)
                Catch ex As Exception
                    .EscalationConfiguration.DelayEscalation = 0
                End Try
                Try
                    ' Non-numeric text stores 0. Whether the number is a count or a percentage is
                    ' decided by the check box on the next line.
                    .MaxConversationsWaiting = CInt(MaxCallsWaitingValue.Text)
                Catch ex As Exception
                    .MaxConversationsWaiting = 0
                End Try
                .MaxConversationsWaitingIsPercentage = MaxCallsWaitingIsPercentageCB.Checked
                ' Both calendars' schedules replace the stored constraint and business hours.
                .Constraint_Hours = ConstraintCalendar.Schedule
                .Business_Hours = OpenHourCalendar.Schedule
                Try
                    ' Fallbacks when the time span cannot be read or converted: 60 s for maximum
                    ' wait, 90 s for the threshold below.
                    .MaxWaitTime = CInt(MaxWaitTimeValue.EditTimeSpan.TotalSeconds)
                Catch ex As Exception
                    .MaxWaitTime = 60
                End Try

                Try
                    .WaitTimeThreshold = CInt(WaitTimeThresholdValue.EditTimeSpan.TotalSeconds)
                Catch ex As Exception
                    .WaitTimeThreshold = 90
                End Try


                Try
                    .Call_WrapupTime = CInt(Call_WrapupTimeValue.EditTimeSpan.TotalSeconds)
                Catch ex As Exception
                    .Call_WrapupTime = 0
                End Try

                .Call_ManualWrapup = Call_WrapupRadioGroup.SelectedIndex = 1

                .Call_UseKnownAgent = Call_UseKnownAgentCB.Checked
                .Call_UsePinKnownAgent = Call_UsePinKnownAgentCB.Checked

                Try
                    ' When the text cannot be converted, 2 is stored. A parsed value below 2 is
                    ' kept as is here, unlike the WebChat floor above.
                    .Call_KnownAgentAlternate = CInt(Call_KnownAgentAlternateValue.Text)
                Catch
                    .Call_KnownAgentAlternate = 2
                End Try

                ' This conversion has no local Try, so an overflow here reaches the outer handler
                ' and nothing is sent.
                .Call_KnownAgentSearchTimespan = CInt(Call_AgentSearchTimeValue.EditTimeSpan.TotalSeconds)


                .Fax_UseKnownAgent = Fax_UseKnownAgentCB.Checked
                .Fax_UsePinKnownAgent = Fax_UsePinKnownAgentCB.Checked

                Try
                    .Fax_KnownAgentAlternate = CInt(Fax_KnownAgentAlternateValue.Text)
                Catch
                    .Fax_KnownAgentAlternate = 2
                End Try
                .Fax_KnownAgentSearchTimespan = CInt(Fax_AgentSearchTimeValue.EditTimeSpan.TotalSeconds)

                .EMail_UseKnownAgent = EMail_UseKnownAgentCB.Checked
                .EMail_UsePinKnownAgent = EMail_UsePinKnownAgentCB.Checked

                Try
                    .EMail_KnownAgentAlternate = CInt(EMail_KnownAgentAlternateValue.Text)
                Catch
                    .EMail_KnownAgentAlternate = 2
                End Try

                .EMail_KnownAgentSearchTimespan = CInt(EMail_AgentSearchTimeValue.EditTimeSpan.TotalSeconds)

                ' The classifier dictionary is rebuilt from the list box on every save, so items
                ' no longer in the list drop out of Call_Classifications.
                Dim s_Classificaiton As New Dictionary(Of Integer, Struct_Classifier)
                Dim i As Integer = 0
                For Each ClassificationData As Struct_Classifier In ClassificationListBoxControl.Items

                    ' An item with ID 0 gets a non-positive key from the dictionary's current
                    ' size. For example, with three entries already added it becomes -3.
                    ' Dictionary.Add throws on a repeated key, which ends the save through the
                    ' outer Catch.
                    If ClassificationData.ID = 0 Then ClassificationData.ID = -1 * s_Classificaiton.Count
                    ' Each classifier is stamped with the skill it belongs to before being stored.
                    ClassificationData.SkillID = SkillConfiguration.ID
                    s_Classificaiton.Add(ClassificationData.ID, ClassificationData)
                Next
                .Call_Classifications = s_Classificaiton

                ' Holidays are rebuilt from only the elements currently selected in the
                ' drag-and-drop list, keyed by holiday ID.
                .Holidays = New Dictionary(Of Integer, Struct_SkillHoliday)
                For Each SelectedItem As Struct_HolidayCalendar In DragDrop_HolidayList.SelectedElements.Items
                    Dim tmpSkillHoliday As New Struct_SkillHoliday
                    tmpSkillHoliday.SkillID = .ID
                    tmpSkillHoliday.HolidayID = SelectedItem.ID
                    .Holidays.Add(SelectedItem.ID, tmpSkillHoliday)
                Next
                ' The SMTP sender name and address are overwritten only when a sender mailbox is
                ' set; otherwise the values carried by SMTPSettings stay.
                .EMail_Configuration.SMTPServer = EMail_MailServerSettings.SMTPSettings
                If EMail_MailServerSettings.SmtpSenderMailboxAddress IsNot Nothing Then
                    .EMail_Configuration.SMTPServer.SenderDisplayName = EMail_MailServerSettings.SmtpSenderMailboxAddress.Name
                    .EMail_Configuration.SMTPServer.SenderEmail = EMail_MailServerSettings.SmtpSenderMailboxAddress.Address
                End If
                .EMail_Configuration.POPServer = EMail_MailServerSettings.POPSettings
                ' Skill filters are saved only while their tab is visible; a hidden tab stores
                ' Nothing instead of the control's filters.
                If EMailSkillFiltersTAB.PageVisible = True Then
                    .EMail_SkillFilters = EMail_SkillFilter.Filters
                Else
                    .EMail_SkillFilters = Nothing
                End If
                .EMail_Configuration.LanguageFilter.Data = EMail_LanguageFilter.Filters
                ' The fax channel repeats the e-mail server, sender and filter steps with its own
                ' controls.
                .Fax_Configuration.SMTPServer = Fax_MailServerSettings.SMTPSettings
                If Fax_MailServerSettings.SmtpSenderMailboxAddress IsNot Nothing Then
                    .Fax_Configuration.SMTPServer.SenderDisplayName = Fax_MailServerSettings.SmtpSenderMailboxAddress.Name
                    .Fax_Configuration.SMTPServer.SenderEmail = Fax_MailServerSettings.SmtpSenderMailboxAddress.Address
                End If
                .Fax_Configuration.POPServer = Fax_MailServerSettings.POPSettings
                If FaxSkillFiltersTAB.PageVisible = True Then
                    .Fax_SkillFilters = Fax_SkillFilter.Filters
                Else
                    .Fax_SkillFilters = Nothing
                End If
                .Fax_Configuration.LanguageFilter.Data = Fax_LanguageFilter.Filters
            End With
            ' The request is sent only after every assignment above has succeeded.
            API.Request_Admin_Save_ACD(SkillConfiguration)
        Catch ex As Exception
            AdminTrace.[Error](ex)
            ' Throw without an argument rethrows the exception after logging, keeping its original
            ' stack trace.
            Throw
        End Try

    End Sub
    ''' <summary>
    ''' Runs once the form is first displayed. The order matters: the UI is set up, the holidays are
    ''' requested and the configurators receive the API before the controls are filled.
    ''' </summary>
    Private Sub SkillConfigurationForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown

        Try
            ' A failure in SetUI is logged but does not stop the title, the holiday request or the
            ' data load that follow.
            Try
                SetUI()
            Catch ex As Exception
                AdminTrace.[Error](ex)
            End Try
            ' The title shows the localized word for skill followed by the skill's name.
            Me.Text = Localizer.Localize("Skill") & ": " & SkillConfiguration.Name


            API.Request_Admin_Get_Holidays()

            ' Each configurator is bound to its channel and the API; SaveConfig later reads their
            ' Mapping values.
            WebChatAutoAnswerBoilerPlateConfigurator.Init(API, GeneralEnums.ChannelType.WebChat)
            EMailAutoAnswerBoilerPlateConfigurator.Init(API, GeneralEnums.ChannelType.EMail)
            FaxAutoAnswerBoilerPlateConfigurator.Init(API, GeneralEnums.ChannelType.Fax)

            ReadDataInForm()
            ' Both mail settings controls are marked as not being the main setting. Only the fax
            ' one is switched to use the receiver.
            EMail_MailServerSettings.isMainSetting = False
            Fax_MailServerSettings.isMainSetting = False
            EMail_MailServerSettings.UseReceiver = False
            Fax_MailServerSettings.UseReceiver = True
        Catch ex As Exception
            AdminTrace.[Error](ex)
        End Try

    End Sub

    ''' <summary>
    ''' Queues _ReadDataInForm through BeginInvokeIfRequired. Its errors are caught inside the
    ''' lambda and logged through GeneralTrace, so they never reach the Shown handler's Catch.
    ''' </summary>
    Private Sub ReadDataInForm()
        BeginInvokeIfRequired(Me, Sub()
                                      Try
                                          _ReadDataInForm()
                                      Catch ex As Exception
                                          GeneralTrace.Trace.Error(ex)
                                      End Try
                                  End Sub)
    End Sub


End Class
