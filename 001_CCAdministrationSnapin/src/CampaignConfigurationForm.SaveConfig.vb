' Copies the campaign settings from the form's controls into the CampaignConfiguration record,
' turns blank, negative or unconvertible input into fixed fallback values, and sends the result
' through AdminAPI. SaveConfig first calls CreateDSNString and SaveContactData, and only then
' reads the record, so the campaign is filled in after the contact data has been saved. SaveConfig
' and the HandleCreated handler both read the shared field lastDataSourceType. The Shown handler
' sets the title and calls SetUI, then clears HasChanges. ReadDataToForm runs _ReadDataToForm
' through InvokeIfRequired and traces any error instead of passing it on.
Imports CCAdministrationShared
Imports wellevex
Imports wellevex.Localization
Imports VellaTo

Partial Public Class CampaignConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' The steps run from top to bottom, and the save request is made only at the end. Any
    ''' exception that is not caught locally skips AdminAPI.Request_Admin_Save_Campaign and is
    ''' rethrown to the caller.
    ''' </summary>
    Private Sub SaveConfig()
        Try
            CreateDSNString(False)
            SaveContactData()

            ' Every setting from here on is written into _Campaign, and the save call at the end
            ' passes _Campaign.
            Dim _Campaign As GeneralDefinitions.Struct_Campaign = CampaignConfiguration

            ' This is the same lastDataSourceType that the HandleCreated handler checks to decide
            ' whether the form works in ODBC mode.
            _Campaign.ContactDatasourceType = lastDataSourceType

            _Campaign.ExternalCampaignName = ExternalNameTextEdit.Text
            _Campaign.CacheSize = CSng(CacheSize.EditValue)
            _Campaign.CacheSizeIsAbsoluteValue = CacheSizeAbsoluteCheckEdit.Checked
            _Campaign.CacheRefreshTimeSpan = CType(CacheRefreshTimeSpanEdit.EditValue, TimeSpan)

            _Campaign.CloseOnPBXError = CloseOnPBXErrorCheckEdit.Checked

            _Campaign.FixedActionTarget = CType(FixedActionTargetEB.EditValue, String)

            ' The DTMF map is built from scratch each time, and rows with a null Code or Action
            ' are skipped. If two rows have the same code, Add throws, and the outer Catch aborts
            ' the whole save.
            _Campaign.DTMFActions = New Dictionary(Of Char, String)
            For Each row As DataRow In DTMFActionsTable.Rows
                If Not IsDBNull(row("Code")) AndAlso Not IsDBNull(row("Action")) Then _Campaign.DTMFActions.Add(CType(row("Code"), Char), CType(row("Action"), String))
            Next

            _Campaign.MediastreamMode = CType(MediastreamModeCB.SelectedItem, GeneralEnums.MediastreamMode)

            _Campaign.ClassificationForceTime = ClassificationForceTimeSpanEdit.EditTimeSpan
            _Campaign.Call_UseClassification = UseCallClassificationCheckEdit.Checked
            Dim _list As New Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier)
            For Each element In Me.ClassificationListBoxControl.Items
                Dim _classifier = CType(element, GeneralDefinitions.Struct_Classifier)
                ' A classifier with ID 0 gets a key taken from how many classifiers are already in
                ' the list. If the third item is new, the count is 2, so its ID becomes -2. If the
                ' first item is new, -1 * 0 stays 0. A key that is already in use makes Add throw.
                If _classifier.ID = 0 Then _classifier.ID = -1 * _list.Count
                ' Every classifier is tied to this campaign by its ID, whatever SkillID it had in
                ' the list box.
                _classifier.SkillID = _Campaign.ID
                _list.Add(_classifier.ID, _classifier)
            Next
            _Campaign.CallClassifications = _list
            _Campaign.ClassificationMandatory = ClassificationMandatoryCheckEdit.Checked
            _Campaign.AnyClassificationPermitted = AnyClassificationPermittedCheckEdit.Checked
            _Campaign.PostCallTransfer = PostCallEB.Text
            ' If the text is empty or not a whole number, TryParse stores 0 in the field, and the
            ' same holds for each TryParse call below.
            Int32.TryParse(MaxCallRateValue.Text, _Campaign.MaxCallGenerationRate)
            Int32.TryParse(MaxAllowedCallsValue.Text, _Campaign.MaxAllowedCallsPercentage)

            _Campaign.BannedNumbers = BannedContacts.Filters
            _Campaign.Business_Hours = Me.OpenHourCalendar.Schedule
            _Campaign.Constraint_Hours = ConstraintCalendar.Schedule

            _Campaign.EscalationConfiguration.EscalateLanguageFirst = Me.EscalateLanguageFirstCheckBox.Checked
            _Campaign.EscalationConfiguration.EscalateSeparatly = Me.EscalateSeperatlyCheckBox.Checked
            _Campaign.EscalationConfiguration.UseEscalationByLanguage = Me.EscalateByLanguageCheckBox.Checked
            _Campaign.EscalationConfiguration.UseEscalationBySkill = Me.EscalateBySkillCheckBox.Checked

            _Campaign.InboundCallStrategy = Me.DistributionStrategy.InboundStrategy
            _Campaign.OutboundCallStrategy = Me.DistributionStrategy.OutboundStrategy
            _Campaign.FaxStrategy = Me.DistributionStrategy.FaxStrategy
            _Campaign.EMailStrategy = Me.DistributionStrategy.EMailStrategy
            _Campaign.WebChatStrategy = Me.DistributionStrategy.WebChatStrategy
            _Campaign.StrategyComposition = Me.DistributionStrategy.StrategyComposition
            _Campaign.TotalActivityTimeWeight = Me.DistributionStrategy.AgentActivity
            _Campaign.TotalWrapupTimeWeight = Me.DistributionStrategy.AgentWrapup
            _Campaign.AgentActivityStrategyComposition = Me.DistributionStrategy.AgentActiviyComposition

            '- as weights where moved back to the strategy time weights, the outbound campaign uses the longest idle time as the only strategy criteria - if nothing is set we move defaults
            If _Campaign.InboundCallStrategy.LongestIdleTime + _Campaign.TotalWrapupTimeWeight + _Campaign.InboundCallStrategy.TotalHandlingTime + _Campaign.InboundCallStrategy.TotalNumberHandled + _
               _Campaign.OutboundCallStrategy.LongestIdleTime + _Campaign.TotalActivityTimeWeight + _Campaign.OutboundCallStrategy.TotalHandlingTime + _Campaign.OutboundCallStrategy.TotalNumberHandled = 0 Then
                ' If all eight weights add up to zero, the outbound longest idle time is set to 1,
                ' so at least one criterion is active. For example, if every weight is 0, this
                ' value becomes 1. If only the inbound handling time is 2, the sum is 2 and
                ' nothing is changed.
                _Campaign.OutboundCallStrategy.LongestIdleTime = 1
            End If


            _Campaign.AutomaticRecording = CallRecordingCB.Checked
            _Campaign.AllowManualRecordings = ManualRecordingCB.Checked
            _Campaign.StoreRecordingInFile = StoreRecordingInFileCB.Checked

            ' Only index 1 allows dialling on holidays. Index 0, and no selection at all (-1),
            ' both store False.
            If DialOnHolidaysRG.SelectedIndex = 1 Then
                _Campaign.DialOnHoliday = True
            Else
                _Campaign.DialOnHoliday = False
            End If
            _Campaign.NumberPrefix = NumberPrefixValue.Text

            ' Any value under 5 seconds is stored as 0. For example, 4.9 s becomes 0 and 5 s
            ' becomes 5. CInt rounds to the nearest whole number and sends halves to the even
            ' number, so 7.5 s becomes 8.
            If MaxTransferTimeValue.EditTimeSpan.TotalSeconds < 5 Then
                _Campaign.MaxTransferTimeToAgent = 0
            Else
                _Campaign.MaxTransferTimeToAgent = CInt(MaxTransferTimeValue.EditTimeSpan.TotalSeconds)
            End If

            ' A negative span is stored as 0. Fractional seconds are rounded by CInt, so 12.5 s
            ' becomes 12.
            If WrapupTimeValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.WrapupTime = CInt(WrapupTimeValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.WrapupTime = 0
            End If

            ' Index 0 turns on the timed wrap-up and index 1 turns on plain wrap-up, so the two
            ' flags can never both be True. If nothing is selected, both are False.
            _Campaign.UseWrapupTime = AfterworkRadioGroup.SelectedIndex = 0
            _Campaign.UseWrapup = AfterworkRadioGroup.SelectedIndex = 1
            _Campaign.UseKnownAgent = UseKnownAgentCB.Checked

            _Campaign.NumberToPresent = NumberToPresentValue.Text

            If AgentSearchTimeSpan.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.KnownAgentSearchTimespan = CInt(AgentSearchTimeSpan.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.KnownAgentSearchTimespan = 0
            End If

            _Campaign.DropCallOnNoAgent = DropCallOnNoAgentCB.Checked
            ' An empty box stores 50. Text that is not empty but cannot be parsed goes through
            ' TryParse and stores 0.
            If MaxLinesValue.Text = "" Then
                _Campaign.MaxLinesAllowed = 50
            Else
                Int32.TryParse(MaxLinesValue.Text, _Campaign.MaxLinesAllowed)
            End If

            ' -1 means there is no preview campaign to switch to. Otherwise the selected item's
            ' campaign ID is stored.
            If PreviewCampaignLB.SelectedItem Is Nothing Then
                _Campaign.SwitchToPreview = -1
            Else
                Dim _ID As GeneralDefinitions.Struct_Campaign = CType(PreviewCampaignLB.SelectedItem, GeneralDefinitions.Struct_Campaign)
                _Campaign.SwitchToPreview = _ID.ID
            End If

            Try
                ' If the selected item cannot be converted to a language, the Catch stores Nothing
                ' instead of aborting the save.
                _Campaign.Language = CType(LanguageCheckBox.SelectedItem, GeneralDefinitions.Struct_Language)
            Catch ex As Exception
                _Campaign.Language = Nothing
            End Try

            Try
                ' If the selection cannot be converted, the minimum qualification becomes
                ' Integer.MaxValue, and the language qualification below works the same way.
                Dim _langQual As GeneralDefinitions.Struct_SkillQualification = CType(MinSkillQualificationComboBox.EditValue, GeneralDefinitions.Struct_SkillQualification)
                _Campaign.EscalationConfiguration.MinSkillQualification = _langQual.Qualification
            Catch ex As Exception
                _Campaign.EscalationConfiguration.MinSkillQualification = Integer.MaxValue
            End Try
            Try
                Dim _langQual As GeneralDefinitions.Struct_LanguageQualification = CType(MinLanguageQualificationComboBox.EditValue, GeneralDefinitions.Struct_LanguageQualification)
                _Campaign.EscalationConfiguration.MinLanguageQualification = _langQual.Qualification
            Catch ex As Exception
                _Campaign.EscalationConfiguration.MinLanguageQualification = Integer.MaxValue
            End Try


            Try
                ' If the selected dialer mode cannot be converted, the conversation type falls
                ' back to InboundCall.
                _Campaign.ConversationType = CType(DialerModeCB.SelectedItem, ConversationType)
            Catch ex As Exception
                _Campaign.ConversationType = ConversationType.InboundCall
            End Try

            ' A negative maximum conversation time or warning time is stored as 0.
            If MaxConversationTimeValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.MaxConversationTime = CInt(MaxConversationTimeValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.MaxConversationTime = 0
            End If

            If WarnConversationTimeValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.WarnConversationTime = CInt(WarnConversationTimeValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.WarnConversationTime = 0
            End If
            Int32.TryParse(AbandonThresholdPercentValue.Text, _Campaign.AbandonThresholdPercent)

            ' For the redial delays, a negative span falls back to 600 seconds instead of 0. This
            ' applies to the busy, secondary-call, unreachable, abandon and no-agent cases alike.
            If RedialtimeAtBusyValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.RedialTimeAtBusy = CInt(RedialtimeAtBusyValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.RedialTimeAtBusy = 600
            End If

            If RedialTimeAtSecondaryCallValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.RedialTimeAtSecondaryCall = CInt(RedialTimeAtSecondaryCallValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.RedialTimeAtSecondaryCall = 600
            End If

            If RedialTimeAtUnreachableValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.RedialTimeAtUnreachable = CInt(RedialTimeAtUnreachableValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.RedialTimeAtUnreachable = 600
            End If


            If RedialTimeAtAbandonValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.RedialTimeAtAbandon = CInt(RedialTimeAtAbandonValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.RedialTimeAtAbandon = 600
            End If

            If RedialTimeAtNoAgentValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.RedialTimeAtNoAgent = CInt(RedialTimeAtNoAgentValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.RedialTimeAtNoAgent = 600
            End If

            ' If a redial count box cannot be parsed, that count becomes 0.
            Int32.TryParse(RedialOccurencesAtBusyEB.Text, _Campaign.RedialOccurencesAtBusy)
            Int32.TryParse(RedialOccurencesAtSecondaryCallEB.Text, _Campaign.RedialOccurencesAtSecondaryCall)
            Int32.TryParse(RedialOccurencesAtUnreachableEB.Text, _Campaign.RedialOccurencesAtUnreachable)
            Int32.TryParse(RedialOccurencesAtAbandonEB.Text, _Campaign.RedialOccurencesAtAbandon)
            Int32.TryParse(RedialOccurencesAtNoAgentEB.Text, _Campaign.RedialOccurencesAtNoAgent)

            ' A negative alerting time falls back to 15 seconds.
            If MaxAlertingTimeValue.EditTimeSpan.TotalSeconds >= 0 Then
                _Campaign.MaxAlertingTime = CInt(MaxAlertingTimeValue.EditTimeSpan.TotalSeconds)
            Else
                _Campaign.MaxAlertingTime = 15
            End If

            _Campaign.UsePinKnownAgent = UsePinKnownAgentCB.Checked

            ' Holidays are rebuilt from the selected elements only, keyed by holiday ID, and each
            ' is tied to this campaign. Selecting the same holiday ID twice makes Add throw and
            ' aborts the save.
            _Campaign.Holidays = New Dictionary(Of Int32, GeneralDefinitions.Struct_SkillHoliday)
            For Each _item In Me.DragDrop_HolidayList.SelectedElements.Items
                Dim _holiday As GeneralDefinitions.Struct_HolidayCalendar = CType(_item, GeneralDefinitions.Struct_HolidayCalendar)
                Dim _skillholiday As New GeneralDefinitions.Struct_SkillHoliday
                _skillholiday.SkillID = _Campaign.ID
                _skillholiday.HolidayID = _holiday.ID
                _Campaign.Holidays.Add(_holiday.ID, _skillholiday)
            Next

            ' This line runs only after every step above has succeeded.
            AdminAPI.Request_Admin_Save_Campaign(_Campaign)

            '- free resources
            _Campaign = Nothing
        Catch ex As Exception
            ' Failures are traced and passed on, so the campaign is not sent and the form stays open.
            AdminTrace.Error(ex)
            ' Throw without an argument keeps the original stack trace.
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' For ODBC sources the data-source controls are locked and the ODBC source list is requested
    ''' when the handle is created.
    ''' </summary>
    Private Sub CampaignConfigurationForm_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        ' Unlike SaveConfig, this handler only traces errors and does not rethrow them.
        Try
            If lastDataSourceType = GeneralEnums.ContactDatasourceType.ODBC Then
                DsnCB.Enabled = False
                TablesCB.Enabled = False
                SourceFields.Enabled = False
                CampaignFieldsGrid.Enabled = False
                ClearListBTN.Visible = False
                CheckConfigBTN.Visible = False

                ' The request is given the current campaign record. It is sent only in ODBC mode,
                ' after the data-source controls have been locked.
                AdminAPI.Request_All_ODBCDataSources(CampaignConfiguration)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub CampaignConfigurationForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' Errors here are traced and swallowed, so the form is still shown even if SetUI fails.
        Try
            '- reflect form to user
            Me.Text = Localizer.Localize("Campaign") & ": " & (CampaignConfiguration.Name)
            ' HasChanges is cleared after SetUI, so the values SetUI loads into the controls do
            ' not count as unsaved edits.
            SetUI()
            '- force changes off
            HasChanges = False
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ReadDataToForm()
        ' There are two layers of error handling. The inner Catch handles failures inside
        ' _ReadDataToForm, and the outer one handles a failure of InvokeIfRequired itself. Both
        ' trace the error and stop it there.
        Try
            Me.InvokeIfRequired(Sub()
                                    Try
                                        _ReadDataToForm()
                                    Catch ex As Exception
                                        AdminTrace.Error(ex)
                                    End Try
                                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
