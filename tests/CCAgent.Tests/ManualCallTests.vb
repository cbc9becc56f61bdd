''' <summary>
''' A call the agent dials from the soft phone is a manual conversation at the server (the client asks for it once
''' its line is active); it ends with the call.
''' </summary>
<Collection("Agent")>
Public Class ManualCallTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>
    ''' Alice ends her wrap-up and dials her own extension (100 in the dial box, Return): the PBX rings her second line,
    ''' and the accept button answers it.
    ''' </summary>
    Friend Shared Sub DialOwnExtension(session As AgentSession)
        Dim api = session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim box As Control = GetType(myCCControls.SoftPhoneControl).GetField("_DialStringEdit", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(session.Field(Of Object)("_SoftPhoneControl"))
        session.OnForm(Sub()
                           box.Text = "100"
                           GetType(Control).GetMethod("OnKeyUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Enter)})
                       End Sub)
        Assert.True(AgentSession.Until(Function() api.PhoneManager.HasLineInState(VellaTo.SwyxWareRelated.ChannelState.Ringing)))
        session.Click("BTN_AcceptPhoneCall")
    End Sub

    ''' <summary>Her own extension dialled and answered is a manual conversation; the line button's hang-up ends the call.</summary>
    <Fact>
    Public Sub AManualCallDialledAndHungUpLeavesNoConversation()
        Dim api = Session.API
        Dim before = api.Conversations.Values.Select(Function(c) c.GUID).ToList()
        Dim phone As Object = Session.Field(Of Object)("_SoftPhoneControl")
        DialOwnExtension(Session)
        Dim manual As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
        Assert.True(AgentSession.Until(Function()
                                           manual = api.Conversations.Values.FirstOrDefault(Function(c) c.IsManuallyCreated AndAlso Not before.Contains(c.GUID))
                                           Return manual IsNot Nothing
                                       End Function), "no manual conversation")
        ' The hang-up of the active line's button menu.
        Dim panel As Control = GetType(myCCControls.SoftPhoneControl).GetField("_PhoneLinesPanelControl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(phone)
        Dim hookOn As MenuItem = Nothing
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() hookOn = panel.Controls.OfType(Of myCCControls.SoftPhoneLineControl)().Where(Function(l) l.ClientLine IsNot Nothing AndAlso l.ClientLine.Linestate = VellaTo.SwyxWareRelated.ChannelState.Active AndAlso l.ContextMenu IsNot Nothing).SelectMany(Function(l) l.ContextMenu.MenuItems.Cast(Of MenuItem)()).FirstOrDefault(Function(m) CStr(m.Tag) = "HOOKON"))
                                           Return hookOn IsNot Nothing
                                       End Function), "no line offers the hang-up")
        Session.OnForm(Sub() hookOn.PerformClick())
        Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = manual.GUID), 60), "the manual conversation is still registered")
        ' Answered, so it had its wrap-up and classification as other calls do.
        Assert.True(manual.Connected)
    End Sub

End Class
