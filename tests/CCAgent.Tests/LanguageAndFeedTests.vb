Imports Microsoft.AspNet.SignalR.Client

''' <summary>
''' The logged-on client under the machine's default locale (C.UTF-8: the invariant culture) takes its profile's
''' culture once; a web chat visitor's line written before the accept shows in the chat window.
''' </summary>
<Collection("Agent")>
Public Class LanguageAndFeedTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>An open window with a language update, as the client's windows have: counts the updates.</summary>
    Private Class Counting
        Inherits Form
        Public Updates As Integer
        Private Sub UpdateUI(Culture As Globalization.CultureInfo)
            Threading.Interlocked.Increment(Updates)
        End Sub
    End Class

    <Fact>
    Public Sub TheProfilesCultureIsTakenInOnePass()
        Dim api = Session.API
        Dim window As Counting = Nothing
        Session.OnForm(Sub()
                           window = New Counting
                           window.Show()
                       End Sub)
        VellaTo.GeneralFunctions.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        ' Agent-config messages of the server: the first takes the profile's culture "en", the others change nothing.
        For i = 1 To 3
            api.HandleMessage(New VellaTo.AgentMessaging.MSG_Agent_Config_Changed With {.Agent = api.Agent})
        Next
        Assert.True(AgentSession.Until(Function() window.Updates > 0))
        Assert.Equal("en", VellaTo.GeneralFunctions.CurrentCulture.Name)
        Assert.False(AgentSession.Until(Function() window.Updates > 1, 10), "the language pass started again")
        Session.OnForm(Sub() window.Close())
    End Sub

    <Fact>
    Public Sub AVisitorsLineBeforeTheAcceptIsInTheChatWindow()
        Dim api = Session.API
        If AgentSession.Until(Function() api.Agent.Wrapup, 5) Then api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Using visitor As New HubConnection("http://127.0.0.1:6010/")
            Dim hub = visitor.CreateHubProxy("chatHub")
            visitor.Start().Wait()
            Assert.True(hub.Invoke(Of Boolean)("Register", "Trent", "Sales", "English").Result)
            hub.Invoke("AddMessage", "Is anyone there?").Wait()
            Assert.True(AgentSession.Until(Function() Session.Channels().Any(Function(c) c.State = VellaTo.SwyxWareRelated.ChannelState.Alerting AndAlso c.Conversation?.Sender = "Trent")), "no chat was offered")
            Session.Click("BTN_AcceptTextbasedContact")
            Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
            Dim feed = chat.Controls.Find("RichEditFeed", True).Single()
            Assert.True(AgentSession.Until(Function()
                                               Dim shown As String = Nothing
                                               Session.OnForm(Sub() shown = feed.Text)
                                               Return shown.Contains("Is anyone there?")
                                           End Function))
            ' Closing the window and ending the chat (Yes) frees Alice's channel.
            Session.Form.BeginInvoke(New Action(Sub() chat.Close()))
            Dim question As Form = Nothing
            Assert.True(AgentSession.Until(Function()
                                               question = Session.Open(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                               Return question IsNot Nothing
                                           End Function), "the chat window did not ask")
            Session.OnForm(Sub() question.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes").PerformClick())
            Assert.True(AgentSession.Until(Function() chat.IsDisposed))
        End Using
    End Sub

End Class
