' Small confirmation dialog that reports the user's choice through DialogResult. The constructor
' presets Cancel, so any way of closing other than the OK button returns Cancel. Button captions
' are localized and the window is made topmost each time it is shown.
Imports CCAdministrationShared
Imports wellevex.Localization

Public Class SaveForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Member"
    Private server As wellevex.AdminAPI
#End Region

#Region "Events"

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTN_OK.Click
        Try
            ' The caller checks for OK to decide whether to go ahead with saving.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub SaveForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.BTN_OK.Text = Localizer.Localize("OK")
            ' The second button is captioned "NO" and acts as the negative answer, leaving the
            ' preset Cancel result.
            Me.BTN_No.Text = Localizer.Localize("NO")
            Me.TopMost = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Methods"
    Public Sub New(ByVal server As wellevex.AdminAPI)
        Try
            Me.server = server
            InitializeComponent()
            ' Preset so that closing through the window frame or the No button gives Cancel unless
            ' OK was clicked.
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Text = Localizer.Localize("Save")
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

End Class
