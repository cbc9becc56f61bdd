' Modal dialog that lets the user choose one of nine options in a radio group. The constructor
' builds the designer controls, preselects the first option and replaces the button, title and
' option captions with localized text. Both buttons set DialogResult before closing, so the caller
' learns from ShowDialog whether to read the selection.
Imports VellaTo
Imports DevExpress.XtraEditors
Imports wellevex.Localization

Public Class SelectTableTypeForm

    Private Sub OKBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OKBtn.Click
        Try
            ' Setting DialogResult first makes the caller's ShowDialog return OK once the form
            ' closes.
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub CancelButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CancelBtn.Click
        Try
            Me.DialogResult = DialogResult.Cancel
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub New()
        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            Call Me.InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            RadioGroup1.SelectedIndex = 0

            OKBtn.Text = Localizer.Localize("OK")
            CancelBtn.Text = Localizer.Localize("Cancel")
            Me.Text = Localizer.Localize("SelectTableType")

            ' Positions 0 to 8 must already exist in the designer's item list, or Item throws and
            ' the later captions stay unset.
            RadioGroup1.Properties.Items.Item(0).Description = Localizer.Localize("Agent")
            RadioGroup1.Properties.Items.Item(1).Description = Localizer.Localize("Contact")
            RadioGroup1.Properties.Items.Item(2).Description = Localizer.Localize("Alarm")
            RadioGroup1.Properties.Items.Item(3).Description = Localizer.Localize("Skill")
            RadioGroup1.Properties.Items.Item(4).Description = Localizer.Localize("Language")
            RadioGroup1.Properties.Items.Item(5).Description = Localizer.Localize("Time")
            RadioGroup1.Properties.Items.Item(6).Description = Localizer.Localize("ConversationType")
            RadioGroup1.Properties.Items.Item(7).Description = Localizer.Localize("ConversationState")
            RadioGroup1.Properties.Items.Item(8).Description = Localizer.Localize("Histogram")
        Catch ex As Exception

        End Try
    End Sub

End Class
