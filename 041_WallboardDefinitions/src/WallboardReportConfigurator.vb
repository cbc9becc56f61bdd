''' <summary>
''' Dialog for choosing report grouping settings, closed with Save or Cancel so the caller can read
''' the result. The constructor localizes captions, fills the group time type choices and sets
''' defaults, while report creation runs without closing the dialog.
''' </summary>
Public Class WallboardReportConfigurator

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        Call InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        BTNCancel.Text = wellevex.Localization.Localizer.Localize(BTNCancel)
        BTNCreateReport.Text = wellevex.Localization.Localizer.Localize(BTNCreateReport)
        BTNSave.Text = wellevex.Localization.Localizer.Localize(BTNSave)

        GROUP_TIME_TYPELable.Text = wellevex.Localization.Localizer.Localize(GROUP_TIME_TYPELable)
        GROUP_TIME_TYPECheckBox.Properties.Items.AddRange(wellevex.Reporting.ReportGeneral.Create_Group_Time_Type_List().Properties.Items)
        ' Selects the third entry as default, so the list must hold at least three items.
        GROUP_TIME_TYPECheckBox.SelectedIndex = 2

        GROUP_TIME_COUNTLabel.Text = wellevex.Localization.Localizer.Localize(GROUP_TIME_COUNTLabel)
        ' The count default is set as the text "1", not a number.
        GROUP_TIME_COUNTTextEdit.EditValue = "1"

        RenderReportTimeSpanLabel.Text = wellevex.Localization.Localizer.Localize(RenderReportTimeSpanLabel)

        ParameterTabPage.Text = wellevex.Localization.Localizer.Localize(ParameterTabPage)
        ReportTabPage.Text = wellevex.Localization.Localizer.Localize(ReportTabPage)
    End Sub
    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        ' DialogResult is set before Close so a ShowDialog caller can tell Save from Cancel.
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub BTNCreateReport_Click(sender As Object, e As EventArgs) Handles BTNCreateReport.Click
        Reporting.RenderReport()
    End Sub
End Class
