Imports wellevex.Localization

Public Class ResetLayoutAcknowledge
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        HeadLabel.Text = Localizer.Localize("ResetLayoutHead")
        ' Title copies the localized heading, so keep this after that assignment.
        Me.Text = HeadLabel.Text
        Me.ResetLayoutInfo.Text = Localizer.Localize("ResetLayoutInfo")
        Me.BTN_OK.Text = Localizer.Localize("OK")
        Me.BTN_Cancel.Text = Localizer.Localize("Cancel")
    End Sub
End Class
