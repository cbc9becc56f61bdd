' Fills the wizard's closing page with localized thanks text, replacing %P%, and clears the status
' label.
Imports wellevex.Localization

Public Class Finish
    Private Sub Finish_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ThanksLBL.Text = Localizer.Localize("Thanks").Replace("%P%", "myContactCenter Server")
        StateLBL.Text = ""
    End Sub
End Class
