''' <summary>Alice's soft phone reports a state change of a line whose call is a known conversation with that conversation's type.</summary>
<Collection("Agent")>
Public Class LineStateMendTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>Alice dials her own extension and answers (a manual conversation), then holds the call's line: the line the server reports back holds the conversation's type.</summary>
    <Fact>
    Public Sub AHeldLineReportsItsConversationsType()
        Dim api = Session.API
        Dim before = api.Conversations.Values.Select(Function(c) c.GUID).ToList()
        ManualCallTests.DialOwnExtension(Session)
        Dim manual As VellaTo.GeneralDefinitions.Struct_Conversation = Nothing
        Dim line As wellevex.PhoneManager.BasePhoneManagerLine = Nothing
        Assert.True(AgentSession.Until(Function()
                                           manual = api.Conversations.Values.FirstOrDefault(Function(c) c.IsManuallyCreated AndAlso Not before.Contains(c.GUID))
                                           line = api.PhoneManager.PhoneLines.Values.FirstOrDefault(Function(l) manual IsNot Nothing AndAlso l.ConversationID = manual.ConversationID AndAlso l.ChannelState = VellaTo.SwyxWareRelated.ChannelState.Active)
                                           Return line IsNot Nothing
                                       End Function), "no connected manual call")
        Assert.NotEqual(VellaTo.ConversationType.Undefined, manual.ConversationType)
        line.HoldLine()
        Dim reported As VellaTo.GeneralDefinitions.Line = Nothing
        Assert.True(AgentSession.Until(Function()
                                           reported = api.Agent.Lines.FirstOrDefault(Function(l) l.ConversationID = manual.ConversationID AndAlso l.Linestate = VellaTo.SwyxWareRelated.ChannelState.OnHold)
                                           Return reported IsNot Nothing
                                       End Function), "the held line is not reported")
        Assert.True(AgentSession.Until(Function() reported.ConversationType = manual.ConversationType, 5), "the held line reports " & reported.ConversationType.ToString())
        api.PhoneManager.PhoneLines.Values.Where(Function(l) l.ChannelState <> VellaTo.SwyxWareRelated.ChannelState.Inactive).ToList().ForEach(Sub(l) l.HookOnLine())
        Assert.True(AgentSession.Until(Function() Not api.Conversations.Values.Any(Function(c) c.GUID = manual.GUID), 60), "the call did not end")
    End Sub

End Class
