' Fills the campaign configuration form's controls from the CampaignConfiguration object and then
' brings the dependent lists and enabled states up to date. _ReadDataToForm does nothing but
' disable the form until its opening condition holds. Once it does, it copies each setting into
' its editor, converting stored second counts to TimeSpan values and putting fallbacks in place
' for missing or out-of-range values. It then clears HasChanges and calls the refresh and UI-state
' helpers in a fixed order. UpdateVisibleElements wraps _UpdateVisibleElements in InvokeIfRequired
' and logs any exception through AdminTrace.
Imports VellaTo
Imports DevExpress.XtraGrid.Columns
Imports myCCControls
Imports RentaRen
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraBars.Docking2010.Views.Tabbed
Imports DevExpress.XtraBars.Docking2010.Views.WindowsUI
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports CCAdministrationShared.SharedFunctions

Partial Public Class CampaignConfigurationForm
    Inherits XtraForm


    ''' <summary>
    ''' Never throws: any exception is logged through AdminTrace and the form is left in whatever
    ''' partly filled state it had reached.
    ''' </summary>
    Private Sub _ReadDataToForm()
        Try
            ' Under Option Strict Off, lastDataSourceType is converted to Boolean here, so the
            ' form is filled when ODBC sources have arrived or that value is nonzero; otherwise no
            ' control is touched.
            If ODBCSourcesReceived OrElse lastDataSourceType Then
                Me.Enabled = True

                ' Only rows whose Code is non-null and present as a key in DTMFActions are
                ' updated; any other row keeps the Action it already had rather than being
                ' cleared.
                For Each DTMFRow As DataRow In DTMFActionsTable.Rows
                    If Not IsDBNull(DTMFRow("Code")) Then
                        If CampaignConfiguration.DTMFActions.ContainsKey(DTMFRow("Code")) Then
                            DTMFRow("Action") = CampaignConfiguration.DTMFActions(DTMFRow("Code"))
                        End If
                    End If
                Next
                FixedActionTargetEB.EditValue = CampaignConfiguration.FixedActionTarget

                MediastreamModeCB.SelectedItem = CampaignConfiguration.MediastreamMode

                'Broadcast and Connect Wait Audio Files
                If CampaignConfiguration.BroadcastAudio IsNot Nothing Then
                    ' When no audio object is set, the editor is not cleared and keeps its
                    ' previous text.
                    BroadcastAudioEB.EditValue = CampaignConfiguration.BroadcastAudio.Name
                End If

                If CampaignConfiguration.ConnectWaitAudio IsNot Nothing Then
                    ConnectWaitAudioEB.EditValue = CampaignConfiguration.ConnectWaitAudio.Name
                End If

                ' A missing schedule gets a new one for the local time zone, which is assigned
                ' only to the calendar; CampaignConfiguration.Business_Hours itself stays Nothing.
                If CampaignConfiguration.Business_Hours IsNot Nothing Then
                    OpenHourCalendar.Schedule = CampaignConfiguration.Business_Hours
                Else
                    OpenHourCalendar.Schedule = New RentaRen.RentaRen(Of String)(TimeZoneInfo.Local.Id)
                End If
                OpenHourCalendar.Culture = GeneralFunctions.CurrentCulture

                If CampaignConfiguration.Constraint_Hours IsNot Nothing Then
                    ConstraintCalendar.Schedule = CampaignConfiguration.Constraint_Hours
                Else
                    ' The same fallback as for business hours, typed to skill constraints;
                    ' Constraint_Hours on the configuration is not assigned.
                    ConstraintCalendar.Schedule = New RentaRen.RentaRen(Of GeneralDefinitions.Struct_SkillConstraints)(TimeZoneInfo.Local.Id)
                End If
                ConstraintCalendar.Culture = GeneralFunctions.CurrentCulture
                ' The item list is cleared first so that calling this again does not add
                ' duplicates; only the three inbound conversation types are offered.
                DialerModeCB.Properties.Items.Clear()
                DialerModeCB.Properties.Items.Add(ConversationType.InboundCall)
                DialerModeCB.Properties.Items.Add(ConversationType.InboundFax)
                DialerModeCB.Properties.Items.Add(ConversationType.InboundEMail)
                DialerModeCB.SelectedItem = CampaignConfiguration.ConversationType
                ContactDatasourceTypeComboBoxEdit.Properties.Items.Clear()
                ContactDatasourceTypeComboBoxEdit.Properties.Items.Add(GeneralEnums.ContactDatasourceType.ODBC)
                ContactDatasourceTypeComboBoxEdit.Properties.Items.Add(GeneralEnums.ContactDatasourceType.Nipo)
                ContactDatasourceTypeComboBoxEdit.SelectedItem = lastDataSourceType
                ' The data source type and its label can only be changed while the campaign is not
                ' open.
                ContactDatasourceTypeComboBoxEdit.Enabled = Not CampaignConfiguration.isOpen
                DataSourceLBL.Enabled = Not CampaignConfiguration.isOpen
                ExternalNameTextEdit.Text = CampaignConfiguration.ExternalCampaignName
                CacheSizeAbsoluteCheckEdit.Checked = CampaignConfiguration.CacheSizeIsAbsoluteValue
                CacheSize.EditValue = CampaignConfiguration.CacheSize
                CacheRefreshTimeSpanEdit.EditValue = CampaignConfiguration.CacheRefreshTimeSpan
                CloseOnPBXErrorCheckEdit.Checked = CampaignConfiguration.CloseOnPBXError

                ' Errors in this block are logged here, so HasChanges is still cleared and the
                ' refresh calls after it still run even if a field failed to load.
                Try
                    With CampaignConfiguration

                        Me.UseCallClassificationCheckEdit.Checked = .Call_UseClassification
                        Me.ClassificationForceTimeSpanEdit.EditTimeSpan = .ClassificationForceTime

                        ' The list box is rebuilt from the dictionary values, so earlier entries
                        ' do not stay behind.
                        Me.ClassificationListBoxControl.Items.Clear()
                        Dim tmpClassification As GeneralDefinitions.Struct_Classifier
                        If .CallClassifications IsNot Nothing Then
                            For Each tmpClassification In .CallClassifications.Values
                                Me.ClassificationListBoxControl.Items.Add(tmpClassification)
                            Next
                        Else
                            ' Unlike the calendars, a missing classification dictionary is
                            ' replaced on the configuration itself, so it is non-null from here
                            ' on.
                            .CallClassifications = New Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier)
                        End If
                        Me.ClassificationMandatoryCheckEdit.Checked = .ClassificationMandatory
                        Me.AnyClassificationPermittedCheckEdit.Checked = .AnyClassificationPermitted

                        PostCallEB.Text = .PostCallTransfer


                        MaxCallRateValue.Text = .MaxCallGenerationRate.ToString
                        MaxAllowedCallsValue.Text = .MaxAllowedCallsPercentage.ToString
                        BannedContacts.Filters = .BannedNumbers
                        EscalateByLanguageCheckBox.Checked = .EscalationConfiguration.UseEscalationByLanguage
                        EscalateBySkillCheckBox.Checked = .EscalationConfiguration.UseEscalationBySkill
                        EscalateSeperatlyCheckBox.Checked = .EscalationConfiguration.EscalateSeparatly
                        EscalateLanguageFirstCheckBox.Checked = .EscalationConfiguration.EscalateLanguageFirst
                        ManualRecordingCB.Checked = .AllowManualRecordings
                        CallRecordingCB.Checked = .AutomaticRecording
                        StoreRecordingInFileCB.Checked = .StoreRecordingInFile
                        ' Stored times are whole seconds and become TimeSpans, e.g. 90 becomes
                        ' 00:01:30; a negative value is shown as zero, while the configuration
                        ' keeps the negative number.
                        If .WrapupTime >= 0 Then
                            WrapupTimeValue.EditTimeSpan = New TimeSpan(0, 0, .WrapupTime)
                        Else
                            WrapupTimeValue.EditTimeSpan = TimeSpan.Zero
                        End If

                        ' Same conversion as the wrap-up time: seconds to TimeSpan, and negative
                        ' values shown as zero.
                        If .KnownAgentSearchTimespan >= 0 Then
                            AgentSearchTimeSpan.EditTimeSpan = New TimeSpan(0, 0, .KnownAgentSearchTimespan)
                        Else
                            AgentSearchTimeSpan.EditTimeSpan = TimeSpan.Zero
                        End If

                        RedialOccurencesAtNoAgentEB.Text = .RedialOccurencesAtNoAgent.ToString

                        NumberPrefixValue.Text = .NumberPrefix

                        ' Radio index 1 means wrap-up is used and index 0 means it is not, so the
                        ' order of the group's items matters.
                        If .UseWrapup Then
                            AfterworkRadioGroup.SelectedIndex = 1
                        Else
                            AfterworkRadioGroup.SelectedIndex = 0
                        End If

                        UseKnownAgentCB.Checked = .UseKnownAgent

                        NumberToPresentValue.Text = .NumberToPresent

                        ' A stored value of 0 is rewritten on the configuration to 600 seconds
                        ' (00:10:00) before display, so zero can never survive a load; a negative
                        ' value still falls through to the zero display.
                        If .RedialTimeAtNoAgent = 0 Then .RedialTimeAtNoAgent = 600
                        If .RedialTimeAtNoAgent >= 0 Then
                            RedialTimeAtNoAgentValue.EditTimeSpan = New TimeSpan(0, 0, .RedialTimeAtNoAgent)
                        Else
                            RedialTimeAtNoAgentValue.EditTimeSpan = TimeSpan.Zero
                        End If

                        ' The redial intervals below all follow the same rule: seconds become a
                        ' TimeSpan, and negatives are shown as zero without changing the
                        ' configuration.
                        If .RedialTimeAtBusy >= 0 Then
                            RedialtimeAtBusyValue.EditTimeSpan = New TimeSpan(0, 0, .RedialTimeAtBusy)
                        Else
                            RedialtimeAtBusyValue.EditTimeSpan = TimeSpan.Zero
                        End If

                        If .RedialTimeAtSecondaryCall >= 0 Then
                            RedialTimeAtSecondaryCallValue.EditTimeSpan = New TimeSpan(0, 0, .RedialTimeAtSecondaryCall)
                        Else
                            RedialTimeAtSecondaryCallValue.EditTimeSpan = TimeSpan.Zero
                        End If

                        If .RedialTimeAtUnreachable >= 0 Then
                            RedialTimeAtUnreachableValue.EditTimeSpan = New TimeSpan(0, 0, .RedialTimeAtUnreachable)
                        Else
                            RedialTimeAtUnreachableValue.EditTimeSpan = TimeSpan.Zero
                        End If

                        If .RedialTimeAtAbandon >= 0 Then
                            RedialTimeAtAbandonValue.EditTimeSpan = New TimeSpan(0, 0, .RedialTimeAtAbandon)
                        Else
                            RedialTimeAtAbandonValue.EditTimeSpan = TimeSpan.Zero
                        End If
                        ' Alerting time has a 5-second floor on display, e.g. a stored 3 is shown
                        ' as 00:00:05; the configuration value is left as it is.
                        If .MaxAlertingTime >= 5 Then
                            MaxAlertingTimeValue.EditTimeSpan = New TimeSpan(0, 0, .MaxAlertingTime)
                        Else
                            MaxAlertingTimeValue.EditTimeSpan = New TimeSpan(0, 0, 5)
                        End If

                        If .WarnConversationTime >= 0 Then
                            WarnConversationTimeValue.EditTimeSpan = New TimeSpan(0, 0, .WarnConversationTime)
                        Else
                            WarnConversationTimeValue.EditTimeSpan = TimeSpan.Zero
                        End If

                        If .MaxConversationTime >= 0 Then
                            MaxConversationTimeValue.EditTimeSpan = New TimeSpan(0, 0, .MaxConversationTime)
                        Else
                            MaxConversationTimeValue.EditTimeSpan = TimeSpan.Zero
                        End If

                        ' Values below 5 are handled by conversation type: with a stored 2, an
                        ' InboundCall campaign shows 00:00:00 and any other type shows 00:00:05.
                        If .MaxTransferTimeToAgent >= 5 Then
                            MaxTransferTimeValue.EditTimeSpan = New TimeSpan(0, 0, .MaxTransferTimeToAgent)
                        Else
                            If (CampaignConfiguration.ConversationType = ConversationType.InboundCall) Then
                                MaxTransferTimeValue.EditTimeSpan = New TimeSpan(0, 0, 0)
                            Else
                                MaxTransferTimeValue.EditTimeSpan = New TimeSpan(0, 0, 5)
                            End If
                        End If
                        ' The strategy control receives every distribution strategy and weight in
                        ' one pass, so it holds the whole configuration and not just the type
                        ' currently selected.
                        DistributionStrategy.InboundStrategy = .InboundCallStrategy
                        DistributionStrategy.OutboundStrategy = .OutboundCallStrategy
                        DistributionStrategy.FaxStrategy = .FaxStrategy
                        DistributionStrategy.EMailStrategy = .EMailStrategy
                        DistributionStrategy.WebChatStrategy = .WebChatStrategy
                        DistributionStrategy.StrategyComposition = .StrategyComposition
                        DistributionStrategy.AgentActivity = .TotalActivityTimeWeight
                        DistributionStrategy.AgentWrapup = .TotalWrapupTimeWeight
                        DistributionStrategy.AgentActiviyComposition = .AgentActivityStrategyComposition
                        ' Index 1 means dialing on holidays and index 0 means not, matching the
                        ' item order of the radio group.
                        If .DialOnHoliday Then
                            DialOnHolidaysRG.SelectedIndex = 1
                        Else
                            DialOnHolidaysRG.SelectedIndex = 0
                        End If
                        AbandonThresholdPercentValue.Text = .AbandonThresholdPercent.ToString
                        RedialOccurencesAtBusyEB.Text = .RedialOccurencesAtBusy.ToString
                        RedialOccurencesAtSecondaryCallEB.Text = .RedialOccurencesAtSecondaryCall.ToString
                        RedialOccurencesAtUnreachableEB.Text = .RedialOccurencesAtUnreachable.ToString
                        RedialOccurencesAtAbandonEB.Text = .RedialOccurencesAtAbandon.ToString


                        ' Zero or negative line limits are shown as 50; only the text box gets
                        ' this value, not the configuration.
                        If .MaxLinesAllowed <= 0 Then
                            MaxLinesValue.Text = "50"
                        Else
                            MaxLinesValue.Text = .MaxLinesAllowed.ToString
                        End If

                        UsePinKnownAgentCB.Checked = .UsePinKnownAgent
                        DropCallOnNoAgentCB.Checked = .DropCallOnNoAgent

                        ' Walks the rows the grid view reports and writes the configured source
                        ' column name into SourceField for each known campaign field; the
                        ' assignment goes through the DataRowView into the underlying row.
                        For i As Integer = 0 To CampaignFieldsGridView.RowCount - 1
                            Dim tmpDataRow As DataRowView = CampaignFieldsGridView.GetRow(i)
                            ' Null or missing CampaignField cells are skipped, so those rows keep
                            ' their current SourceField.
                            If Not IsDBNull(tmpDataRow("CampaignField")) Then
                                If tmpDataRow("CampaignField") IsNot Nothing Then
                                    ' Matching ignores case because of ToLower, so "PhoneField"
                                    ' and "phonefield" hit the same case; names not listed below
                                    ' leave the row unchanged.
                                    Select Case tmpDataRow("CampaignField").ToString.ToLower
                                        Case "primarykeyfield"
                                            tmpDataRow("SourceField") = .PrimaryKeyField
                                        Case "firstnamefield"
                                            tmpDataRow("SourceField") = .FirstNameField
                                        ' The key is matched exactly as spelled here and must
                                        ' equal the CampaignField text in lower case.
                                        Case "surenamefield"
                                            tmpDataRow("SourceField") = .SureNameField
                                        Case "titlefield"
                                            tmpDataRow("SourceField") = .TitleField
                                        Case "birthdayfield"
                                            tmpDataRow("SourceField") = .BirthdayField
                                        Case "birthcityfield"
                                            tmpDataRow("SourceField") = .BirthCityField
                                        Case "companyfield"
                                            tmpDataRow("SourceField") = .CompanyField
                                        Case "streetfield"
                                            tmpDataRow("SourceField") = .StreetField
                                        Case "cityfield"
                                            tmpDataRow("SourceField") = .CityField
                                        Case "zipfield"
                                            tmpDataRow("SourceField") = .ZIPField
                                        Case "countryfield"
                                            tmpDataRow("SourceField") = .CountryField
                                        Case "phonefield"
                                            tmpDataRow("SourceField") = .PhoneField
                                        Case "phone2field"
                                            tmpDataRow("SourceField") = .Phone2Field
                                        Case "mobilephonefield"
                                            tmpDataRow("SourceField") = .MobilePhoneField
                                        Case "emailfield"
                                            tmpDataRow("SourceField") = .EMailField
                                        Case "lastagentfield"
                                            tmpDataRow("SourceField") = .LastAgentField
                                        Case "lastdialtimefield"
                                            tmpDataRow("SourceField") = .LastDialTimeField
                                        Case "redialtimefield"
                                            tmpDataRow("SourceField") = .RedialTimeField
                                        Case "laststatefield"
                                            tmpDataRow("SourceField") = .LastStateField
                                        Case "numberofcontactsfield"
                                            tmpDataRow("SourceField") = .NumberOfContactsField
                                        Case "contactsuccessfulfield"
                                            tmpDataRow("SourceField") = .ContactSuccessfulField
                                        Case "infoblockfield"
                                            tmpDataRow("SourceField") = .InfoBlockField
                                        Case "commentfield"
                                            tmpDataRow("SourceField") = .CommentField
                                        Case "campaignnamefield"
                                            tmpDataRow("SourceField") = .CampaignNameField
                                        Case "alternativenumbertopresentfield"
                                            tmpDataRow("SourceField") = .AlternativeNumberToPresentField

                                    End Select
                                End If
                            End If
                        Next
                    End With

                    ' Runs after all fields are loaded and inside the inner Try, so a failure in
                    ' it is logged without stopping the steps that follow.
                    KnownAgentUpdate()
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
                ' Cleared once all loaded values are in place, so the freshly loaded form starts
                ' out unmodified.
                HasChanges = False

                ' These refreshes are outside the inner Try; if one throws, the outer handler logs
                ' it and the calls after it, down to setCacheFactorLabelText, are skipped.
                RefreshSkillList()
                RefreshSkillQualificationList()
                RefreshLanguageQualificationList()
                UpdateOnAllAgents()
                UpdateOnHolidays()
                RefreshLanguageList()
                ApplyProfile()

                ' The enabled and visible states are updated only after the lists and profile are
                ' refreshed, in this order.
                UpdateVisibleElements()
                UpdateEscalationSchemeLabelsAndBoxesEnabled()
                UpdateClassificationElementsEnabled()

                SetUI()

                setCacheFactorLabelText()
            Else
                ' With the condition unmet the whole form is disabled and its current contents
                ' stay as they were.
                Me.Enabled = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes _UpdateVisibleElements to InvokeIfRequired inside a lambda; errors raised in the
    ''' lambda are logged there, and errors from the invoke call itself are logged by the outer
    ''' handler, so this method never throws.
    ''' </summary>
    Private Sub UpdateVisibleElements()
        Try
            Me.InvokeIfRequired(Sub()
                                    Try
                                        _UpdateVisibleElements()
                                    Catch ex As Exception
                                        AdminTrace.Error(ex)
                                    End Try
                                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
