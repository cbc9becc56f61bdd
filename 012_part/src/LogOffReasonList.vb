Imports wellevex.Agent
Imports wellevex.Localization

''' <summary>
''' Tells the agent why the agent was logged off (the reason the server gave).
''' </summary>
Public Class LogOffReasonList
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly ReasonList As New ListBox With {.Dock = DockStyle.Fill}
    Private ReadOnly OkButton As New Button With {.Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Property API As AgentAPI

    Public Sub New()
        Text = Localizer.Localize("Logoff")
        OkButton.Text = Localizer.Localize("OK")
        StartPosition = FormStartPosition.CenterScreen
        Size = New Size(360, 200)
        AcceptButton = OkButton
        Controls.Add(ReasonList)
        Controls.Add(OkButton)
    End Sub

    ''' <summary>
    ''' The reason shown, localized.
    ''' </summary>
    Public Property LogOffReason As wellevex.UnregisterReason
        Get
            Return _LogOffReason
        End Get
        Set(ByVal value As wellevex.UnregisterReason)
            _LogOffReason = value
            ReasonList.Items.Clear()
            ReasonList.Items.Add(Localizer.Localize(value.ToString()))
        End Set
    End Property
    Private _LogOffReason As wellevex.UnregisterReason

End Class
