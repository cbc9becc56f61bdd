' Keeps the ACD configuration form's controls consistent while the user edits a configuration: it
' fills the holiday and agent lists from API data and SkillConfiguration, clamps numeric fields,
' and shows, hides or enables the escalation, classification, virtual-queue and chat controls from
' their checkboxes. Handlers either act directly or call a shared Update… routine, so the same
' rules apply wherever a change comes from. The four channel classification checkboxes all go
' through UpdateClassificationElementsEnabled, which reads IsAnyClassificationUsed. Some edits set
' the shared HasChanges flag. Most handlers catch their exceptions and log them to AdminTrace
' instead of letting them reach the UI.
#Region "Imports"
Imports wellevex.Client.GeneralDefinitions
Imports VellaTo.GeneralDefinitions
Imports System.Linq
Imports DevExpress.XtraEditors
Imports CCAdministrationShared.SharedFunctions
#End Region
Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Members"

#End Region

#Region "Methods"

#Region "Membership"
    ''' <summary>
    ''' The click position is not used here; any double-click in the list goes straight to
    ''' ShowDeleteClassifierDialog.
    ''' </summary>
    Private Sub ClassificationListBoxControl_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles ClassificationListBoxControl.MouseDoubleClick
        Try
            ShowDeleteClassifierDialog()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On a right-click, the selection is moved to the row under the pointer, so it matches the row
    ''' that was clicked before any right-click action runs.
    ''' </summary>
    Private Sub ClassificationListBoxControl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ClassificationListBoxControl.MouseDown
        Try
            If e.Button = MouseButtons.Right Then
                ClassificationListBoxControl.SelectedIndex = ClassificationListBoxControl.IndexFromPoint(New System.Drawing.Point(e.X, e.Y))
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' VisibleChanged fires both when the tab is shown and when it is hidden, so the entry box is
    ''' cleared and focused on each switch.
    ''' </summary>
    Private Sub ClassificationXtraTabPage_VisibleChanged(sender As Object, e As EventArgs) Handles ClassificationTabPage.VisibleChanged
        Try
            ClassificationValueTextEdit.Text = ""
            ClassificationValueTextEdit.Focus()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Splits API.Holidays into selected and available entries. A holiday is selected when its ID
    ''' is a key in SkillConfiguration.Holidays. Example: API IDs 1, 2, 3 and skill key 2 give
    ''' selected [2] and available [1, 3]. If the skill has no holiday map, all entries are
    ''' available. If API.Holidays is Nothing, both lists stay empty.
    ''' </summary>
    Private Sub UpdateOnHolidays()
        Try
            ' Both lists are cleared first so repeated calls do not duplicate entries.
            ' ResumeLayout sits in Finally, so layout is resumed even if filling fails.
            DragDrop_HolidayList.SuspendLayout()
            DragDrop_HolidayList.AvailableElements.Items.Clear()
            DragDrop_HolidayList.SelectedElements.Items.Clear()
            If API.Holidays IsNot Nothing Then
                Dim SelectedHoliday As New List(Of Struct_HolidayCalendar)
                Dim AvailableHoliday As New List(Of Struct_HolidayCalendar)
                For Each H As Struct_HolidayCalendar In API.Holidays
                    If SkillConfiguration.Holidays Is Nothing Then
                        AvailableHoliday.Add(H)
                    Else
                        If SkillConfiguration.Holidays.ContainsKey(H.ID) Then
                            Dim SkillHoliday As Struct_SkillHoliday = SkillConfiguration.Holidays.Item(H.ID)
                            SelectedHoliday.Add(H)
                        Else
                            AvailableHoliday.Add(H)
                        End If

                    End If
                Next
                DragDrop_HolidayList.SelectedElements.Items.AddRange(SelectedHoliday.ToArray)
                DragDrop_HolidayList.AvailableElements.Items.AddRange(AvailableHoliday.ToArray)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            DragDrop_HolidayList.ResumeLayout()
        End Try
    End Sub

    ''' <summary>
    ''' The list is rebuilt from scratch on each call. When the checkbox is checked, every agent in
    ''' API.Agents is shown. Otherwise only agents whose Login is true and for whom
    ''' HasAnyAcdSkillQualification(SkillConfiguration.ID, Integer.MaxValue) holds are shown.
    ''' </summary>
    Private Sub UpdateOnAllAgents()
        Try
            AgentsListBox.Items.Clear()
            If API.Agents IsNot Nothing Then
                If AllAgentsCB.Checked Then
                    AgentsListBox.Items.AddRange(API.Agents.Values.ToArray())
                Else
                    AgentsListBox.Items.AddRange(API.Agents.Values.Where(Function(AG As DisplayAgent) AG.Login AndAlso AG.HasAnyAcdSkillQualification(SkillConfiguration.ID, Integer.MaxValue)).ToArray)
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Toggling the checkbox re-filters the agent list immediately.
    ''' </summary>
    Private Sub AllAgentsCB_CheckedChanged(sender As Object, e As EventArgs) Handles AllAgentsCB.CheckedChanged
        Try
            UpdateOnAllAgents()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps the field a non-negative integer. Non-numeric or empty text becomes "0", and "-5"
    ''' becomes "0". Setting Text raises TextChanged again, but "0" passes both checks, so this
    ''' stops after one extra pass.
    ''' </summary>
    Private Sub EscalationDelayPercentValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EscalationDelayPercentValue.TextChanged
        Try
            Dim Val As Integer
            If Integer.TryParse(EscalationDelayPercentValue.Text, Val) Then
                If Val < 0 Then
                    EscalationDelayPercentValue.Text = 0.ToString
                End If
            Else
                EscalationDelayPercentValue.Text = 0.ToString
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Try block. The separate option needs both skill and language escalation;
    ''' language-first additionally needs separate. Example: with skill on and language off, both
    ''' are disabled. Disabling does not clear Checked, so a disabled box keeps its earlier value.
    ''' </summary>
    Private Sub UpdateEscalationSchemeLabelsAndBoxesEnabled() Handles _
      EscalateByLanguageCheckBox.CheckedChanged,
      EscalateBySkillCheckBox.CheckedChanged,
      EscalateLanguageFirstCheckBox.CheckedChanged,
      EscalateSeperatlyCheckBox.CheckedChanged

        MinSkillQualificationLabel.Enabled = Me.EscalateBySkillCheckBox.Checked
        Me.MinSkillQualificationComboBox.Enabled = Me.EscalateBySkillCheckBox.Checked

        MinLanguageQualificationLabel.Enabled = Me.EscalateByLanguageCheckBox.Checked
        Me.MinLanguageQualificationComboBox.Enabled = Me.EscalateByLanguageCheckBox.Checked

        EscalateSeperatlyCheckBox.Enabled = Me.EscalateBySkillCheckBox.Checked AndAlso Me.EscalateByLanguageCheckBox.Checked
        EscalateLanguageFirstCheckBox.Enabled = Me.EscalateBySkillCheckBox.Checked AndAlso Me.EscalateByLanguageCheckBox.Checked AndAlso Me.EscalateSeperatlyCheckBox.Checked

    End Sub

    ''' <summary>
    ''' Marks the form as changed before AfterworkUpdate refreshes the call wrap-up controls.
    ''' </summary>
    Private Sub AfterworkRadioGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Call_WrapupRadioGroup.SelectedIndexChanged
        Try
            HasChanges = True
            AfterworkUpdate()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Caps typed text at 90; non-numeric text becomes "0" (so "120" becomes "90"). Negative
    ''' numbers are not handled here; the EditValueChanged handler below clamps them.
    ''' </summary>
    Private Sub PriorityValue_TextChanged(sender As Object, e As EventArgs) Handles Call_PriorityValue.TextChanged
        Try
            Dim Val As Integer
            If Integer.TryParse(Call_PriorityValue.Text, Val) Then
                If Val > 90 Then
                    Call_PriorityValue.Text = 90.ToString
                End If
            Else
                Call_PriorityValue.Text = 0.ToString
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clamps EditValue to the range 0 to 90 by rewriting Text. If EditValue cannot be converted by
    ''' CInt, the exception is caught and logged, and the value is left as is.
    ''' </summary>
    Private Sub PriorityValue_EditValueChanged(sender As Object, e As EventArgs) Handles Call_PriorityValue.EditValueChanged
        Try
            If CInt(Call_PriorityValue.EditValue) > 90 Then
                Call_PriorityValue.Text = 90.ToString
            ElseIf CInt(Call_PriorityValue.EditValue) < 0 Then
                Call_PriorityValue.Text = 0.ToString
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Negative values are reset to 0. HasChanges is set on every edit, whether or not a clamp
    ''' happened.
    ''' </summary>
    Private Sub MaxCallsWaitingValue_EditValueChanged(sender As Object, e As EventArgs) Handles MaxCallsWaitingValue.EditValueChanged
        Try
            If CInt(MaxCallsWaitingValue.EditValue) < 0 Then
                MaxCallsWaitingValue.Text = 0.ToString
            End If
            HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the maximum-waiting field: no negative values, and any edit counts as a change.
    ''' </summary>
    Private Sub EscalationDelayNumberWaitingCalls_EditValueChanged(sender As Object, e As EventArgs) Handles EscalationDelayNumberWaitingCalls.EditValueChanged
        Try
            If CInt(EscalationDelayNumberWaitingCalls.EditValue) < 0 Then
                EscalationDelayNumberWaitingCalls.Text = 0.ToString
            End If
            HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any of the three virtual-queue checkboxes recomputes the virtual-queue tab.
    ''' </summary>
    Private Sub SupportsCallBackCB_CheckedChanged(sender As Object, e As EventArgs) _
     Handles SupportsCallBackCB.CheckedChanged, SupportsDialInCB.CheckedChanged, SupportsWebCallBackCB.CheckedChanged
        ShowVirtualQueuesTAB()
    End Sub

    ''' <summary>
    ''' The whole virtual-queue page is present only while at least one of callback, dial-in or web
    ''' callback is checked, and each sub-tab follows its own checkbox. Example: callback on and
    ''' dial-in off give the page with CallBackTAB visible and DialInTAB hidden. Unchecking all
    ''' three removes the page.
    ''' </summary>
    Private Sub ShowVirtualQueuesTAB()
        Try
            If Me.SupportsCallBackCB.Checked = True Or Me.SupportsDialInCB.Checked = True Or Me.SupportsWebCallBackCB.Checked = True Then
                ConfigurationTabControl.TabPages.Add(VirtualQueue_TabPage)
                CallBackTAB.PageVisible = Me.SupportsCallBackCB.Checked
                DialInTAB.PageVisible = Me.SupportsDialInCB.Checked
                WebCallBackTabPage.PageVisible = Me.SupportsWebCallBackCB.Checked
            Else
                ConfigurationTabControl.TabPages.Remove(VirtualQueue_TabPage)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as call wrap-up: flag the change, then refresh the e-mail wrap-up controls.
    ''' </summary>
    Private Sub EMailAfterworkRadioGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles EMail_WrapupRadioGroup.SelectedIndexChanged
        Try
            HasChanges = True
            EMailAfterworkUpdate()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub FAXAfterworkRadioGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Fax_WrapupRadioGroup.SelectedIndexChanged
        Try
            HasChanges = True
            FAXAfterworkUpdate()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' F1 help opens the location from API.GetHelpLocation through Process.Start. If the launch
    ''' fails, the error is logged.
    ''' </summary>
    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            Process.Start(API.GetHelpLocation())
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub Chat_WarnHandlingTimeLabel_Click(sender As Object, e As EventArgs) Handles Chat_WarnHandlingTimeLabel.Click

    End Sub
    ''' <summary>
    ''' The wrap-up time controls are shown only for the first radio item. Any other index,
    ''' including -1 when nothing is selected, hides them.
    ''' </summary>
    Private Sub Chat_WrapupRadioGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Chat_WrapupRadioGroup.SelectedIndexChanged
        Try
            If Chat_WrapupRadioGroup.SelectedIndex = 0 Then
                Me.Chat_WrapupTimeLabel.Visible = True
                Chat_WrapupTimeValue.Visible = True
            Else
                Me.Chat_WrapupTimeLabel.Visible = False
                Chat_WrapupTimeValue.Visible = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both checkboxes feed the same visibility rule, so either one changing triggers a recompute.
    ''' </summary>
    Private Sub Chat_UseKnownAgentCB_CheckedChanged(sender As Object, e As EventArgs) Handles Chat_UseKnownAgentCB.CheckStateChanged, Chat_UsePinKnownAgentCB.CheckStateChanged
        Update_ChatKnownAgent()
    End Sub

    ''' <summary>
    ''' Only CheckState.Checked counts; Indeterminate is treated like unchecked. Search time and the
    ''' PIN option appear only with the known-agent option. The alternate controls appear only when
    ''' known-agent is checked and PIN is not. Example: known-agent and PIN both checked show search
    ''' time and hide the alternate controls.
    ''' </summary>
    Private Sub Update_ChatKnownAgent()
        Try
            If Chat_UseKnownAgentCB.CheckState = CheckState.Checked Then
                Me.Chat_AgentSearchTimeLabel.Visible = True
                Me.Chat_AgentSearchTimeValue.Visible = True
                Me.Chat_KnownAgentAlternateLabel.Visible = Not (Chat_UsePinKnownAgentCB.CheckState = CheckState.Checked)
                Me.Chat_KnownAgentAlternateValue.Visible = Not (Chat_UsePinKnownAgentCB.CheckState = CheckState.Checked)
                Me.Chat_UsePinKnownAgentCB.Visible = True
            Else
                Me.Chat_AgentSearchTimeLabel.Visible = False
                Me.Chat_AgentSearchTimeValue.Visible = False
                Me.Chat_KnownAgentAlternateLabel.Visible = False
                Me.Chat_KnownAgentAlternateValue.Visible = False
                Me.Chat_UsePinKnownAgentCB.Visible = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The chat tab is present only while chat support is fully checked; Indeterminate removes it.
    ''' This handler has no Try block.
    ''' </summary>
    Private Sub SupportsWebChatCB_CheckedChanged(sender As Object, e As EventArgs) Handles Chat_SupportedCB.CheckedChanged
        If Not Me.Chat_SupportedCB.CheckState = CheckState.Checked Then
            Me.ConfigurationTabControl.TabPages.Remove(Me.Chat_TabPage)
        Else
            Me.ConfigurationTabControl.TabPages.Add(Me.Chat_TabPage)
        End If
    End Sub

    ''' <summary>
    ''' With an empty classification list the option is always disabled; otherwise it follows
    ''' whether any channel uses classification.
    ''' </summary>
    Private Sub UpdateAnyClassificationPermitted()
        Try
            If ClassificationListBoxControl.Items.Count = 0 Then
                AnyClassificationPermittedCheckEdit.Enabled = False
            Else
                AnyClassificationPermittedCheckEdit.Enabled = IsAnyClassificationUsed()
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On an exception this returns True, which leaves the dependent controls enabled instead of
    ''' locking them.
    ''' </summary>
    Private Function IsAnyClassificationUsed() As Boolean
        Try
            Return UseCallClassificationCheckEdit.Checked OrElse UseEmailClassificationCheckEdit.Checked OrElse UseFaxClassificationCheckEdit.Checked OrElse UseWebChatClassificationCheckEdit.Checked
        Catch ex As Exception
            AdminTrace.Error(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' UpdateAnyClassificationPermitted runs first. The remaining controls are then enabled only
    ''' while at least one channel uses classification.
    ''' </summary>
    Private Sub UpdateClassificationElementsEnabled()
        Try
            UpdateAnyClassificationPermitted()
            ClassificationMandatoryCheckEdit.Enabled = IsAnyClassificationUsed()
            ClassificationForceTimeLabelControl.Enabled = IsAnyClassificationUsed()
            ClassificationForceTimeSpanEdit.Enabled = IsAnyClassificationUsed()
            ClassificationValueTextEdit.Enabled = IsAnyClassificationUsed()
            UpdateAddClassificationSimpleButtonEnabled()
            ClassificationListBoxControl.Enabled = IsAnyClassificationUsed()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each of the four channel checkboxes runs the same full refresh.
    ''' </summary>
    Private Sub UseCallClassificationCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles UseCallClassificationCheckEdit.CheckedChanged
        Try
            UpdateClassificationElementsEnabled()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UseEmailClassificationCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles UseEmailClassificationCheckEdit.CheckedChanged
        Try
            UpdateClassificationElementsEnabled()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UseFaxClassificationCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles UseFaxClassificationCheckEdit.CheckedChanged
        Try
            UpdateClassificationElementsEnabled()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UseWebChatClassificationCheckEdit_CheckedChanged(sender As Object, e As EventArgs) Handles UseWebChatClassificationCheckEdit.CheckedChanged
        Try
            UpdateClassificationElementsEnabled()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ACDConfigurationForm_ChangeUICues(sender As Object, e As UICuesEventArgs) Handles Me.ChangeUICues

    End Sub

#End Region


#End Region

End Class
