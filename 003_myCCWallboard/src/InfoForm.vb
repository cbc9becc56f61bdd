' When shown, the dialog takes its button and title text from the localizer and fixes its size; OK
' closes it.
Imports wellevex.Localization
Public Class InfoForm


    Private Sub InfoForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            BTNOK.Text = Localizer.Localize(BTNOK)
            Me.Text = Localizer.Localize("info")
            Me.ControlBox = False
            ' Equal maximum and minimum sizes stop resizing, and any error here is ignored.
            Me.MaximumSize = Me.Size
            Me.MinimumSize = Me.Size
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
        Catch ex As Exception

        End Try
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        Me.Close()
    End Sub
End Class
