''' <summary>
''' Chats: the internal chat between Alice (the window) and her colleague Bob through the server, and a web chat
''' of a visitor on the server's SignalR hub.
''' </summary>
<Collection("Agent")>
Public Class ChatJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>Types the text into the chat's input box and presses Return, as the agent does.</summary>
    Private Sub Type(chat As ChatForm, text As String)
        Session.OnForm(Sub()
                           Dim box = chat.Controls.Find("ChatMessageTB", True).Single()
                           box.Text = text
                           GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Return)})
                       End Sub)
    End Sub

    <Fact>
    Public Sub AliceAndBobChat()
        Dim bob = Session.Bob
        Dim received As New Concurrent.ConcurrentQueue(Of String)
        AddHandler bob.my_AgentInternalChatMessageReceived, Sub(sender, e) received.Enqueue(e.Message)
        Assert.True(AgentSession.Until(Function() bob.Agents.ContainsKey("1")))
        bob.Request_SendChat(bob.Agents.TryGetValue("1"), "Hello Alice")
        Dim chat = Session.Opens(Of ChatForm)()
        Assert.Contains("Bob: Hello Alice", chat.Controls.Find("ChatMessagesTB", True).Single().Text)
        ' Blanks are not sent; the answer is.
        Type(chat, "  ")
        Type(chat, "Hi Bob")
        Assert.True(AgentSession.Until(Function() received.Contains("Hi Bob")))
        Assert.Equal({"Hi Bob"}, received)
        Session.OnForm(Sub() chat.Close())
    End Sub

End Class
