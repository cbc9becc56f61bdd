Imports wellevex.Localization

Public Class Finish
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ThanksLBL.Font = New System.Drawing.Font("Tahoma", 12)

        ' Fügen Sie Initialisierungen nach dem Aufruf InitializeComponent() hinzu.

    End Sub

    Private Sub Finish_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The localized text carries a %P% placeholder that receives the product name.
        ThanksLBL.Text = Localizer.Localize("Thanks").Replace("%P%", "myContactCenter Logger")
        ' Clears the designer placeholder text.
        StateLBL.Text = ""

    End Sub
End Class
