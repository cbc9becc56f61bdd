' Shows a plain information dialog. The constructor keeps the admin API reference, builds the
' controls and sets the width, which defaults to 300. When shown, the OK button gets a localized
' label. Clicking it closes the form, and closing clears the stored server reference.
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization

Public Class InfoForm

    Dim server As wellevex.AdminAPI

    Private Sub InfoForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        server = Nothing
    End Sub

    Private Sub InfoForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            BTNOK.Text = Localizer.Localize("OK")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Public Sub New(ByVal server As wellevex.AdminAPI, Optional width As Integer = 300)
        Try
            Me.server = server
            InitializeComponent()
            Me.Width = width
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        Me.Close()
    End Sub
End Class
