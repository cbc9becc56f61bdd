''' <summary>
''' Shows an information text with a caption and closes with OK when its button is pressed.
''' </summary>
Public Class LogoffInfoForm
    Public Sub New(ByVal info As String, ByVal title As String)
        InitializeComponent()
        Me.InfoLabel.Text = info
        Me.Text = title
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
End Class
