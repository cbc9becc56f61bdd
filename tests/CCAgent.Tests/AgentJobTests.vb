Imports VellaTo.AgentMessaging

''' <summary>
''' The agent's jobs on the logged-on client: a message of the server comes in through the agent API (as its
''' connection hands it on), and the window's joined handlers open what it is for.
''' </summary>
<Collection("Agent")>
Public Class AgentJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    Private Function Opens(Of T As Form)() As T
        Assert.True(AgentSession.Until(Function() Session.Open(Of T)().Any()), GetType(T).Name & " did not open")
        Dim opened = Session.Open(Of T)().First()
        Session.OnForm(Sub() opened.Close())
        Return opened
    End Function

    <Fact>
    Public Sub ClosingTheWindowAsksForTheLogoffPermissionAndLogsOff()
        Dim closing = Session.Form
        Session.OnForm(Sub() closing.Close())
        ' The first close only asks the server; its permission closes the window.
        Assert.False(closing.IsDisposed)
        Assert.True(AgentSession.Until(Function() closing.IsDisposed, 60), "the permission did not close the window")
        Assert.True(AgentSession.Until(Function() Session.Form IsNot closing AndAlso Session.LoggedOn, 120), "the next start did not log on")
    End Sub

    <Fact>
    Public Sub AnotherAgentsRequestsOpenTheSupervisorsAnswers()
        Dim api = Session.API
        api.HandleMessage(New MSG_Agent_Request_Logoff_Permission With {.Agent = api.Agent})
        Opens(Of LogoffRequestForm)()
        api.HandleMessage(New MSG_Agent_Request_Activity_Permission With {.Agent = api.Agent})
        Opens(Of ActivityRequestForm)()
        api.HandleMessage(New MSG_Agent_Request_Wrapup_Permission With {.Agent = api.Agent})
        Opens(Of WrapupRequestForm)()
    End Sub

    <Fact>
    Public Sub AnInternalChatMessageOpensTheChatWithItsSender()
        Session.API.HandleMessage(New VellaTo.ChatMessaging.MSG_SendSupervisorChatMessage With {.Message = "Hello", .Sender = Session.API.ID})
        Opens(Of ChatForm)()
    End Sub

    <Fact>
    Public Sub FoundContentOpensItsViewer()
        Dim api = Session.API
        api.HandleMessage(New wellevex.Tickets.Messages.MSG_PhonecallContent With {.ConversationID = "4711", .Data = {New wellevex.Tickets.PhoneCall}})
        Opens(Of PlayerForm)()
        api.HandleMessage(New wellevex.Tickets.Messages.MSG_ChatContent With {.Chat = New wellevex.Tickets.Chat})
        Opens(Of myCCControls.WebChatClientForm)()
    End Sub

End Class
