''' <summary>
''' A callback has no call ID of its own until Alice's line dials it: her line's call ID becomes the conversation's,
''' and her client is told the ID it had before.
''' </summary>
<Collection("Agent")>
Public Class CallbackIDMendTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>
    ''' The routing script's call asks for a callback to 300 (CallbackJobTests.Prepare); Alice's client dials it when its
    ''' preview time ends, 300 answers: the conversation takes the line's call ID and keeps it, and the change names the
    ''' old ID.
    ''' </summary>
    <Fact>
    Public Sub ADialledCallbackTakesItsLinesCallID()
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim changes As New Concurrent.ConcurrentQueue(Of wellevex.Client.ConversationContactIDEventArgs)
        Dim changed As EventHandler(Of wellevex.Client.ConversationContactIDEventArgs) = Sub(s, e) changes.Enqueue(e)
        AddHandler api.my_ConversationContactIDChanged, changed
        Dim manager As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        manager.RegisterUserEx("127.0.0.1", "127.0.0.1", "300", "", 0, 0, names)
        Dim phone = manager.DispGetLine(0)
        Try
            Dim acd As New Global.ACD.ACD("127.0.0.1")
            acd.RegisterEx3("4713", "201", "200", "Sales", "English")
            acd.ManualOpen = True
            acd.CalendarOpen = True
            acd.QueueVirtual(VellaTo.GeneralEnums.VirtualQueueMode.CallBack, "300")
            Dim offered As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
            Assert.True(AgentSession.Until(Function()
                                               offered = api.PreviewConversation
                                               Return offered IsNot Nothing AndAlso offered.ConversationType = VellaTo.ConversationType.CallBack
                                           End Function, 60), "no callback is offered")
            Dim before = offered.ConversationID
            Assert.True(AgentSession.Until(Function() phone.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 40), "the customer's phone does not ring")
            phone.DispHookOff()
            Dim line As VellaTo.GeneralDefinitions.Line = Nothing
            Assert.True(AgentSession.Until(Function()
                                               line = api.Agent.Lines.FirstOrDefault(Function(l) l.Linestate = VellaTo.SwyxWareRelated.ChannelState.Active)
                                               Return line IsNot Nothing
                                           End Function), "Alice's line is not connected")
            Dim callback = api.Conversations.Values.First(Function(c) c.GUID = offered.GUID)
            Assert.True(AgentSession.Until(Function() callback.ConversationID = line.ConversationID, 10), "the callback's ID is " & callback.ConversationID & ", its line's " & line.ConversationID)
            ' The server sets the ID as the line dials, and on the client's request (which it also passes on) when the line
            ' reports its call ID before that change reached the client: no change takes another ID, and the first names
            ' the ID before.
            Assert.True(AgentSession.Until(Function() changes.Any(Function(c) c.Conversation.GUID = offered.GUID), 10), "no change came")
            Threading.Thread.Sleep(2000)
            Assert.All(changes.Where(Function(c) c.Conversation.GUID = offered.GUID), Sub(c) Assert.Equal(line.ConversationID, c.ContactID))
            Assert.Equal(before, changes.First(Function(c) c.Conversation.GUID = offered.GUID).PreviousContactID)
            phone.DispHookOn()
            Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = offered.GUID), 60), "the callback did not end")
        Finally
            RemoveHandler api.my_ConversationContactIDChanged, changed
            manager.ReleaseUserEx()
        End Try
    End Sub

End Class
