Imports wellevex.Localization

Public Class Greeting

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Ihren Initialisierungscode nach dem Aufruf von InitializeComponent() hinzu.
        WelcomeLBL.Font = New Font("Tahoma", 12)
    End Sub

    ''' <summary>
    ''' The text is set on Load instead of in New, so it comes after Form1 has read the culture
    ''' arguments.
    ''' </summary>
    Private Sub Greeting_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        WelcomeLBL.Text = Localizer.Localize("Greeting").Replace("%P%", "myContactCenter Logger")
    End Sub
End Class
