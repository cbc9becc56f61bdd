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

    ''' <summary>The part of the control's screen rectangle that its ancestors' client areas show.</summary>
    Private Shared Function Shown(control As Control) As Drawing.Rectangle
        Dim area = control.Parent.RectangleToScreen(control.Bounds)
        Dim parent = control.Parent
        Do While parent IsNot Nothing
            area.Intersect(parent.RectangleToScreen(parent.ClientRectangle))
            parent = parent.Parent
        Loop
        Return area
    End Function

    <Fact>
    Public Sub TheLineButtonsShowAndTheAttachedDataOpensDuringACall()
        ' Alice dials her own extension; her second line rings and she answers it.
        Dim api = Session.API
        ManualCallTests.DialOwnExtension(Session)
        Dim phone As Control = Session.Field(Of Object)("_SoftPhoneControl")
        Dim field = Function(name As String) CType(GetType(myCCControls.SoftPhoneControl).GetField(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(phone), Control)
        Assert.True(AgentSession.Until(Function() api.Conversations.Values.Any(Function(c) c.IsManuallyCreated AndAlso c.State = VellaTo.GeneralEnums.ConversationState.Connected AndAlso c.Agent = api.Agent)), "no connected call")
        ' Scrolled to as she scrolls, the second line's button and the attached-data button: where they are and what of them shows.
        Dim panel = CType(field("_PhoneLinesPanelControl"), ScrollableControl)
        Dim attached = field("_BTN_AttachedData")
        Dim second As Control = Nothing
        Session.OnForm(Sub() second = panel.Controls.OfType(Of myCCControls.SoftPhoneLineControl)().ElementAt(1))
        Dim placed As New List(Of Drawing.Rectangle())
        For Each button In {second, attached}
            Session.OnForm(Sub()
                               Session.Field(Of ScrollableControl)("_ControlsArea").ScrollControlIntoView(phone)
                               panel.ScrollControlIntoView(button)
                               placed.Add({button.Parent.RectangleToScreen(button.Bounds), Shown(button)})
                           End Sub)
        Next
        ' Her click on the attached-data button opens the call's attached data; she closes it and hangs up.
        Assert.True(AgentSession.Until(Function() attached.Enabled), "the attached-data button is disabled")
        Session.ClickAt(attached, attached.ClientRectangle)
        Dim form = Session.Opens(Of myCCControls.AttachedDataEditForm)()
        Session.OnForm(Sub() form.Close())
        Choose("HOOKON")
        Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.IsManuallyCreated) AndAlso Not api.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.Active), 60), "the call did not end")
        ' Each showed its whole width and its middle, where her click lands.
        Assert.All(placed, Sub(p) Assert.True(p(1).Width = p(0).Width AndAlso p(1).Contains(p(0).X + p(0).Width \ 2, p(0).Y + p(0).Height \ 2), p(0).ToString() & " shows as " & p(1).ToString()))
    End Sub

    ''' <summary>
    ''' The CTI button asks for CTI mode: the phone manager releases its user, who signs on again asking for a pairing
    ''' that waits (the PBX has no peer phone); a second click cancels it.
    ''' </summary>
    <Fact>
    Public Sub TheCtiButtonTogglesTheCtiMode()
        Dim manager = Session.API.PhoneManager
        Dim cti As Object = GetType(myCCControls.SoftPhoneControl).GetField("_BTN_CTI", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Session.Field(Of Object)("_SoftPhoneControl"))
        Session.OnForm(Sub() cti.PerformClick())
        Assert.True(AgentSession.Until(Function() manager.UseInCTIMode), "no CTI mode")
        ' The mode stays while the phone signs on again (the agent API connects it anew too); her second click comes later.
        Threading.Thread.Sleep(5000)
        Assert.True(manager.UseInCTIMode, "the CTI mode did not stay")
        Session.OnForm(Sub() cti.PerformClick())
        Assert.True(AgentSession.Until(Function() Not manager.UseInCTIMode AndAlso manager.CTIState = VellaTo.GeneralEnums.CTIState.NotUsed), "still in CTI mode: " & manager.CTIState.ToString())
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
