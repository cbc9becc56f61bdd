Imports Microsoft.AspNet.SignalR.Client

''' <summary>
''' Callbacks: the routing script queues its call virtually for a callback (the ACD library), or a web
''' visitor asks for one (callBackCallHub); the server offers it to Alice, and her accept dials the number from her
''' line; the PBX user at that number answers and hangs up.
''' </summary>
<Collection("Agent")>
Public Class CallbackJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>Rows before the server starts: Sales takes callbacks and web callbacks, Alice is qualified for both.</summary>
    Public Shared Sub Prepare(server As ServerHost.ServerDatabase)
        server.StandIn.Execute(server.Database, "UPDATE AgentSkills SET SkillLevelVirtualQueuedCalls = 1, SkillLevelWebCallback = 1 WHERE AgentID = 1")
        server.StandIn.Execute(server.Database, "UPDATE SkillConfigurations SET SupportsCallBack = 1, SupportsWebCallBack = 1, CallBackPreviewTimeSpan = 20, WebCallBackPreviewTimeSpan = 20 WHERE ID = 1")
    End Sub

    ''' <summary>
    ''' Out of her wrap-up, Alice is offered the callback to the customer's phone (PBX user 300, a line manager of its
    ''' own); while it is presented, Alice accepts it or something else happens (presented); the phone rings and is
    ''' answered, and the callback ends when the customer hangs up.
    ''' </summary>
    Private Sub CalledBack(request As Action, type As VellaTo.ConversationType, presented As Action)
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim manager As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        manager.RegisterUserEx("127.0.0.1", "127.0.0.1", "300", "", 0, 0, names)
        Dim phone = manager.DispGetLine(0)
        Try
            request()
            Dim offered As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
            Assert.True(AgentSession.Until(Function()
                                               offered = api.PreviewConversation
                                               Return offered IsNot Nothing AndAlso offered.ConversationType = type AndAlso offered.InPreviewDialableState
                                           End Function, 60), "no callback is offered")
            presented()
            Assert.True(AgentSession.Until(Function() phone.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing, 40), "the customer's phone does not ring")
            phone.DispHookOff()
            Assert.True(AgentSession.Until(Function() api.Conversations.Values.Any(Function(c) c.GUID = offered.GUID AndAlso c.Connected)), "the callback did not connect")
            phone.DispHookOn()
            Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = offered.GUID), 60), "the callback did not end")
        Finally
            manager.ReleaseUserEx()
        End Try
    End Sub

    ''' <summary>
    ''' The routing script's call asks for a callback to 300; the call goes, and its ACD's error state reads empty. Alice
    ''' leaves the callback alone, while Bob ends his wrap-up and takes one again (Sales's distribution runs meanwhile):
    ''' her client dials it when Sales's callback preview time (20 s) ends. Each of the callback's tracking rows names
    ''' the routing call (4712) as its first transfer, its Connected row among them.
    ''' </summary>
    <Fact>
    Public Sub TheAcdsCallbackIsDialledWhenItsPreviewTimeEnds()
        Dim bob = Session.Bob
        CalledBack(Sub()
                       Dim acd As New Global.ACD.ACD("127.0.0.1")
                       acd.RegisterEx3("4712", "201", "200", "Sales", "English")
                       Assert.True(acd.IsRegistered)
                       acd.ManualOpen = True
                       acd.CalendarOpen = True
                       acd.QueueVirtual(VellaTo.GeneralEnums.VirtualQueueMode.CallBack, "300")
                       ' The server has unregistered the converted call: the ACD has closed it (its close clears the trace head).
                       Assert.True(AgentSession.Until(Function() Not acd.IsRegistered AndAlso acd.TraceHead Is Nothing), "the call was not converted")
                       Assert.Equal("", acd.ErrorState)
                   End Sub, VellaTo.ConversationType.CallBack,
                   Sub()
                       bob.Request_Wrapup(False)
                       Assert.True(AgentSession.Until(Function() Not bob.Agent.Wrapup))
                       bob.Request_Wrapup(True)
                   End Sub)
        Assert.True(AgentSession.Until(Function() Session.Rows("SELECT Action FROM ConversationTrackingDetails WHERE TransferID1 = 4712").Contains("Connected"), 30), "the callback's tracking rows are missing")
    End Sub

    ''' <summary>
    ''' A web visitor asks for a callback to 300; she is told the callback's states, Connected among them. While her
    ''' phone rings, Bob's wrap-up changes (Sales's distribution runs): she is not told NoAgentAvailable.
    ''' </summary>
    <Fact>
    Public Sub AVisitorsWebCallbackIsDialledOnTheAgentsAccept()
        Dim told As New Concurrent.ConcurrentQueue(Of VellaTo.GeneralEnums.ConversationState)
        Using visitor As New HubConnection("http://127.0.0.1:6010/")
            Dim hub = visitor.CreateHubProxy("callBackCallHub")
            hub.On(Of VellaTo.GeneralEnums.ConversationState, VellaTo.GeneralEnums.ConversationState)("OnStateChanged", Sub(was, now) told.Enqueue(now))
            visitor.Start().Wait()
            CalledBack(Sub() Assert.True(hub.Invoke(Of Boolean)("Register", "300", "Eve", "Sales", "English", False).Result), VellaTo.ConversationType.WebCallBack,
                       Sub()
                           Session.Click("BTN_AcceptPhoneCall")
                           Assert.True(AgentSession.Until(Function() told.SkipWhile(Function(s) s <> VellaTo.GeneralEnums.ConversationState.Dialing).Contains(VellaTo.GeneralEnums.ConversationState.Alerting)), String.Join(",", told))
                           Session.Bob.Request_Wrapup(True)
                           Assert.True(AgentSession.Until(Function() Session.Bob.Agent.Wrapup))
                           Session.Bob.Request_Wrapup(False)
                           Assert.True(AgentSession.Until(Function() Not Session.Bob.Agent.Wrapup))
                           Session.Bob.Request_Wrapup(True)
                       End Sub)
            Assert.True(AgentSession.Until(Function() told.Contains(VellaTo.GeneralEnums.ConversationState.Connected)), String.Join(",", told))
            Assert.DoesNotContain(VellaTo.GeneralEnums.ConversationState.NoAgentAvailable, told)
        End Using
    End Sub

End Class
