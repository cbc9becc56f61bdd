''' <summary>A number the server learned as a skill-language target is no manual call, though no conversation holds the call.</summary>
<Collection("Agent")>
Public Class SkillLanguageTargetMendTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XSetInputFocus Lib "libX11" (display As IntPtr, window As IntPtr, revertTo As Integer, time As IntPtr) As Integer
    Private Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>
    ''' The routing script queues a Sales call in English to 204 while Alice is in wrap-up: 204 is Sales's target. Out of
    ''' her wrap-up she dials 204 from her dial box and 204 answers: no manual conversation is registered.
    ''' </summary>
    <Fact>
    Public Sub ADialledTargetIsNoManualConversation()
        Dim api = Session.API
        api.Request_Wrapup(True)
        Assert.True(AgentSession.Until(Function() api.Agent.Wrapup))
        Dim acd As New Global.ACD.ACD("127.0.0.1")
        acd.RegisterEx3("4716", "201", "204", "Sales", "English")
        acd.ManualOpen = True
        acd.CalendarOpen = True
        acd.QueueCall()
        Assert.True(AgentSession.Until(Function() api.SkillLanguageTargets.Any(0, "204")), "204 is no target")
        acd.Unregister()
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim before = api.Conversations.Values.Select(Function(c) c.GUID).ToList()
        Dim manager As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        manager.RegisterUserEx("127.0.0.1", "127.0.0.1", "204", "", 0, 0, names)
        Try
            Dim box As Control = GetType(myCCControls.SoftPhoneControl).GetField("_DialStringEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Session.Field(Of Object)("_SoftPhoneControl"))
            Dim area = Session.Field(Of ScrollableControl)("_ControlsArea")
            Session.OnForm(Sub() area.AutoScrollPosition = New Drawing.Point(-area.AutoScrollPosition.X, area.PointToClient(box.PointToScreen(Drawing.Point.Empty)).Y - area.AutoScrollPosition.Y))
            Dim handle As IntPtr
            Session.OnForm(Sub() handle = Session.Form.Handle)
            XSetInputFocus(X, handle, 2, IntPtr.Zero)
            Session.ClickAt(box, box.ClientRectangle)
            AgentSession.Press("2", "0", "4")
            Assert.True(AgentSession.Until(Function() box.Text = "204", 5), "the dial box shows " & box.Text)
            AgentSession.Press("Return")
            Dim line = manager.DispGetLine(0)
            Assert.True(AgentSession.Until(Function() line.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing), "204 does not ring")
            Threading.Thread.Sleep(2000)
            line.DispHookOff()
            Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.Any(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Active)), "Alice's line is not connected")
            Assert.False(AgentSession.Until(Function() api.Conversations.Values.Any(Function(c) c.IsManuallyCreated AndAlso Not before.Contains(c.GUID)), 10), "a manual conversation was registered")
            line.DispHookOn()
            Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.All(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Inactive)), "a line is off hook")
        Finally
            manager.ReleaseUserEx()
        End Try
    End Sub

End Class
