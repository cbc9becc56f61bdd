' Localizes every caption on the campaign configuration form, handles the close sequence, and
' copies ODBC contact-source settings from the form into the campaign configuration. _SetUI sets
' captions from localization keys. On closing, unless Cancel was clicked, the form saves and may
' take its campaign out of configuration state. FormClosed, which follows, then drops the AdminAPI
' and campaign references, so nothing may use them after close. SaveContactData calls
' CreateDSNString first to rebuild the connection string, then takes the table name and the
' campaign-to-source field mappings from the grid.
#Region "Imports"

Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.Export.Xl
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.Design
Imports VellaTo
Imports myCCReport
Imports System.Data.Odbc
Imports System.Security.Claims

#End Region

Partial Public Class CampaignConfigurationForm
	Inherits DevExpress.XtraEditors.XtraForm

	''' <summary>
	''' The whole body sits in one Try block, so an exception from any assignment is logged and
	''' every caption after it keeps its designer text.
	''' </summary>
	Private Sub _SetUI()
		Try

			'**
			'** Control: Cache Settings
			'**
			CacheSettingsGroupControl.Text = wellevex.Localization.Localizer.Localize("Cache")
			CacheRefreshLabelControl.Text = wellevex.Localization.Localizer.Localize("CacheRefreshTime")
			MediastreamModeLBL.Text = wellevex.Localization.Localizer.Localize("MediaStreamMode")
			DTMFActionsE.Text = wellevex.Localization.Localizer.Localize("DTMFActions")
			FixedActionTargetLBL.Text = wellevex.Localization.Localizer.Localize("FixedActionTarget")

			'**
			'** Control: Agents
			'**
			AgentsTAB.Text = wellevex.Localization.Localizer.Localize("Agents")
			ReloadBTN.Text = wellevex.Localization.Localizer.Localize("ReloadSources")

			'**
			'** Control: Classification
			'**
			ClassificationTabPage.Text = wellevex.Localization.Localizer.Localize("Classification")
			UseCallClassificationCheckEdit.Text = wellevex.Localization.Localizer.Localize("UseClassification")
			AnyClassificationPermittedCheckEdit.Text = wellevex.Localization.Localizer.Localize("AnyClassificationPermitted")
			ClassificationMandatoryCheckEdit.Text = wellevex.Localization.Localizer.Localize("Mandatory")
			ClassificationForceTimeLabelControl.Text = wellevex.Localization.Localizer.Localize("ClassificationForceTime")
			AddClassificationSimpleButton.Text = wellevex.Localization.Localizer.Localize("Add")
			' The delete item gets the small gray icon of the classification editor control type,
			' looked up through BitmapManager.
			DeleteClassificationBarButtonItem.Glyph = BitmapManager.GetImage(VellaTo.ControlTypes.ClassificationEditor, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
			DeleteClassificationBarButtonItem.Caption = wellevex.Localization.Localizer.Localize("DeleteClassifier")

			'**
			'** Control: Escalation
			'**
			DistributionTAB.Text = wellevex.Localization.Localizer.Localize("DistributionScheme")
			StrategyTAB.Text = wellevex.Localization.Localizer.Localize("DistributionStrategy")

			'**
			'** Control: PostCallHandling
			'**
			PostCallE.Text = wellevex.Localization.Localizer.Localize("PostCallHandling")
			PostCallLBL.Text = wellevex.Localization.Localizer.Localize("PostCallTransfer")

			'**
			'** Control: Audio
			'**
			AudioE.Text = wellevex.Localization.Localizer.Localize("AudioMessage")
			BroadcastAudioLBL.Text = wellevex.Localization.Localizer.Localize("BroadcastAudioFile")
			ConnectWaitAudioLBL.Text = wellevex.Localization.Localizer.Localize("ConnectWaitAudioFile")

			MaxAllowedCallsLabel.Text = wellevex.Localization.Localizer.Localize("MaxAllowedCallsInCampaign")
			MaxCallRateLabel.Text = wellevex.Localization.Localizer.Localize("MaxCallRateInCampaign")

			'**
			'** UserControl: BannedNumbers
			'**
			BannedContactsTAB.Text = wellevex.Localization.Localizer.Localize("BannedNumbers")

			'**
			'** NumberDefinition
			'**
			NumberDefinitionGB.Text = wellevex.Localization.Localizer.Localize("DialerNumberDefinitions")
			PerformanceParametersGB.Text = wellevex.Localization.Localizer.Localize("DialerPerformanceParameters")
			CallHandlingTimesGB.Text = wellevex.Localization.Localizer.Localize("DialerCallHandlingTimes")
			AbandonedHandlingGB.Text = wellevex.Localization.Localizer.Localize("DialerExceptionHandling")
			DistributionSchemeGB.Text = wellevex.Localization.Localizer.Localize("EscalationScheme")
			EscalateByLanguageCheckBox.Text = wellevex.Localization.Localizer.Localize("ServerUseEscalateByLanguage")
			EscalateBySkillCheckBox.Text = wellevex.Localization.Localizer.Localize("ServerUseEscalateBySkill")
			EscalateLanguageFirstCheckBox.Text = wellevex.Localization.Localizer.Localize("ServerEscalationPriority")
			EscalateSeperatlyCheckBox.Text = wellevex.Localization.Localizer.Localize("ServerEscalateSeparatly")
			AllAgentsCB.Text = wellevex.Localization.Localizer.Localize("ShowAllAgents")

			'**
			'** CallRecording
			'**
			CallRecordingTab.Text = wellevex.Localization.Localizer.Localize("CallRecording")
			CallRecordingCB.Text = wellevex.Localization.Localizer.Localize("UseCallRecording")
			StoreRecordingInFileCB.Text = wellevex.Localization.Localizer.Localize("StoreRecordingInFile")
			ManualRecordingCB.Text = wellevex.Localization.Localizer.Localize("ManualRecordings")

			'**
			'** Number format + Dialonholidays
			'**
			RedialTimeAtNoAgentLabel.Text = wellevex.Localization.Localizer.Localize("RedialAtNoAgent")
			RedialOccurencesAtNoAgentLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtNoAgent")
			NumberPrefixLabel.Text = wellevex.Localization.Localizer.Localize("NumberPrefix")

			'**
			'** Holidays tab
			'**
			HolidaysTAB.Text = wellevex.Localization.Localizer.Localize("Holidays")
			DragDrop_HolidayList.AvailableElementsHeader.Text = wellevex.Localization.Localizer.Localize("AvailableHolidays")
			DragDrop_HolidayList.SelectedElementsHeader.Text = wellevex.Localization.Localizer.Localize("ActiveHolidays")
			' Radio items are addressed by index, so item 0 must stay the "don't dial" choice and
			' item 1 the "dial" choice; reordering the items in the designer would swap the
			' captions.
			DialOnHolidaysRG.Properties.Items(0).Description = wellevex.Localization.Localizer.Localize("DontDialOnHoliday")
			DialOnHolidaysRG.Properties.Items(1).Description = wellevex.Localization.Localizer.Localize("DialOnHoliday")

			'**
			'** Redial tab
			'**
			RedialTAB.Text = wellevex.Localization.Localizer.Localize("RedialConfig")
			ModeGB.Text = wellevex.Localization.Localizer.Localize("DialerMode")

			' KnownAgentGroupBox gets its caption again further down, and that later value is the
			' one shown.
			AfterworkE.Text = wellevex.Localization.Localizer.Localize("AgentWrapup")
			KnownAgentGroupBox.Text = wellevex.Localization.Localizer.Localize("KnownUser")

			LanguageLabel.Text = wellevex.Localization.Localizer.Localize("Language")
			MinLanguageQualificationLabel.Text = wellevex.Localization.Localizer.Localize("MinLanguageQualification")
			MinSkillQualificationLabel.Text = wellevex.Localization.Localizer.Localize("MinSkillQualification")
			' The captions for max lines and transfer time depend on the conversation type: a
			' predictive dialer gets lines/transfer wording, a preview dialer gets
			' calls/preview-time wording, and any other type keeps the designer text.
			If (CampaignConfiguration.ConversationType = VellaTo.ConversationType.PredictiveDialer _
				   Or CampaignConfiguration.ConversationType = VellaTo.ConversationType.PredictiveDialer) Then
				MaxLinesLabel.Text = wellevex.Localization.Localizer.Localize("MaxLinesUse")
				MaxTransferTimeLabel.Text = wellevex.Localization.Localizer.Localize("MaxTransferTime")
			ElseIf CampaignConfiguration.ConversationType = VellaTo.ConversationType.PreviewDialer Then
				MaxLinesLabel.Text = wellevex.Localization.Localizer.Localize("MaxCallsUse")
				MaxTransferTimeLabel.Text = wellevex.Localization.Localizer.Localize("PreviewTime")
			End If

			AbandonThresholdPercentLabel.Text = wellevex.Localization.Localizer.Localize("AbandonThreshPercentage")
			PreviewCampaignLBL.Text = wellevex.Localization.Localizer.Localize("SwitchToPreviewCampaign")

			NumberToPresentLabel.Text = wellevex.Localization.Localizer.Localize("NumberToPresent")
			MaxAlertingTimeLabel.Text = wellevex.Localization.Localizer.Localize("MaxAlertingTime")
			MaxConversationTimeLabel.Text = wellevex.Localization.Localizer.Localize("MaxContactHandlingTime")
			WarnConversationTimeLabel.Text = wellevex.Localization.Localizer.Localize("WarnContactHandlingTime")
			DropCallOnNoAgentCB.Text = wellevex.Localization.Localizer.Localize("DropCallAtNoAgent")

			RedialTimeConfig.Text = wellevex.Localization.Localizer.Localize("RedialConfiguration")
			RedialTimeOccurence.Text = wellevex.Localization.Localizer.Localize("RedialOccurrenceConfig")
			RedialTimeAtBusyLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtBusy")
			RedialTimeAtSecondaryCallLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtSecondary")
			RedialTimeAtAbandonLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtAbandon")
			RedialTimeAtUnreachableLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtUnreachable")

			RedialOccurencesAtAbandonLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtAbandon")
			RedialOccurencesAtBusyLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtBusy")
			RedialOccurencesAtSecondaryCallLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtSecondary")
			RedialOccurencesAtUnreachableLBL.Text = wellevex.Localization.Localizer.Localize("RedialAtUnreachable")

			ContactsTAB.Text = wellevex.Localization.Localizer.Localize("DataConfig")
			DataSourceLBL.Text = wellevex.Localization.Localizer.Localize("DataSource")
			TableLBL.Text = wellevex.Localization.Localizer.Localize("DataTable")
			ClearListBTN.Text = wellevex.Localization.Localizer.Localize("DataClear")
			CheckConfigBTN.Text = wellevex.Localization.Localizer.Localize("DataCheck")
			DialerSpecificTAB.Text = wellevex.Localization.Localizer.Localize("DialerSpecific")
			DialerModeLBL.Text = wellevex.Localization.Localizer.Localize("DialerMode")

			'**
			'** Midbuttons
			'**
			BTNCancel.Text = wellevex.Localization.Localizer.Localize(BTNCancel)
			BTNSave.Text = wellevex.Localization.Localizer.Localize("BTNSave")

			'**
			'** TabPages
			'**
			BaseConfigTAB.Text = wellevex.Localization.Localizer.Localize("BasicData")
			BusinessHoursTAB.Text = wellevex.Localization.Localizer.Localize("BusinessHours")
			ConstraintsTAB.Text = wellevex.Localization.Localizer.Localize("ConstraintConstraintBand")

			' As with the holiday radio group, these captions depend on item order: index 0 is
			' dynamic wrap-up and index 1 is manual wrap-up.
			AfterworkRadioGroup.Properties.Items(0).Description = wellevex.Localization.Localizer.Localize("SkillWrapupDynamic")
			AfterworkRadioGroup.Properties.Items(1).Description = wellevex.Localization.Localizer.Localize("SkillWrapupManual")
			WrapupTimeLabel.Text = wellevex.Localization.Localizer.Localize("SkillWrapupTime")
			' Replaces the "KnownUser" caption set earlier, so this key decides what the group box
			' shows.
			KnownAgentGroupBox.Text = wellevex.Localization.Localizer.Localize("SkillKnownAgent")
			UseKnownAgentCB.Text = wellevex.Localization.Localizer.Localize("SkillKnownAgent")
			SearchTimeLabel.Text = wellevex.Localization.Localizer.Localize("SkillSearchTimeLabel")
			DSNUserLBL.Text = wellevex.Localization.Localizer.Localize("DSNUser")
			DSNPwdLBL.Text = wellevex.Localization.Localizer.Localize("DSNPassword")

		Catch ex As Exception
			' Errors are only logged, so a failed localization never stops the form from opening.
			AdminTrace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Runs after FormClosing has finished saving. Clearing the references here means any later use
	''' of AdminAPI or the configuration on this form instance meets Nothing.
	''' </summary>
	Private Sub CampaignConfigurationForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
		Try
			AdminAPI = Nothing
			m_CampaignConfiguration = Nothing
		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try
	End Sub

	''' <summary>Set while this form holds its campaign in configuration state.</summary>
	Private CampaignMustBeReset As Boolean

	''' <summary>
	''' Unless Cancel was clicked, closing saves the configuration. Exceptions are logged and
	''' keep the form open, so edits are not lost when saving fails.
	''' </summary>
	Private Sub CampaignConfigurationForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		Try
			' CancelClicked is the only thing that decides between saving and closing without
			' saving.
			If Not CancelClicked Then
				Me.InvokeIfRequired(
					Sub()
						' SaveConfig runs before the state check, so the configuration is written
						' even when the campaign is not reset.
						SaveConfig()
						If CampaignMustBeReset Then
							' The campaign is taken out of configuration only when the campaign in
							' that state is this form's campaign, compared by name, so another
							' campaign being configured elsewhere is left alone.
							If AdminAPI.GetCampaignInState(VellaTo.CampaignState.InConfiguration) = m_CampaignConfiguration.Name Then
								AdminAPI.SetCampaignOutOfConfiguration(VellaTo.SystemID)
							End If
						End If
					End Sub)
			Else
				' Closing after Cancel is always allowed, even if an earlier handler set Cancel.
				e.Cancel = False
			End If

		Catch ex As Exception
			AdminTrace.Error(ex)
			e.Cancel = True
		End Try
	End Sub

	''' <summary>
	''' Builds the ODBC connection string only when lastDataSourceType is ODBC; for any other value
	''' DataSource is left as it was. Any failure while building leaves DataSource as an empty
	''' string.
	''' </summary>
	Private Sub CreateDSNString(Optional WithoutDSN As Boolean = False)

		' The rest of the method works through this local, CURRENTCAMPAIGN, which is taken from
		' CampaignConfiguration.
		Dim CURRENTCAMPAIGN As VellaTo.GeneralDefinitions.Struct_Campaign = CampaignConfiguration
		Try
			If lastDataSourceType = GeneralEnums.ContactDatasourceType.ODBC Then
				' The builder joins the user, password and DSN as key=value pairs separated by
				' semicolons and quotes values that need it. The user and password keys come from
				' ODBCKeyUser and ODBCKeyPassword.
				Dim OdbcCB As New OdbcConnectionStringBuilder
				OdbcCB.Add(ODBCKeyUser, DSNUserEB.Text)
				OdbcCB.Add(ODBCKeyPassword, DSNPwdEB.Text)
				' With WithoutDSN the literal "DSN" is written as the DSN name whatever is
				' selected. The same literal is used when no DSN is selected.
				If WithoutDSN Then
					OdbcCB.Dsn = "DSN"
				Else
					If DsnCB.SelectedItem IsNot Nothing Then
						OdbcCB.Dsn = CStr(DsnCB.SelectedItem)
					Else
						OdbcCB.Dsn = "DSN"
					End If
				End If
				CURRENTCAMPAIGN.DataSource = OdbcCB.ConnectionString
			End If
		Catch ex As Exception
			CURRENTCAMPAIGN.DataSource = ""
		End Try

		' The local is cleared once the string has been written. The method returns nothing, and
		' its result is the DataSource value assigned above.
		CURRENTCAMPAIGN = Nothing
	End Sub

	''' <summary>
	''' Does nothing unless lastDataSourceType is ODBC. The connection string is rebuilt first, so
	''' the saved data source matches the current DSN, user and password fields.
	''' </summary>
	Private Sub SaveContactData()
		If lastDataSourceType = GeneralEnums.ContactDatasourceType.ODBC Then
			Dim CURRENTCAMPAIGN As VellaTo.GeneralDefinitions.Struct_Campaign = CampaignConfiguration
			' Called without arguments, so WithoutDSN is False and the DSN selected in DsnCB goes
			' into the string.
			CreateDSNString()
			Try
				' If the selected table cannot be turned into a string, the table name falls back
				' to empty and the field mapping still runs.
				CURRENTCAMPAIGN.TableName = CStr(TablesCB.SelectedItem)
			Catch ex As Exception
				CURRENTCAMPAIGN.TableName = ""
			End Try
			Try
				Dim n As Integer
				' Walks the grid's rows from 0 to RowCount - 1; with no rows nothing is mapped. If
				' a row cannot be cast to DataRowView, the outer Catch logs it and skips the
				' remaining rows, while mappings already written stay.
				For n = 0 To CampaignFieldsGridView.RowCount - 1

					Dim row As DataRowView = CType(CampaignFieldsGridView.GetRow(n), DataRowView)
					If row("CampaignField") IsNot Nothing Then
						' Lower-casing makes the match case-insensitive: a grid value of
						' "FirstNameField" becomes "firstnamefield" and hits that Case.
						Dim system_field As String = row("CampaignField").ToString.ToLower
						Dim source_field As String
						Try
							' A missing or unreadable SourceField column maps the field to an
							' empty string instead of stopping the loop.
							source_field = row("SourceField").ToString
						Catch ex As Exception
							source_field = ""
						End Try
						' Only names matching one of the lower-case labels below are stored; any
						' other name is ignored. If two rows carry the same campaign field, the
						' later row overwrites the earlier one.
						Select Case system_field
							Case "primarykeyfield"
								CURRENTCAMPAIGN.PrimaryKeyField = source_field
							Case "firstnamefield"
								CURRENTCAMPAIGN.FirstNameField = source_field
							Case "surenamefield"
								CURRENTCAMPAIGN.SureNameField = source_field
							Case "titlefield"
								CURRENTCAMPAIGN.TitleField = source_field
							Case "birthdayfield"
								CURRENTCAMPAIGN.BirthdayField = source_field
							Case "birthcityfield"
								CURRENTCAMPAIGN.BirthCityField = source_field
							Case "companyfield"
								CURRENTCAMPAIGN.CompanyField = source_field
							Case "streetfield"
								CURRENTCAMPAIGN.StreetField = source_field
							Case "cityfield"
								CURRENTCAMPAIGN.CityField = source_field
							Case "zipfield"
								CURRENTCAMPAIGN.ZIPField = source_field
							Case "countryfield"
								CURRENTCAMPAIGN.CountryField = source_field
							Case "phonefield"
								CURRENTCAMPAIGN.PhoneField = source_field
							Case "phone2field"
								CURRENTCAMPAIGN.Phone2Field = source_field
							Case "mobilephonefield"
								CURRENTCAMPAIGN.MobilePhoneField = source_field
							Case "emailfield"
								CURRENTCAMPAIGN.EMailField = source_field
							Case "lastagentfield"
								CURRENTCAMPAIGN.LastAgentField = source_field
							Case "lastdialtimefield"
								CURRENTCAMPAIGN.LastDialTimeField = source_field
							Case "redialtimefield"
								CURRENTCAMPAIGN.RedialTimeField = source_field
							Case "laststatefield"
								CURRENTCAMPAIGN.LastStateField = source_field
							Case "numberofcontactsfield"
								CURRENTCAMPAIGN.NumberOfContactsField = source_field
							Case "contactsuccessfulfield"
								CURRENTCAMPAIGN.ContactSuccessfulField = source_field
							Case "infoblockfield"
								CURRENTCAMPAIGN.InfoBlockField = source_field
							Case "commentfield"
								CURRENTCAMPAIGN.CommentField = source_field
							Case "campaignnamefield"
								CURRENTCAMPAIGN.CampaignNameField = source_field
							Case "alternativenumbertopresentfield"
								CURRENTCAMPAIGN.AlternativeNumberToPresentField = source_field
						End Select
					End If
				Next
			Catch ex As Exception
				' Logged only, so a bad row never stops the form from saving or closing.
				AdminTrace.Error(ex)
			End Try
			' CURRENTCAMPAIGN is cleared only on the ODBC path, the only path that assigns it.
			CURRENTCAMPAIGN = Nothing
		End If
	End Sub

End Class
