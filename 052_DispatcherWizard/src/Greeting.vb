''' <summary>
''' Welcome page: it enlarges the label font and, on load, shows the localized greeting with the
''' product name.
''' </summary>
Public Class Greeting

    Public Sub New()
        InitializeComponent()

        WelcomeLBL.Font = New System.Drawing.Font("Tahoma", 12)
    End Sub

    Private Sub Greeting_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        WelcomeLBL.Text = wellevex.Localization.Localizer.Localize("Greeting").Replace("%P%", "myContactCenter Dispatcher")
    End Sub
End Class
