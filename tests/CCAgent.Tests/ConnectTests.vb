''' <summary>
''' The agent client's start against the server behind its licence check: PBX sign-on, the dispatcher's answer,
''' the logon on the server's agent port.
''' </summary>
<Collection("Agent")>
Public Class ConnectTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
    End Sub

    <Fact>
    Public Sub SignsOnAtThePbxAsksTheDispatcherAndLogsOn()
        Assert.True(AgentSession.Until(Function() Session.LoggedOn, 120), "the agent did not log on")
        Assert.Equal(1L, Session.API.ID)
        Assert.Equal("127.0.0.1", Session.API.PhoneManager.ConnectedPBX)
        Assert.True(AgentSession.Until(Function() Session.Form.Text.EndsWith("Alice")), Session.Form.Text)
        ' The status bar counts the conversations, the buttons tell their module's state.
        Assert.StartsWith(wellevex.Localization.Localizer.Localize("Connected"), Session.Field(Of DevExpress.XtraBars.BarStaticItem)("_ConnectedContacts_BarText").Caption)
        Assert.True(AgentSession.Until(Function() Session.Field(Of DevExpress.XtraEditors.SimpleButton)("_BTN_Reporting").SuperTip?.Items.Count > 0))
    End Sub

End Class
