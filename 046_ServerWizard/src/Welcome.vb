' The constructor builds the form and sets a 14-point Tahoma greeting font, passing any exception
' to WriteInfo instead of throwing. On load, the greeting shows the localized "Greeting" text with
' %P% replaced by the product name.
Imports wellevex.Localization

Public Class Welcome
   Public Sub New()
      Try
         InitializeComponent()
         Me.WelcomeLBL.Font = New Font("Tahoma", 14)
      Catch ex As Exception
         WriteInfo(ex.ToString)
      End Try
   End Sub

   Private Sub Welcome_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
      Me.WelcomeLBL.Text = Localizer.Localize("Greeting").Replace("%P%", "myContactCenter Server")
   End Sub

End Class
