Imports MimeKit
Imports VellaTo.SwyxWareRelated

''' <summary>The supervisor's client tells of a mail's review state as the server sets it.</summary>
<Collection("Agent")>
Public Class SupervisorReviewMendTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>
    ''' Bob, supervised, sends his answer to a customer's mail for review; Alice, his supervisor, accepts it and sends it
    ''' back for corrections with her window's Correct: her client is told the mail is out of review.
    ''' </summary>
    <Fact>
    Public Sub CorrectionsEndTheReview()
        Dim api = Session.API
        Dim bob = Session.Bob
        Dim states As New Concurrent.ConcurrentQueue(Of Boolean)
        Dim changed As EventHandler(Of wellevex.Client.ConversationInSupervisorReviewEventArgs) = Sub(s, e) states.Enqueue(e.State)
        AddHandler api.my_ConversationInSupervisorReviewChanged, changed
        api.SendMessage(New VellaTo.AgentMessaging.MSG_Agent_Set_IsEMailSupervised With {.AgentID = 2, .IsEMailSupervised = True})
        Dim bobs = Function() bob.Agent.Channels.Values.OfType(Of wellevex.Agent.ClientChannel)().Where(Function(c) c.ChannelType = VellaTo.GeneralEnums.ChannelType.EMail AndAlso c.Conversation IsNot Nothing).ToList()
        Dim guid As String = Nothing
        Try
            Assert.True(AgentSession.Until(Function() bob.Agent.EffectiveAgentProfile.IsEMailSupervised), "Bob is not supervised")
            api.Request_Wrapup(True)
            bob.Request_Wrapup(False)
            Assert.True(AgentSession.Until(Function() api.Agent.Wrapup AndAlso Not bob.Agent.Wrapup))
            Dim mail As New MimeMessage With {.Subject = "Order 4716", .Body = New TextPart("plain") With {.Text = "Where is my order?"}}
            mail.From.Add(MailboxAddress.Parse("customer@localhost"))
            mail.To.Add(MailboxAddress.Parse("mccmail@localhost"))
            Using smtp As New MailKit.Net.Smtp.SmtpClient()
                smtp.Connect("127.0.0.1", 25, MailKit.Security.SecureSocketOptions.None)
                smtp.Send(mail)
            End Using
            Assert.True(AgentSession.Until(Function() bobs().Any(Function(c) c.State = ChannelState.Alerting), 120), "the mail did not reach Bob")
            guid = bobs().First().Conversation.ID
            bob.AcceptSignalledTextBasedConversation()
            Assert.True(AgentSession.Until(Function() bobs().Any(Function(c) c.State = ChannelState.Active)), "Bob did not accept the mail")
            bob.Request_Review_EMail(New MimeMessage With {.Subject = "Order 4716", .Body = New TextPart("html") With {.Text = "<html><body>Bob's answer</body></html>"}}, guid, Nothing)
            Assert.True(AgentSession.Until(Function() Not bobs().Any()), "the answer stayed with Bob")
            bob.Request_Wrapup(True)
            api.Request_Wrapup(False)
            Assert.True(AgentSession.Until(Function() Session.Channels().Any(Function(c) c.State = ChannelState.Alerting AndAlso c.Conversation?.ID = guid), 60), "the answer did not reach the supervisor")
            Session.Click("BTN_AcceptTextbasedContact")
            Dim window = Session.Opens(Of myCCControls.EMailEditForm)()
            ' Correct, an element of the window's accordion, once shown with Bob's answer, clicked through the X server.
            Dim accordion = window.Controls.Find("AccordionControl", True).OfType(Of TreeView)().Single()
            Dim reply = window.Controls.Find("ReplyRichEdit", True).Single()
            Dim node As TreeNode = Nothing, bounds As Drawing.Rectangle
            Assert.True(AgentSession.Until(Function()
                                               Session.OnForm(Sub()
                                                                  node = accordion.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) n.Text = "Correct" AndAlso n.IsVisible)
                                                                  If node IsNot Nothing AndAlso Not reply.Text.Contains("Bob's answer") Then node = Nothing
                                                                  If node IsNot Nothing Then bounds = node.Bounds
                                                              End Sub)
                                               Return node IsNot Nothing
                                           End Function), "Correct is not shown")
            Session.ClickAt(accordion, bounds)
            Assert.True(AgentSession.Until(Function() states.Any()), "no review state came")
            Assert.False(states.Last(), "the mail is still in review")
        Finally
            RemoveHandler api.my_ConversationInSupervisorReviewChanged, changed
            bob.Request_Wrapup(True)
            ' A mail window left open asks whether to reject its mail: Yes.
            For Each open In Session.Open(Of myCCControls.EMailEditForm)()
                Session.OnForm(Sub() open.BeginInvoke(New Action(AddressOf open.Close)))
                Dim question As Form = Nothing
                If AgentSession.Until(Function()
                                          question = Session.Open(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                          Return question IsNot Nothing
                                      End Function, 5) Then
                    Dim yes = question.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes")
                    Session.ClickAt(yes, yes.ClientRectangle)
                End If
                AgentSession.Until(Function() open.IsDisposed, 10)
            Next
            api.SendMessage(New VellaTo.AgentMessaging.MSG_Agent_Set_IsEMailSupervised With {.AgentID = 2, .IsEMailSupervised = False})
            Dim left = If(guid Is Nothing, Nothing, api.Conversations.TryGetValue(guid))
            If left IsNot Nothing Then api.MSG_RejectConversation(left, VellaTo.GeneralEnums.RejectReason.CloseUnanswered)
            ' Her channel's Busy (sent on another connection than the corrections) may reach the server after them: she frees it.
            If Not AgentSession.Until(Function() api.Agent.Channels.Count = 0, 10) Then Session.Channels().ForEach(Sub(c) c.RequestChannelStateChange(ChannelState.Inactive))
        End Try
    End Sub

End Class
