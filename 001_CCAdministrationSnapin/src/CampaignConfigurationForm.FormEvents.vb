' Event handlers and helpers for the campaign configuration form keep its controls in step with
' the CampaignConfiguration object and with data from AdminAPI. Most handlers write a control's
' value into CampaignConfiguration or set HasChanges, then recompute which related controls are
' visible or enabled. The database check and the data-source reload send requests through
' AdminAPI, and the check result comes back later on an AdminAPI event that is marshalled to the
' UI thread. Nearly every handler catches its own exceptions and logs them with AdminTrace, so a
' failing handler never reaches the form.
Imports MCCAdminAPI = AdminAPI.AdminAPI
Imports ClientAPI
Imports VellaTo.GeneralDefinitions
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports System.IO
Imports System.ComponentModel
Imports CCAdministrationShared.SharedFunctions
Imports CCAdministrationShared.My.Resources
Imports VellaTo.Language
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex.Client.GeneralDefinitions
Imports DevExpress.XtraCharts
Imports wellevex.CoreLib.My
Imports Localizer = wellevex.Localization.Localizer
Partial Public Class CampaignConfigurationForm
    Inherits XtraForm

#Region "Form Events"

    Private Sub UsePinKnownAgentCB_CheckedChanged_1(sender As Object, e As EventArgs) Handles UsePinKnownAgentCB.CheckedChanged
        Try
            ' The search time span is shown only while the PIN option is unchecked, and its label
            ' follows the box's visibility.
            AgentSearchTimeSpan.Visible = UsePinKnownAgentCB.Checked = False
            SearchTimeLabel.Visible = AgentSearchTimeSpan.Visible
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub CheckConfigBTN_Click(sender As Object, e As EventArgs) Handles CheckConfigBTN.Click
        Try
            ' SaveContactData runs before the request is sent with CampaignConfiguration. The
            ' outcome does not come back here: it arrives through Server_OnDBCheckReceived when
            ' AdminAPI raises ODBCDataSourceCheckResultReceived.
            SaveContactData()
            AdminAPI.Request_ODBCDataSourceCheckConnect(CampaignConfiguration)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Server_OnDBCheckReceived(ByVal sender As Object, ByVal e As wellevex.ODBCDataSourceCheckResultEventArgs) Handles AdminAPI.ODBCDataSourceCheckResultReceived
        Try
            ' The AdminAPI event can be raised off the UI thread, so the work is marshalled onto
            ' the form. The data source name is taken from the current CampaignConfiguration, not
            ' from the event arguments.
            InvokeIfRequired(Me, Sub() _OnDBCheckReceived(CampaignConfiguration.DataSource, e.Success, e.ErrorMessage, e.Customer))
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _OnDBCheckReceived(ODBCDataSource As String, Success As TriState, ErrorMessage As String, TestData As VellaTo.GeneralDefinitions.Struct_Contact)
        Try
            InvokeIfRequired(Me, Sub()
                                     ' Only TriState.False counts as a failure. Both True and
                                     ' UseDefault take the success branch, which reloads the form
                                     ' from the configuration and then reapplies the profile.
                                     If Success = TriState.False Then
                                         MsgBox(Localizer.Localize("ErrorMessage:") & " " & ErrorMessage)
                                     Else
                                         MsgBox(Localizer.Localize("DatabaseCheckSuccess"))
                                         ReadDataToForm()
                                         ApplyProfile()
                                     End If
                                 End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits the global holiday list from AdminAPI into holidays assigned to this campaign and
    ''' those still available, matching on ID against the keys of CampaignConfiguration.Holidays.
    ''' For example, global IDs 1, 2 and 3 with campaign key 2 give Selected = [2] and Available =
    ''' [1, 3]. If the campaign has no holiday dictionary, every holiday goes to Available. If
    ''' AdminAPI.Holidays is Nothing, both lists stay empty.
    ''' </summary>
    Private Sub UpdateOnHolidays()
        Try
            ' Layout is suspended while both lists are rebuilt, and the Finally block resumes it
            ' even when an exception is logged.
            DragDrop_HolidayList.SuspendLayout()
            DragDrop_HolidayList.AvailableElements.Items.Clear()
            DragDrop_HolidayList.SelectedElements.Items.Clear()
            If AdminAPI.Holidays IsNot Nothing Then
                Dim LHolsA As New List(Of Struct_HolidayCalendar)
                Dim LHolsB As New List(Of Struct_HolidayCalendar)
                For Each Holidays As Struct_HolidayCalendar In AdminAPI.Holidays
                    If CampaignConfiguration.Holidays Is Nothing Then

                        LHolsB.Add(Holidays)

                    Else
                        If CampaignConfiguration.Holidays.ContainsKey(Holidays.ID) Then
                            Dim currentHoliday As Struct_SkillHoliday = CampaignConfiguration.Holidays.Item(Holidays.ID)

                            LHolsA.Add(Holidays)

                        Else
                            LHolsB.Add(Holidays)

                        End If
                    End If
                Next
                ' Each list is filled with a single AddRange after the loop, rather than one Add
                ' per item.
                DragDrop_HolidayList.SelectedElements.Items.AddRange(LHolsA.ToArray)
                DragDrop_HolidayList.AvailableElements.Items.AddRange(LHolsB.ToArray)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            DragDrop_HolidayList.ResumeLayout()
        End Try
    End Sub

#End Region

    Private Sub ModeCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DialerModeCB.SelectedIndexChanged
        Try
            ' DialerModeCB_SelectedIndexChanged also handles this event. This handler applies the
            ' profile, and that one toggles the known-agent group and sets HasChanges.
            CampaignConfiguration.ConversationType = CInt(DialerModeCB.SelectedItem)

            UpdateVisibleElements()
            ApplyProfile()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub MaxAlertingTimeValue_Validating(sender As Object, e As CancelEventArgs) Handles MaxAlertingTimeValue.Validating
        Try
            ' TotalSeconds is converted to an Integer before the check. Any value under five
            ' seconds, for example 3, is raised to 5 seconds, and a failure while reading the
            ' value also resets it to 5 seconds.
            Dim secs As Integer = MaxAlertingTimeValue.EditTimeSpan.TotalSeconds
            If secs < 5 Then MaxAlertingTimeValue.EditTimeSpan = New TimeSpan(0, 0, 5)
        Catch
            MaxAlertingTimeValue.EditTimeSpan = New TimeSpan(0, 0, 5)
        End Try
    End Sub

    Private Sub RedialOccurencesAtBusyEB_TextChanged(sender As Object, e As EventArgs) Handles RedialOccurencesAtBusyEB.TextChanged
        Try
            'Also loading the Redial settings to the Advanced settings.
            RedialOccurencesAtAbandonEB.Text = RedialOccurencesAtBusyEB.Text
            RedialOccurencesAtNoAgentEB.Text = RedialOccurencesAtBusyEB.Text
            RedialOccurencesAtSecondaryCallEB.Text = RedialOccurencesAtBusyEB.Text
            RedialOccurencesAtUnreachableEB.Text = RedialOccurencesAtBusyEB.Text
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the agent list box from AdminAPI.Agents. With AllAgentsCB checked, every agent is
    ''' listed. Otherwise only agents that are logged in and pass HasSkillQualification for this
    ''' campaign's ID with PredictiveCall are listed. If AdminAPI.Agents is Nothing, the list stays
    ''' empty.
    ''' </summary>
    Private Sub UpdateOnAllAgents()
        Try
            AgentsListBox.Items.Clear()
            If AdminAPI.Agents IsNot Nothing Then
                If AllAgentsCB.Checked Then
                    AgentsListBox.Items.AddRange(AdminAPI.Agents.Values.ToArray())
                Else
                    AgentsListBox.Items.AddRange((From AG As DisplayAgent In AdminAPI.Agents.Values Where AG.Login = True AndAlso AG.HasSkillQualification(CampaignConfiguration.ID, SkillQualificationType.PredictiveCall, Integer.MaxValue) Select AG).ToArray)
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub AllAgentsCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllAgentsCB.CheckedChanged
        Try
            UpdateOnAllAgents()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The escalation options form a chain. Separate escalation is available only when both skill
    ''' and language escalation are checked, and language-first also needs separate escalation. For
    ''' example, with skill checked and language unchecked, both of those boxes are disabled.
    ''' Disabling a box leaves its checked state unchanged.
    ''' </summary>
    Private Sub UpdateEscalationSchemeLabelsAndBoxesEnabled() Handles EscalateSeperatlyCheckBox.CheckedChanged, EscalateBySkillCheckBox.CheckedChanged, EscalateLanguageFirstCheckBox.CheckedChanged, EscalateByLanguageCheckBox.CheckedChanged
        MinSkillQualificationLabel.Enabled = EscalateBySkillCheckBox.Checked
        MinSkillQualificationComboBox.Enabled = EscalateBySkillCheckBox.Checked

        MinLanguageQualificationLabel.Enabled = EscalateByLanguageCheckBox.Checked
        MinLanguageQualificationComboBox.Enabled = EscalateByLanguageCheckBox.Checked

        EscalateSeperatlyCheckBox.Enabled = EscalateBySkillCheckBox.Checked AndAlso EscalateByLanguageCheckBox.Checked

        EscalateLanguageFirstCheckBox.Enabled = EscalateBySkillCheckBox.Checked AndAlso EscalateByLanguageCheckBox.Checked AndAlso EscalateSeperatlyCheckBox.Checked
    End Sub

    Private Sub AfterworkRadioGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles AfterworkRadioGroup.SelectedIndexChanged
        Try
            ' The change is flagged before AfterworkUpdate recomputes the dependent controls.
            HasChanges = True
            AfterworkUpdate()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub WrapupTimeValue_TextChanged(sender As Object, e As EventArgs) Handles WrapupTimeValue.TextChanged
        Try
            Dim I As Integer
            ' Text that does not parse as an integer is ignored, and a parsed value counts as a
            ' change only when it differs from the stored WrapupTime.
            If Integer.TryParse(WrapupTimeValue.Text, I) Then
                If I <> CampaignConfiguration.WrapupTime Then HasChanges = True
            End If
        Catch
            ' Setting Text here raises TextChanged again, which then parses "0".
            WrapupTimeValue.Text = "0"
            HasChanges = True
        End Try
    End Sub

    Private Sub DialerModeCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DialerModeCB.SelectedIndexChanged
        Try
            CampaignConfiguration.ConversationType = CInt(DialerModeCB.SelectedItem)
            ' The known-agent group is shown only for the InternalCall conversation type.
            KnownAgentGroupBox.Visible = CampaignConfiguration.ConversationType = ConversationType.InternalCall
            UpdateVisibleElements()
            HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#Region "Contact and CampaignData"

    Private Sub SourceFields_MouseMove(sender As Object, e As MouseEventArgs) Handles SourceFields.MouseMove
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' Point.Empty means no mouse-down position is recorded, so no drag can start.
                If Not MousePositionAtMouseDown = Point.Empty Then
                    ' A drag starts only after the pointer moves beyond the system drag rectangle
                    ' on either axis. For example, with a 4 by 4 DragSize, a press at (10,10) and
                    ' a move to (15,10) gives a distance of 5, which is more than 4, so the
                    ' selected item is dragged.
                    If (Math.Abs(e.X - MousePositionAtMouseDown.X) > Windows.Forms.SystemInformation.DragSize.Width OrElse
                    Math.Abs(e.Y - MousePositionAtMouseDown.Y) > Windows.Forms.SystemInformation.DragSize.Height) Then
                        'Then initiate Drag&Drop
                        SourceFields.DoDragDrop(SourceFields.SelectedItem, DragDropEffects.Move)
                    End If
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub DSNUserEB_EditValueChanged(sender As Object, e As EventArgs) Handles DSNUserEB.EditValueChanged
        ' Changing either DSN credential enables Reload, which rebuilds the DSN string before the
        ' data sources are requested again.
        ReloadBTN.Enabled = True
    End Sub

    Private Sub DSNPwdEB_EditValueChanged(sender As Object, e As EventArgs) Handles DSNPwdEB.EditValueChanged
        ReloadBTN.Enabled = True
    End Sub

    Private Sub ReloadBTN_Click(sender As Object, e As EventArgs) Handles ReloadBTN.Click
        ' The DSN string is built before the request, and the request carries the
        ' CampaignConfiguration.
        CreateDSNString(True)
        AdminAPI.Request_All_ODBCDataSources(CampaignConfiguration)
    End Sub

    Private Sub BroadcastAudioSELECT_Click(sender As Object, e As EventArgs) Handles BroadcastAudioSELECT.Click
        Try
            Dim NewAudio As AudioFile = LoadAudioFile()
            ' Nothing means the dialog was cancelled or loading failed, so the configuration keeps
            ' its previous audio.
            If NewAudio Is Nothing Then Return
            CampaignConfiguration.BroadcastAudio = NewAudio
            ' The edit box shows the audio's Name, which LoadAudioFile sets to the full file path.
            BroadcastAudioEB.EditValue = CampaignConfiguration.BroadcastAudio.Name
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ConnectWaitAudioSELECT_Click(sender As Object, e As EventArgs) Handles ConnectWaitAudioSELECT.Click
        Try
            Dim NewAudio As AudioFile = LoadAudioFile()
            If NewAudio Is Nothing Then Return
            CampaignConfiguration.ConnectWaitAudio = NewAudio
            ConnectWaitAudioEB.EditValue = CampaignConfiguration.ConnectWaitAudio.Name
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lets the user pick one .wav file and reads the whole file into memory. Name and
    ''' OriginalFileLocation both hold the chosen full path. The function returns Nothing when the
    ''' dialog is not confirmed or when any step throws, and the exception is logged.
    ''' </summary>
    Private Function LoadAudioFile() As AudioFile
        Try
            Dim OpenAudioDialog As New OpenFileDialog
            OpenAudioDialog.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
            OpenAudioDialog.Filter = Localizer.Localize("LicenseFile") & " | *.wav"
            OpenAudioDialog.FilterIndex = 1
            OpenAudioDialog.Multiselect = False
            If OpenAudioDialog.ShowDialog() = DialogResult.OK Then
                Dim NewAudio As New AudioFile
                With NewAudio
                    .Name = OpenAudioDialog.FileName
                    .OriginalFileLocation = OpenAudioDialog.FileName
                    Dim AudioStream As New FileStream(.Name, FileMode.Open)
                    ' The buffer is sized to the file length converted with CInt, so the length
                    ' must fit in an Integer. A file of 1000 bytes gives indices 0 to 999.
                    .AudioData = New Byte(CInt(AudioStream.Length) - 1) {}
                    AudioStream.Read(.AudioData, 0, CInt(AudioStream.Length))
                    AudioStream.Close()
                End With
                Return NewAudio
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return Nothing
    End Function

#End Region

#Region "ClassificationTab"

    Private Sub UpdateAddClassificationSimpleButtonEnabled()
        ' Adding a classifier needs classification to be enabled and a non-empty value.
        AddClassificationSimpleButton.Enabled = UseCallClassificationCheckEdit.Checked AndAlso Not String.IsNullOrEmpty(ClassificationValueTextEdit.Text)
    End Sub

    Private Sub ClassificationValueTextEdit_EditValueChanged(sender As Object, e As EventArgs) Handles ClassificationValueTextEdit.EditValueChanged
        Try
            UpdateAddClassificationSimpleButtonEnabled()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub AddClassificationSimpleButton_Click(sender As Object, e As EventArgs) Handles AddClassificationSimpleButton.Click
        Try
            ClassificationListBoxControl.Items.Add(New Struct_Classifier() With {.Name = ClassificationValueTextEdit.Text})
            ' Clearing the text raises EditValueChanged, which disables the add button again until
            ' something new is typed.
            ClassificationValueTextEdit.Text = String.Empty
            ClassificationValueTextEdit.Focus()
            UpdateAnyClassificationPermitted()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ShowDeleteClassifierDialog()
        ' The selected classifier is read before the prompt, but the Yes branch removes whatever
        ' item is selected when the answer comes.
        Dim SelectedClassifier As Struct_Classifier = DirectCast(ClassificationListBoxControl.SelectedItem, Struct_Classifier)
        InvokeIfRequired(Me,
                         Sub()
                             Dim Result As DialogResult = MessageBox.Show("Are you sure you want delete the classifier '" & SelectedClassifier.Name & "'?", Localizer.Localize("CampaignClassificationDeleteDialogTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                             If Result = Windows.Forms.DialogResult.Yes Then
                                 ClassificationListBoxControl.Items.Remove(ClassificationListBoxControl.SelectedItem)
                                 ' Removing an item can empty the list, which changes the
                                 ' any-classification option, so it is recomputed.
                                 UpdateAnyClassificationPermitted()
                             End If
                         End Sub)
    End Sub

    Private Sub DeleteClassification_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteClassificationBarButtonItem.ItemClick
        Try
            ShowDeleteClassifierDialog()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ClassificationListBoxControl_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles ClassificationListBoxControl.MouseDoubleClick
        Try
            ShowDeleteClassifierDialog()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ClassificationListBoxControl_MouseDown(sender As Object, e As MouseEventArgs) Handles ClassificationListBoxControl.MouseDown
        Try
            If (e.Button = MouseButtons.Right) Then
                ' A right click first selects the item under the pointer, so the delete command
                ' that follows acts on that item.
                ClassificationListBoxControl.SelectedIndex = ClassificationListBoxControl.IndexFromPoint(New Point(e.X, e.Y))
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ClassificationTabPage_VisibleChanged(sender As Object, e As EventArgs) Handles ClassificationTabPage.VisibleChanged
        Try
            ' The input is cleared and focused each time the tab's visibility changes, whether it
            ' is shown or hidden.
            ClassificationValueTextEdit.Text = ""
            ClassificationValueTextEdit.Focus()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "DTMF keypair section"

    Private Sub FixedActionTargetEB_EditValueChanged(sender As Object, e As EventArgs) Handles FixedActionTargetEB.EditValueChanged
        Try
            ' The DTMF grid is disabled whenever a fixed action target is set. A Nothing or empty
            ' value enables it again.
            If FixedActionTargetEB.EditValue IsNot Nothing Then
                If Not String.IsNullOrEmpty(FixedActionTargetEB.EditValue) Then
                    DTMFGrid.Enabled = False
                Else
                    DTMFGrid.Enabled = True
                End If
            Else
                DTMFGrid.Enabled = True
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub DTMFGrid_VisibleChanged(sender As Object, e As EventArgs) Handles DTMFGrid.VisibleChanged
        ' Reapplies the fixed-target rule when the grid becomes visible, passing the form and
        ' Nothing as the event arguments.
        FixedActionTargetEB_EditValueChanged(Me, Nothing)
    End Sub

    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Process.Start opens whatever location AdminAPI.GetHelpLocation returns.
            Process.Start(AdminAPI.GetHelpLocation())
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Campaig Classifications - Call Classification"

    Private Sub UpdateAnyClassificationPermitted()
        Try
            ' With no classifiers, the any-classification option is forced on and locked.
            ' Otherwise its enabled state follows UseCallClassificationCheckEdit, and its checked
            ' state is left unchanged.
            If ClassificationListBoxControl.Items.Count = 0 Then
                AnyClassificationPermittedCheckEdit.Enabled = False
                AnyClassificationPermittedCheckEdit.Checked = True
            Else
                AnyClassificationPermittedCheckEdit.Enabled = UseCallClassificationCheckEdit.Checked
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateClassificationElementsEnabled()
        Try
            ' The permitted option and the add button have rules of their own, so they are updated
            ' through their helpers instead of being set directly from the checkbox.
            UpdateAnyClassificationPermitted()

            ClassificationMandatoryCheckEdit.Enabled = UseCallClassificationCheckEdit.Checked
            ClassificationForceTimeLabelControl.Enabled = UseCallClassificationCheckEdit.Checked
            ClassificationForceTimeSpanEdit.Enabled = UseCallClassificationCheckEdit.Checked
            ClassificationValueTextEdit.Enabled = UseCallClassificationCheckEdit.Checked
            UpdateAddClassificationSimpleButtonEnabled()
            ClassificationListBoxControl.Enabled = UseCallClassificationCheckEdit.Checked
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UseCallClassificationCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles UseCallClassificationCheckEdit.CheckedChanged
        Try
            UpdateClassificationElementsEnabled()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Campaign Fields"

    Private Sub CampaignFieldsGridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles CampaignFieldsGridView.CustomDrawCell
        Try
            If e.Column.FieldName = "CampaignField" Then
                ' Only the displayed text is localized. The cell value is used as the localization
                ' key and stays unchanged in the data.
                e.DisplayText = Localizer.Localize(e.CellValue)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Datasourcetyp Changed"

    Private Sub DatasourceTypeComboBoxEdit_SelectedValueChanged(sender As Object, e As EventArgs) Handles ContactDatasourceTypeComboBoxEdit.SelectedValueChanged
        Try
            ' The type is stored before EnableNeededUIElements runs, because that method reads
            ' lastDataSourceType.
            lastDataSourceType = CInt(ContactDatasourceTypeComboBoxEdit.SelectedItem)
            EnableNeededUIElements()
            If lastDataSourceType = ContactDatasourceType.Nipo Then
                DialerModeCB.Enabled = False
                MediastreamModeCB.Enabled = False
                ' For Nipo the dialer and media stream modes are fixed, so the handle-created
                ' setup is rerun to reload them.
                CampaignConfigurationForm_HandleCreated(Nothing, Nothing)
            Else
                DialerModeCB.Enabled = True
                MediastreamModeCB.Enabled = True
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub EnableNeededUIElements()
        ' Does nothing until CampaignConfiguration is set. While the campaign is open, the data
        ' source type cannot be changed.
        If CampaignConfiguration IsNot Nothing Then
            ContactDatasourceTypeComboBoxEdit.Enabled = Not CampaignConfiguration.isOpen
            DataSourceLBL.Enabled = Not CampaignConfiguration.isOpen

            ExternalNameLabelControl.Visible = lastDataSourceType <> ContactDatasourceType.ODBC
            ExternalNameTextEdit.Visible = lastDataSourceType <> ContactDatasourceType.ODBC

            ' For a non-ODBC source on an open campaign, the external name is locked and marked
            ' with a non-blinking error. In every other case the error is cleared and the field is
            ' enabled.
            If lastDataSourceType <> ContactDatasourceType.ODBC AndAlso CampaignConfiguration.isOpen Then
                myErrorProvider.BlinkStyle = ErrorBlinkStyle.NeverBlink
                myErrorProvider.CanExtend(ExternalNameLabelControl)
                myErrorProvider.SetError(ExternalNameLabelControl, Localizer.Localize("CampaignMustBeDisabled"))
                ExternalNameTextEdit.Enabled = False
            Else
                myErrorProvider.SetError(ExternalNameLabelControl, String.Empty)
                ExternalNameTextEdit.Enabled = True
            End If

            ' The Contacts and Redial tabs exist only for ODBC sources. When re-added, they go to
            ' the end of the tab list instead of their earlier positions.
            If Not lastDataSourceType = ContactDatasourceType.ODBC Then
                ConfigurationTABs.TabPages.Remove(ContactsTAB)
                ConfigurationTABs.TabPages.Remove(RedialTAB)
            Else
                If Not ConfigurationTABs.Contains(ContactsTAB) Then ConfigurationTABs.TabPages.Add(ContactsTAB)
                If Not ConfigurationTABs.TabPages.Contains(RedialTAB) Then ConfigurationTABs.TabPages.Add(RedialTAB)
            End If
        End If
    End Sub

#End Region

#Region "Cache Size"

#Region "events"

    Private Sub CacheSizeAbsoluteCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles CacheSizeAbsoluteCheckEdit.CheckedChanged
        setCacheFactorLabelText()
    End Sub

#End Region

#Region "functions"

    Private Sub setCacheFactorLabelText()
        ' The checkbox caption is always the absolute text, and only the factor label switches
        ' between the absolute and relative texts.
        CacheSizeAbsoluteCheckEdit.Text = Localizer.Localize("CacheFactorAbsolut")
        If CacheSizeAbsoluteCheckEdit.Checked Then
            CacheFactorLabelControl.Text = Localizer.Localize("CacheFactorAbsolut")
        Else
            CacheFactorLabelControl.Text = Localizer.Localize("CacheFactorRelative")
        End If
    End Sub

#End Region

#End Region

End Class
