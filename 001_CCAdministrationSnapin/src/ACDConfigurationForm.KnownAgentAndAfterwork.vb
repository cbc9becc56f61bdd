' Edits one skill's ACD configuration: the known-agent, wrap-up, waiting-limit and classification
' settings of the form. The constructor hands the form's API to the calendars and mail settings,
' hides every channel's known-agent controls and removes the virtual queue and chat tabs. Checkbox
' and radio changes go through a wrapper that passes an underscore-prefixed worker to
' ControlExtensions.BeginInvokeIfRequired, and that worker sets which dependent controls are
' visible. Numeric text handlers compare parsed input with SkillConfiguration and raise the shared
' HasChanges flag; Save and Cancel set CancelClicked and close the form.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports CCAdministrationSnapin.MicrosoftManagementConsole
Imports CCAdministrationShared
Imports VellaTo
Imports myCCControls
Imports Microsoft.ManagementConsole

Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Events"

    ''' <summary>
    ''' The visibility update is queued first and HasChanges is set afterwards, so toggling the PIN
    ''' option always marks the form dirty, even when it is toggled back.
    ''' </summary>
    Private Sub Fax_UsePinKnownAgentCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Fax_UsePinKnownAgentCB.CheckedChanged

        Try

            Fax_KnownAgentUpdate()

            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub EMail_UsePinKnownAgentCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EMail_UsePinKnownAgentCB.CheckedChanged

        Try

            EMail_KnownAgentUpdate()

            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Rebuilds the minimum skill qualification list from API.SkillQualifications and preselects
    ''' the entry equal to the stored escalation minimum. When the API list is Nothing, the combo
    ''' keeps its old items.
    ''' </summary>
    Private Sub UpdateOnSkillQualifications()
        Try
            If Not API.SkillQualifications Is Nothing Then
                MinSkillQualificationComboBox.Properties.Items.Clear()
                For Each SkillQualification As GeneralDefinitions.Struct_SkillQualification In API.SkillQualifications
                    MinSkillQualificationComboBox.Properties.Items.Add(SkillQualification)
                    ' If no entry matches, EditValue is left unchanged. If several match, the last
                    ' one added wins because each match overwrites EditValue.
                    If SkillQualification.Qualification = SkillConfiguration.EscalationConfiguration.MinSkillQualification Then
                        MinSkillQualificationComboBox.EditValue = SkillQualification
                    End If
                Next
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as UpdateOnSkillQualifications, but for language qualifications and the
    ''' stored minimum language qualification.
    ''' </summary>
    Private Sub UpdateOnLanguageQualifications()
        Try
            If Not API.LanguageQualifications Is Nothing Then
                MinLanguageQualificationComboBox.Properties.Items.Clear()
                For Each LanguageQualification As GeneralDefinitions.Struct_LanguageQualification In API.LanguageQualifications
                    MinLanguageQualificationComboBox.Properties.Items.Add(LanguageQualification)
                    If LanguageQualification.Qualification = SkillConfiguration.EscalationConfiguration.MinLanguageQualification Then
                        MinLanguageQualificationComboBox.EditValue = LanguageQualification
                    End If
                Next
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    Public Sub New(ByVal API As wellevex.AdminAPI)
        Try
            ' API is stored before InitializeComponent, and the calendars and mail settings below
            ' are given the same instance.
            Me.API = API
            InitializeComponent()
            ' Lets long tab header and page captions wrap in every visual state (normal, active
            ' and hot-tracked) instead of being cut off.
            For Each page As DevExpress.XtraTab.XtraTabPage In ConfigurationTabControl.TabPages
                page.Appearance.Header.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                page.Appearance.HeaderActive.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                page.Appearance.HeaderHotTracked.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                page.Appearance.PageClient.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            Next
            ConstraintCalendar.Culture = GeneralFunctions.CurrentCulture
            ConstraintCalendar.API = Me.API
            OpenHourCalendar.Culture = GeneralFunctions.CurrentCulture
            OpenHourCalendar.API = Me.API
            EMail_MailServerSettings.API = API
            Fax_MailServerSettings.API = API

            ' Each channel's known-agent controls start hidden; the *_KnownAgentUpdate workers
            ' show them only once the channel's use-known-agent box is checked. Wrap-up index 0 is
            ' the choice that shows the wrap-up time field.
            Chat_AgentSearchTimeLabel.Visible = False
            Chat_AgentSearchTimeValue.Visible = False
            Chat_KnownAgentAlternateLabel.Visible = False
            Chat_KnownAgentAlternateValue.Visible = False
            Chat_UsePinKnownAgentCB.Visible = False
            Chat_WrapupRadioGroup.SelectedIndex = 0

            Call_AgentSearchTimeLabel.Visible = False
            Call_AgentSearchTimeValue.Visible = False
            Call_KnownAgentAlternateLabel.Visible = False
            Call_KnownAgentAlternateValue.Visible = False
            Call_UsePinKnownAgentCB.Visible = False
            Call_WrapupRadioGroup.SelectedIndex = 0

            EMail_AgentSearchTimeLabel.Visible = False
            EMail_AgentSearchTimeValue.Visible = False
            EMAil_KnownAgentAlternateLabel.Visible = False
            EMail_KnownAgentAlternateValue.Visible = False
            EMail_UsePinKnownAgentCB.Visible = False
            EMail_WrapupRadioGroup.SelectedIndex = 0

            Fax_AgentSearchTimeLabel.Visible = False
            Fax_AgentSearchTimeValue.Visible = False
            Fax_KnownAgentAlternateLabel.Visible = False
            Fax_KnownAgentAlternateValue.Visible = False
            Fax_UsePinKnownAgentCB.Visible = False
            Fax_WrapupRadioGroup.SelectedIndex = 0

            ' The virtual queue and chat pages are taken out of the tab collection, while the fax
            ' and e-mail skill filter tabs below stay in it and are only hidden.
            ConfigurationTabControl.TabPages.Remove(VirtualQueue_TabPage)
            ConfigurationTabControl.TabPages.Remove(Chat_TabPage)
            FaxSkillFiltersTAB.PageVisible = False
            EMailSkillFiltersTAB.PageVisible = False
            ClassificationListBoxControl.SortOrder = System.Windows.Forms.SortOrder.Ascending
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub


#Region "Buttons"


    ''' <summary>
    ''' If SaveConfig throws, the flag resets and Close are skipped, so the form stays open with its
    ''' edits and the error is only logged.
    ''' </summary>
    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click

        Try
            SaveConfig()
            ' HasChanges is cleared before closing so the saved state is not reported as unsaved.
            HasChanges = False
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try



    End Sub

    ''' <summary>
    ''' Unlike Save, this leaves HasChanges as it is, so unsaved edits are still flagged when the
    ''' form closes.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click

        Try
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub


#End Region

#Region "Enable"


    ''' <summary>
    ''' Wrapper that hands _Call_KnownAgentUpdate to BeginInvokeIfRequired for this form. A failure
    ''' inside the lambda is logged there, apart from a failure to queue it.
    ''' </summary>
    Private Sub Call_KnownAgentUpdate()
        Try
            ControlExtensions.BeginInvokeIfRequired(Me, Sub()
                                                            Try
                                                                _Call_KnownAgentUpdate()
                                                            Catch ex As Exception
                                                                SharedFunctions.AdminTrace.Error(ex)
                                                            End Try
                                                        End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Sets the call channel's known-agent controls from two checkboxes. Example: use-known-agent
    ''' checked and PIN checked shows the PIN box and search time but hides the alternate value.
    ''' With use-known-agent unchecked, everything is hidden.
    ''' </summary>
    Private Sub _Call_KnownAgentUpdate()
        Try
            If Call_UseKnownAgentCB.Checked = True Then
                'enable
                Call_UsePinKnownAgentCB.Visible = True
                Call_KnownAgentAlternateValue.Visible = True
                Call_KnownAgentAlternateLabel.Visible = True
                Call_AgentSearchTimeLabel.Visible = True
                Call_AgentSearchTimeValue.Visible = True
            Else
                'disable
                Call_UsePinKnownAgentCB.Visible = False
                Call_KnownAgentAlternateValue.Visible = False
                Call_KnownAgentAlternateLabel.Visible = False
                Call_AgentSearchTimeLabel.Visible = False
                Call_AgentSearchTimeValue.Visible = False
            End If
            ' This second pass overrides the first for the alternate controls: a PIN hides them,
            ' and otherwise they follow use-known-agent, so they never show while use-known-agent
            ' is off.
            If Call_UsePinKnownAgentCB.Checked = True Then
                Call_KnownAgentAlternateValue.Visible = False
                Call_KnownAgentAlternateLabel.Visible = False
            Else
                Call_KnownAgentAlternateValue.Visible = Call_UseKnownAgentCB.Checked
                Call_KnownAgentAlternateLabel.Visible = Call_UseKnownAgentCB.Checked
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same queued-wrapper pattern as Call_KnownAgentUpdate, for the fax channel.
    ''' </summary>
    Private Sub Fax_KnownAgentUpdate()
        Try
            ControlExtensions.BeginInvokeIfRequired(Me, Sub()
                                                            Try
                                                                _Fax_KnownAgentUpdate()
                                                            Catch ex As Exception
                                                                SharedFunctions.AdminTrace.Error(ex)
                                                            End Try
                                                        End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same visibility rules as _Call_KnownAgentUpdate, applied to the fax controls.
    ''' </summary>
    Private Sub _Fax_KnownAgentUpdate()
        Try

            If Fax_UseKnownAgentCB.Checked = True Then
                'enable
                Fax_UsePinKnownAgentCB.Visible = True
                Fax_KnownAgentAlternateValue.Visible = True
                Fax_KnownAgentAlternateLabel.Visible = True
                Fax_AgentSearchTimeLabel.Visible = True
                Fax_AgentSearchTimeValue.Visible = True
            Else
                'disable
                Fax_UsePinKnownAgentCB.Visible = False
                Fax_KnownAgentAlternateValue.Visible = False
                Fax_KnownAgentAlternateLabel.Visible = False
                Fax_AgentSearchTimeLabel.Visible = False
                Fax_AgentSearchTimeValue.Visible = False
            End If
            If Fax_UsePinKnownAgentCB.Checked = True Then
                Fax_KnownAgentAlternateValue.Visible = False
                Fax_KnownAgentAlternateLabel.Visible = False
            Else
                Fax_KnownAgentAlternateValue.Visible = Fax_UseKnownAgentCB.Checked
                Fax_KnownAgentAlternateLabel.Visible = Fax_UseKnownAgentCB.Checked
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same queued-wrapper pattern, for the e-mail channel; also called when the e-mail PIN
    ''' checkbox changes.
    ''' </summary>
    Private Sub EMail_KnownAgentUpdate()
        Try
            ControlExtensions.BeginInvokeIfRequired(Me, Sub()
                                                            Try
                                                                _EMail_KnownAgentUpdate()
                                                            Catch ex As Exception
                                                                SharedFunctions.AdminTrace.Error(ex)
                                                            End Try
                                                        End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same visibility rules as _Call_KnownAgentUpdate, applied to the e-mail controls, including
    ''' the label named EMAil_KnownAgentAlternateLabel.
    ''' </summary>
    Private Sub _EMail_KnownAgentUpdate()
        Try

            If EMail_UseKnownAgentCB.Checked = True Then
                'enable
                EMail_UsePinKnownAgentCB.Visible = True
                EMail_KnownAgentAlternateValue.Visible = True
                EMAil_KnownAgentAlternateLabel.Visible = True
                EMail_AgentSearchTimeLabel.Visible = True
                EMail_AgentSearchTimeValue.Visible = True
            Else
                'disable
                EMail_UsePinKnownAgentCB.Visible = False
                EMail_KnownAgentAlternateValue.Visible = False
                EMAil_KnownAgentAlternateLabel.Visible = False
                EMail_AgentSearchTimeLabel.Visible = False
                EMail_AgentSearchTimeValue.Visible = False
            End If
            If EMail_UsePinKnownAgentCB.Checked = True Then
                EMail_KnownAgentAlternateValue.Visible = False
                EMAil_KnownAgentAlternateLabel.Visible = False
            Else
                EMail_KnownAgentAlternateValue.Visible = EMail_UseKnownAgentCB.Checked
                EMAil_KnownAgentAlternateLabel.Visible = EMail_UseKnownAgentCB.Checked
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Queues _AfterworkUpdate the same way as the known-agent wrappers.
    ''' </summary>
    Private Sub AfterworkUpdate()
        Try
            ControlExtensions.BeginInvokeIfRequired(Me, Sub()
                                                            Try
                                                                _AfterworkUpdate()
                                                            Catch ex As Exception
                                                                SharedFunctions.AdminTrace.Error(ex)
                                                            End Try
                                                        End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _AfterworkUpdate()
        Try

            ' Only radio index 0 shows the call wrap-up time. Any other index, including -1 for no
            ' selection, hides it.
            If Call_WrapupRadioGroup.SelectedIndex = 0 Then
                Call_WrapupTimeValue.Visible = True
                Call_WrapupTimeLabel.Visible = True
            Else
                Call_WrapupTimeValue.Visible = False
                Call_WrapupTimeLabel.Visible = False
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Queues _EMailAfterworkUpdate; the e-mail counterpart of AfterworkUpdate, with the same
    ''' index-0 rule.
    ''' </summary>
    Private Sub EMailAfterworkUpdate()
        Try
            ControlExtensions.BeginInvokeIfRequired(Me, Sub()
                                                            Try
                                                                _EMailAfterworkUpdate()
                                                            Catch ex As Exception
                                                                SharedFunctions.AdminTrace.Error(ex)
                                                            End Try
                                                        End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _EMailAfterworkUpdate()
        Try

            If EMail_WrapupRadioGroup.SelectedIndex = 0 Then
                EMail_WrapupTimeValue.Visible = True
                EMail_WrapupTimeLabel.Visible = True
            Else
                EMail_WrapupTimeValue.Visible = False
                EMail_WrapupTimeLabel.Visible = False
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Queues _FAXAfterworkUpdate; the fax counterpart, which toggles FAXWrapupTimeValue and
    ''' Fax_WrapupTimeLabel.
    ''' </summary>
    Private Sub FAXAfterworkUpdate()
        Try
            ControlExtensions.BeginInvokeIfRequired(Me, Sub()
                                                            Try
                                                                _FAXAfterworkUpdate()
                                                            Catch ex As Exception
                                                                SharedFunctions.AdminTrace.Error(ex)
                                                            End Try
                                                        End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _FAXAfterworkUpdate()
        Try

            If Fax_WrapupRadioGroup.SelectedIndex = 0 Then
                FAXWrapupTimeValue.Visible = True
                Fax_WrapupTimeLabel.Visible = True
            Else
                FAXWrapupTimeValue.Visible = False
                Fax_WrapupTimeLabel.Visible = False
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub MaxCallsWaitingIsPercentageCB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxCallsWaitingIsPercentageCB.CheckedChanged

        Try

            HasChanges = True
            ' Setting the text raises MaxCallsWaitingValue_TextChanged, which compares 100 with
            ' the stored MaxConversationsWaiting; HasChanges is already true here in any case.
            MaxCallsWaitingValue.Text = 100.ToString
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Any edit to the call search time marks the form dirty, with no comparison against the stored
    ''' value and no exception handling.
    ''' </summary>
    Private Sub AgentSearchTimeSpan_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Call_AgentSearchTimeValue.EditValueChanged
        HasChanges = True
    End Sub

    Private Sub MaxWaitTimeValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxWaitTimeValue.TextChanged
        Try
            Dim number As Integer
            If Integer.TryParse(MaxWaitTimeValue.Text, number) Then
                ' HasChanges is set when this field differs from the stored value. A matching
                ' value leaves the flag as it is, so other unsaved edits stay flagged.
                If Not (number = SkillConfiguration.MaxWaitTime) Then HasChanges = True
            Else
                ' Unparseable text is replaced with 60, which raises this handler again. Example:
                ' "abc" becomes "60", and if the stored MaxWaitTime is 30, the second pass sets
                ' HasChanges.
                MaxWaitTimeValue.Text = 60.ToString
            End If
        Catch
            ' A bare Catch treats any failure, for example SkillConfiguration being Nothing, as a
            ' change instead of logging it.
            HasChanges = True
        End Try
    End Sub

    ''' <summary>
    ''' Same compare-or-reset pattern as MaxWaitTimeValue_TextChanged, against WaitTimeThreshold,
    ''' with 90 as the fallback text.
    ''' </summary>
    Private Sub WaitTimeThresholdValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WaitTimeThresholdValue.TextChanged
        Try
            Dim number As Integer
            If Integer.TryParse(WaitTimeThresholdValue.Text, number) Then
                If Not (number = SkillConfiguration.WaitTimeThreshold) Then HasChanges = True
            Else
                WaitTimeThresholdValue.Text = 90.ToString
            End If
        Catch
            HasChanges = True
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern against MaxConversationsWaiting, with 0 as the fallback; the percentage
    ''' checkbox also writes 100 into this field.
    ''' </summary>
    Private Sub MaxCallsWaitingValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MaxCallsWaitingValue.TextChanged

        Try
            Dim number As Integer
            If Integer.TryParse(MaxCallsWaitingValue.Text, number) Then
                If Not (number = SkillConfiguration.MaxConversationsWaiting) Then HasChanges = True
            Else
                MaxCallsWaitingValue.Text = 0.ToString
            End If
        Catch
            HasChanges = True
        End Try

    End Sub

    ''' <summary>
    ''' Same pattern against Call_WrapupTime, with 0 as the fallback text.
    ''' </summary>
    Private Sub WrapupTimeValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Call_WrapupTimeValue.TextChanged
        Try
            Dim number As Integer
            If Integer.TryParse(Call_WrapupTimeValue.Text, number) Then
                If Not (number = SkillConfiguration.Call_WrapupTime) Then HasChanges = True
            Else
                Call_WrapupTimeValue.Text = 0.ToString
            End If
        Catch
            HasChanges = True
        End Try
    End Sub


    ''' <summary>
    ''' Keeps the call known-agent alternate value at 2 or more. Example: "1" or "x" is rewritten to
    ''' "2", the handler runs again, and 2 is accepted, so the recursion stops after one step. Apart
    ''' from the Catch, this handler never sets HasChanges.
    ''' </summary>
    Private Sub KnownAgentAlternateValue_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Call_KnownAgentAlternateValue.TextChanged
        Try
            Dim number As Integer
            If Integer.TryParse(Call_KnownAgentAlternateValue.Text, number) Then
                If number < 2 Then
                    Call_KnownAgentAlternateValue.Text = 2.ToString
                End If
            Else
                Call_KnownAgentAlternateValue.Text = 2.ToString
            End If


        Catch
            Call_KnownAgentAlternateValue.Text = 2.ToString
            HasChanges = True
        End Try
    End Sub

#End Region

#Region "Classification"

    Private Sub UpdateAddClassificationSimpleButtonEnabled()
        Try
            ' AndAlso short-circuits, so the text is only checked when IsAnyClassificationUsed
            ' returns True; an empty entry field always disables the button.
            AddClassificationSimpleButton.Enabled = IsAnyClassificationUsed() AndAlso Not String.IsNullOrEmpty(ClassificationValueTextEdit.Text)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ClassificationValueTextEdit_EditValueChanged(sender As Object, e As EventArgs) Handles ClassificationValueTextEdit.EditValueChanged
        Try
            UpdateAddClassificationSimpleButtonEnabled()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a classifier named by the entry field to the list, whose SortOrder (set in the
    ''' constructor) keeps it in ascending order.
    ''' </summary>
    Private Sub AddClassificationSimpleButton_Click(sender As Object, e As EventArgs) Handles AddClassificationSimpleButton.Click
        Try
            ClassificationListBoxControl.Items.Add(New GeneralDefinitions.Struct_Classifier With {.Name = ClassificationValueTextEdit.Text})
            ' Clearing the text raises EditValueChanged, which re-runs
            ' UpdateAddClassificationSimpleButtonEnabled and, with the text now empty, disables
            ' the add button until a new value is typed.
            ClassificationValueTextEdit.Text = String.Empty
            ClassificationValueTextEdit.Focus()
            UpdateAnyClassificationPermitted()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub ShowDeleteClassifierDialog()
        Try
            ' The selection is read now, before the removal is queued, so the lambda removes the
            ' item that was selected at click time even if the selection changes before it runs.
            Dim selectedClassifier As GeneralDefinitions.Struct_Classifier = ClassificationListBoxControl.SelectedItem
            ControlExtensions.BeginInvokeIfRequired(Me, Sub()
                                                            ClassificationListBoxControl.Items.Remove(selectedClassifier)
                                                            If Not IsAnyClassificationUsed() Then
                                                                AddClassificationSimpleButton.Enabled = False
                                                            End If
                                                            ' When the last classifier is removed, the
                                                            ' calendar's checked constraints are cleared and it
                                                            ' is redrawn, and the delete item is disabled
                                                            ' because nothing is left to delete.
                                                            If ClassificationListBoxControl.Items.Count = 0 Then
                                                                ConstraintCalendar.ConstraintsChecked = Nothing
                                                                ConstraintCalendar.Refresh()
                                                                DeleteClassificationBarButtonItem.Enabled = False
                                                                DeleteClassificationBarButtonItem.Enabled = False
                                                            End If
                                                        End Sub)

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The bar item only forwards to ShowDeleteClassifierDialog, which removes the selected
    ''' classifier with no confirmation step.
    ''' </summary>
    Private Sub DeleteClassification_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles DeleteClassificationBarButtonItem.ItemClick
        Try
            ShowDeleteClassifierDialog()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

#End Region
End Class
