' Displays a message with a caption and an optional Cancel button, all set by the constructor;
' each button stores its choice in DialogResult and then closes the form.
Imports DevExpress.XtraEditors

Public Class InfoForm
        Inherits XtraForm

        Public Sub New(ByVal info As String, ByVal title As String, ByVal showCancel As Boolean)
            InitializeComponent()
            InfoLabel.Text = info
            Me.Text = title
            BTN_Cancel.Visible = showCancel
        End Sub

        Private Sub BTN_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
            ' Callers using ShowDialog read this value to tell OK from Cancel.
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End Sub

    Private Sub BTN_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_Cancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub
End Class
