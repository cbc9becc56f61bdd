''' <summary>
''' The agent's window when its connection to the server ends.
''' </summary>
<Collection("Agent")>
Public Class AgentFormTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
    End Sub

    <Fact>
    Public Sub AnEndedConnectionIsNotedAndARefusalForTheLicenceIsShown()
        Assert.True(AgentSession.Until(Function() Session.LoggedOn, 120))
        Dim api = Session.API
        ' The connection ends: noted (the next logon keeps the window as it is), no notice.
        Session.OnForm(Sub() api.ClientServerConnection_DisconnectedEvent(Nothing, wellevex.UnregisterReason.ConnectionLost))
        Assert.True(Session.Field(Of Boolean)("ConnectionLostOccurred"))
        Assert.Empty(Session.Open(Of myCCControls.InfoForm)())
        ' The server refuses the agent for a missing licence: the agent is told.
        Session.OnForm(Sub() api.ClientServerConnection_DisconnectedEvent(Nothing, wellevex.UnregisterReason.NoLicenseAvailable))
        Assert.True(AgentSession.Until(Function() Session.Open(Of myCCControls.InfoForm)().Any()))
        Dim info = Session.Open(Of myCCControls.InfoForm)().Single()
        Assert.Contains(wellevex.Localization.Localizer.Localize("NoLicense"), info.Controls.Find("InfoLabel", True).Single().Text)
        Session.Restart()
    End Sub

End Class
