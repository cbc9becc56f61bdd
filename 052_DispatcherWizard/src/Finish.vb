' Sets up the form's labels: a 12-point thanks message whose localized text has its %P%
' placeholder filled, and an empty status label.
Imports wellevex.Localization

Public Class Finish
    Public Sub New()
        InitializeComponent()
        ThanksLBL.Font = New System.Drawing.Font("Tahoma", 12)
    End Sub
    Private Sub Finish_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ThanksLBL.Text = Localizer.Localize("Thanks").Replace("%P%", "myContactCenter Dispatcher")
        StateLBL.Text = ""
    End Sub
End Class
