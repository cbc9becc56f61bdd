''' <summary>
''' Alice's Record button records each of her connected lines, also one whose call has no conversation (a direct call
''' rung in).
''' </summary>
<Collection("Agent")>
Public Class RecordingMendTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XSetInputFocus Lib "libX11" (display As IntPtr, window As IntPtr, revertTo As Integer, time As IntPtr) As Integer
    Private Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>
    ''' Alice dials 211 from her dial box and 211 answers (a manual call of Sales, which allows manual recordings); 212
    ''' calls her directly and she takes it on her second line; she clicks Record: both lines record.
    ''' </summary>
    <Fact>
    Public Sub RecordRecordsALineWithoutConversationToo()
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim called As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim caller As New IpPbx.CLMgrLib.ClientLineMgrClass()
        Dim names As String = Nothing
        called.RegisterUserEx("127.0.0.1", "127.0.0.1", "211", "", 0, 0, names)
        caller.RegisterUserEx("127.0.0.1", "127.0.0.1", "212", "", 0, 0, names)
        Try
            Dim box As Control = GetType(myCCControls.SoftPhoneControl).GetField("_DialStringEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(Session.Field(Of Object)("_SoftPhoneControl"))
            Dim area = Session.Field(Of ScrollableControl)("_ControlsArea")
            Session.OnForm(Sub() area.AutoScrollPosition = New Drawing.Point(-area.AutoScrollPosition.X, area.PointToClient(box.PointToScreen(Drawing.Point.Empty)).Y - area.AutoScrollPosition.Y))
            Dim handle As IntPtr
            Session.OnForm(Sub() handle = Session.Form.Handle)
            XSetInputFocus(X, handle, 2, IntPtr.Zero)
            Session.ClickAt(box, box.ClientRectangle)
            AgentSession.Press("2", "1", "1")
            Assert.True(AgentSession.Until(Function() box.Text = "211", 5), "the dial box shows " & box.Text)
            AgentSession.Press("Return")
            Dim first = called.DispGetLine(0)
            Assert.True(AgentSession.Until(Function() first.DispState = VellaTo.SwyxWareRelated.ChannelState.Ringing), "211 does not ring")
            Threading.Thread.Sleep(2000)
            first.DispHookOff()
            Assert.True(AgentSession.Until(Function() api.Conversations.Values.Any(Function(c) c.IsManuallyCreated AndAlso c.Connected)), "no manual call")
            caller.DispGetLine(0).DispDial("100")
            Dim second As wellevex.PhoneManager.BasePhoneManagerLine = Nothing
            Assert.True(AgentSession.Until(Function()
                                               second = api.PhoneManager.PhoneLines.Values.FirstOrDefault(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Ringing)
                                               Return second IsNot Nothing
                                           End Function), "212's call does not ring Alice")
            second.HookOffLine()
            Assert.True(AgentSession.Until(Function() second.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Active), "Alice did not take 212's call")
            Dim record = Session.Field(Of Control)("_BTN_Record")
            Assert.True(AgentSession.Until(Function() record.Enabled), "the record button is disabled")
            Session.ClickAt(record, record.ClientRectangle)
            Assert.True(AgentSession.Until(Function() api.PhoneManager.PhoneLines.Values.Where(Function(l) l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Active).All(Function(l) l.IsRecording), 10), "a connected line is not recorded")
        Finally
            called.ReleaseUserEx()
            caller.ReleaseUserEx()
        End Try
    End Sub

End Class
