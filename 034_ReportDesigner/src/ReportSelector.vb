' A dialog where the user picks a report type from a localized radio group, and any change of
' selection closes it at once. The Import item closes the dialog with DialogResult.Yes and every
' other item with OK. This lets the caller tell an upload request apart from a built-in type. The
' caller then reads the choice through getSelectedReportType.
Imports VellaTo.GeneralTrace
Imports wellevex.Localization
Imports ReportDesigner.myccReporting

Public Class ReportSelector

    Private Sub ReportRadioGroup_EditValueChanged(sender As Object, e As EventArgs) Handles ReportRadioGroup.EditValueChanged
        ' Index 4 is the fifth item added in ReportSelector_Shown, which is Import.
        If ReportRadioGroup.SelectedIndex = 4 Then
            'Import
            'Will close and return - because the user wants to upload their own report. 
            DialogResult = DialogResult.Yes
        Else
            DialogResult = DialogResult.OK
        End If
        Close()
    End Sub

    Private Sub ReportSelector_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            'Translation support added
            With ReportRadioGroup.Properties.Items
                ' The order of these Add calls fixes the indices tested in
                ' ReportRadioGroup_EditValueChanged and getSelectedReportType. Reordering or
                ' inserting an item shifts both.
                .Add(New DevExpress.XtraEditors.Controls.RadioGroupItem("AgentReport", Localizer.Localize("Report_AgentReport")))
                .Add(New DevExpress.XtraEditors.Controls.RadioGroupItem("ConversationReport", Localizer.Localize("Report_ConversationReport")))
                .Add(New DevExpress.XtraEditors.Controls.RadioGroupItem("ConversationRawDataReport", Localizer.Localize("Report_ConversationRawDataReport")))
                .Add(New DevExpress.XtraEditors.Controls.RadioGroupItem("AlarmReport", Localizer.Localize("Report_AlarmReport")))
                .Add(New DevExpress.XtraEditors.Controls.RadioGroupItem("Import", Localizer.Localize("Import")))
            End With

            HearderLabelControl.Text = Localizer.Localize("Report_ReportTypeSelect")
            Text = Localizer.Localize("Report_ReportTypeSelect")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Import (index 4) and any other unmatched index both fall back to Agent.
    ''' </summary>
    Public Function getSelectedReportType() As ReportType
        If ReportRadioGroup.SelectedIndex = 0 Then
            Return ReportType.Agent
        ElseIf ReportRadioGroup.SelectedIndex = 1 Then
            Return ReportType.Conversation
        ElseIf ReportRadioGroup.SelectedIndex = 2 Then
            Return ReportType.ConversationRawData
        ElseIf ReportRadioGroup.SelectedIndex = 3 Then
            Return ReportType.Alarm
        ElseIf ReportRadioGroup.SelectedIndex = 4 Then
            'Import -> return report type agent.
            Return ReportType.Agent
        Else
            Return ReportType.Agent
        End If
    End Function
End Class
