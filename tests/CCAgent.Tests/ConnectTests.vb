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
        Assert.True(AgentSession.Until(Function() Session.API.Agent IsNot Nothing AndAlso Session.API.Agent.Login, 120), "the agent did not log on")
        Assert.Equal(1L, Session.API.ID)
        Assert.Equal("127.0.0.1", Session.API.PhoneManager.ConnectedPBX)
        Assert.True(AgentSession.Until(Function() Session.Form.Text.EndsWith("Alice")), Session.Form.Text)
    End Sub

End Class
