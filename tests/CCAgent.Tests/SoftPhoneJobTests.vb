''' <summary>
''' Calls at the agent's soft phone: another PBX user (a line manager of its own) calls Alice's extension 100 and
''' she answers with the accept button; the call's line button holds and takes it back. The PBX's call routing for
''' a call to the ACD (the stand-in's runner) waits while no agent is free.
''' </summary>
<Collection("Agent")>
Public Class SoftPhoneJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>Calls Alice from a new phone of the PBX user and answers with the accept button; the caller's line.</summary>
    Private Function AnsweredCall(user As String) As IpPbx.CLMgrLib.ClientLine
        ' Alice ends the wrap-up she logs on to: her client has then taken in what the server sent at the logon.
        AgentSession.Until(Function() Session.API.Agent.Wrapup, 5)
        Session.API.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not Session.API.Agent.Wrapup))
        Dim manager As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        manager.RegisterUserEx("127.0.0.1", "127.0.0.1", user, "", 0, 0, names)
        Dim caller = manager.DispGetLine(0)
        caller.DispDial("100")
        Assert.True(AgentSession.Until(Function() Session.API.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.Ringing)))
        Session.Click("BTN_AcceptPhoneCall")
        Assert.True(AgentSession.Until(Function() caller.DispState = VellaTo.SwyxWareRelated.ChannelState.Active))
        Return caller
    End Function

    ''' <summary>Chooses the entry of a soft phone line button's right-click menu, once a line offers it.</summary>
    Private Sub Choose(entry As String)
        Dim panel As Control = GetType(myCCControls.SoftPhoneControl).GetField("_PhoneLinesPanelControl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Session.Field(Of Object)("_SoftPhoneControl"))
        Dim item As MenuItem = Nothing
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() item = panel.Controls.OfType(Of myCCControls.SoftPhoneLineControl)().Where(Function(l) l.ClientLine IsNot Nothing AndAlso l.ContextMenu IsNot Nothing).SelectMany(Function(l) l.ContextMenu.MenuItems.Cast(Of MenuItem)()).FirstOrDefault(Function(m) CStr(m.Tag) = entry))
                                           Return item IsNot Nothing
                                       End Function), entry & " is not offered")
        Session.OnForm(Sub() item.PerformClick())
    End Sub

    <Fact>
    Public Sub TheCallIsHeldAndTakenBackFromItsLineButton()
        Dim carol = AnsweredCall("211")
        Choose("HOLD")
        Assert.True(AgentSession.Until(Function() Session.API.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.OnHold)))
        Choose("ACTIVATE")
        Assert.True(AgentSession.Until(Function() Session.API.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.Active)))
        carol.DispHookOn()
    End Sub

    <Fact>
    Public Sub ADirectCallLeavesNoConversationBehind()
        Dim carol = AnsweredCall("212")
        Dim callId = CStr(carol.DispCallId)
        Assert.True(AgentSession.Until(Function() Session.API.Agent.Lines.Any(Function(l) l.ConversationID = callId AndAlso l.Linestate = VellaTo.SwyxWareRelated.ChannelState.Active)))
        carol.DispHookOn()
        ' The line's end comes back from the server after any conversation the call had.
        Assert.True(AgentSession.Until(Function() Not Session.API.Agent.Lines.Any(Function(l) l.ConversationID = callId)))
        Assert.DoesNotContain(Session.API.Conversations.Values, Function(c) c.ConversationID = callId)
    End Sub

    <Fact>
    Public Sub TheRoutingWaitsForAFreeAgentUpToItsMaximumWait()
        Dim api = Session.API
        If Not api.Agent.Wrapup Then api.Request_Wrapup(True)
        Assert.True(AgentSession.Until(Function() api.Agent.Wrapup))
        ' A call for Sales while Alice is in wrap-up (Bob is never free here); the script waits at most 6 s.
        Dim start As New ProcessStartInfo("mono", """" & IO.Path.Combine(IO.Path.GetDirectoryName(GetType(SoftPhoneJobTests).Assembly.Location), "CLMgr.exe") & """ 213 300 Sales English voicemail 6") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using routing = Process.Start(start)
            Dim line As String
            Do
                line = routing.StandardOutput.ReadLine()
            Loop Until line Is Nothing OrElse line = "state: NoAgentAvailable"
            Assert.Equal("state: NoAgentAvailable", line)
            ' The call stays queued: the routing still waits 3 s later, then takes the fallback.
            Assert.False(routing.WaitForExit(3000))
            Assert.EndsWith("to the fallback voicemail", routing.StandardOutput.ReadToEnd().Trim())
        End Using
    End Sub

End Class
