Imports wellevex.Localization

Public Class Finish
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ThanksLBL.Font = New Font("Tahoma", 12)
    End Sub

    Private Sub Finish_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Translations mark the product name with %P%; text without it shows unchanged.
        ThanksLBL.Text = Localizer.Localize("Thanks").Replace("%P%", "myContactCenter Wallboard")
        StateLBL.Text = ""
    End Sub
End Class
