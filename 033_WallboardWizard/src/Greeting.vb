Imports wellevex.Localization.Localizer

Public Class Greeting
    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        WelcomeLBL.Font = New System.Drawing.Font("Tahoma", 12.0!)
    End Sub

    Private Sub Greeting_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Set on Load, not in New, because this page exists before Form1 picks the culture.
        WelcomeLBL.Text = Localize("Greeting").Replace("%P%", "myContactCenter Wallboard")
    End Sub
End Class
