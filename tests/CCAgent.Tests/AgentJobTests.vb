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
        Dim opened = Session.Opens(Of T)()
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

    ''' <summary>A PBX user on another phone (a line manager of its own) on the agent's PBX.</summary>
    Private Shared Function Phone(user As String) As IpPbx.CLMgrLib.ClientLine
        Dim manager As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        manager.RegisterUserEx("127.0.0.1", "127.0.0.1", user, "", 0, 0, names)
        manager.DispSetNumberOfLines(2)
        Return manager.DispGetLine(0)
    End Function

    Private Function Lines(state As VellaTo.SwyxWareRelated.ChannelState) As List(Of wellevex.PhoneManager.BasePhoneManagerLine)
        Return Session.API.PhoneManager.PhoneLines.Values.Where(Function(l) l.ChannelState = state).ToList()
    End Function

    ''' <summary>Alice ends the wrap-up she logs on to (the server's default), so calls may reach her.</summary>
    Private Sub EndWrapup()
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
    End Sub

    <Fact>
    Public Sub TheAcdOffersAQueuedCallToAlice()
        EndWrapup()
        Dim acd As New Global.ACD.ACD("127.0.0.1")
        acd.RegisterEx3("4711", "201", "300", "Sales", "English")
        Assert.True(acd.IsRegistered)
        ' The routing script opens the ACD for its call and queues it; the server names Alice's extension.
        acd.ManualOpen = True
        acd.CalendarOpen = True
        acd.QueueCall()
        Assert.True(AgentSession.Until(Function() acd.State.ToString() = "Alerting" AndAlso acd.Agent = "100"), acd.State.ToString())
        acd.Unregister()
    End Sub

    ''' <summary>Types the number into the soft phone's dial box and presses Return, as the agent dials.</summary>
    Private Sub Dial(number As String)
        Dim box As Control = GetType(myCCControls.SoftPhoneControl).GetField("_DialStringEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Session.Field(Of Object)("_SoftPhoneControl"))
        Session.OnForm(Sub()
                           box.Text = number
                           GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
                       End Sub)
    End Sub

    <Fact>
    Public Sub ACallIsAnsweredHeldAndTransferred()
        EndWrapup()
        Dim api = Session.API
        Dim carol = Phone("201")
        Dim dave = Phone("203")
        carol.DispDial("100")
        Assert.True(AgentSession.Until(Function() Lines(VellaTo.SwyxWareRelated.ChannelState.Ringing).Any()))
        Session.Click("BTN_AcceptPhoneCall")
        Assert.True(AgentSession.Until(Function() Lines(VellaTo.SwyxWareRelated.ChannelState.Active).Any()))
        ' A direct call has no ACD that allows recording: the record button records nothing.
        Dim record As Object = GetType(myCCControls.SoftPhoneControl).GetField("_BTN_Record", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Session.Field(Of Object)("_SoftPhoneControl"))
        Assert.Equal(VellaTo.RecordingState.RecordingImpossible, api.GetRecordingPermission())
        Session.OnForm(Sub() record.PerformClick())
        Assert.False(api.PhoneManagerIsRecording)
        ' Carol is held while Alice consults Dave, then joined to him.
        Dim held = Lines(VellaTo.SwyxWareRelated.ChannelState.Active).Single()
        held.HoldLine()
        Assert.True(AgentSession.Until(Function() held.ChannelState = VellaTo.SwyxWareRelated.ChannelState.OnHold))
        Dial("203")
        Assert.True(AgentSession.Until(Function() dave.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing), CStr(dave.DispState))
        dave.DispHookOff()
        Assert.True(AgentSession.Until(Function() Lines(VellaTo.SwyxWareRelated.ChannelState.Active).Any()))
        api.PhoneManager.Transfer(held, Lines(VellaTo.SwyxWareRelated.ChannelState.Active).Single())
        Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.All(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Inactive)))
        Assert.Equal(CInt(VellaTo.SwyxWareRelated.ChannelState.Active), carol.DispState)
        Assert.Equal("203", carol.DispPeerNumber)
        carol.DispHookOn()
        Assert.True(AgentSession.Until(Function() dave.DispState = VellaTo.SwyxWareRelated.ChannelState.Inactive), CStr(dave.DispState))
    End Sub

    <Fact>
    Public Sub AnOutboundCallIsDialledFromTheSoftPhone()
        EndWrapup()
        Dim api = Session.API
        Dim dave = Phone("202")
        Dial("202")
        Assert.True(AgentSession.Until(Function() dave.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing), CStr(dave.DispState))
        dave.DispHookOff()
        Assert.True(AgentSession.Until(Function() Lines(VellaTo.SwyxWareRelated.ChannelState.Active).Any()))
        Session.Click("BTN_AcceptPhoneCall")
        Assert.True(AgentSession.Until(Function() dave.DispState = VellaTo.SwyxWareRelated.ChannelState.Inactive), CStr(dave.DispState))
        Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.All(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Inactive)))
    End Sub

End Class
