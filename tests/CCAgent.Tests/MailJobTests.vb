Imports MimeKit
Imports VellaTo.SwyxWareRelated

''' <summary>
''' An e-mail from its start: a customer writes to the mailbox of the ACD Sales (the machine's mail servers,
''' .ci/mail-setup.sh), the server fetches it by POP3 and routes it through the ACD to Alice, whose window opens it;
''' she answers and the server sends the answer by SMTP.
''' </summary>
<Collection("Agent")>
Public Class MailJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>Clicks an element of the mail window's accordion, as the agent does.</summary>
    Private Sub Click(form As myCCControls.EMailEditForm, element As String)
        Dim target = GetType(myCCControls.EMailEditForm).GetField("_" & element, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(form)
        Session.OnForm(Sub() target.GetType().GetMethod("PerformClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(target, Nothing))
    End Sub

    <Fact>
    Public Sub ACustomersMailReachesAliceWhoAnswersIt()
        Dim api = Session.API
        ' Out of the wrap-up she logs on to, Alice is free for the ACD's mails.
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim mail As New MimeMessage With {.Subject = "Order 4711", .Body = New TextPart("plain") With {.Text = "Where is my order?"}}
        mail.From.Add(MailboxAddress.Parse("customer@localhost"))
        mail.To.Add(MailboxAddress.Parse("mccmail@localhost"))
        Using smtp As New MailKit.Net.Smtp.SmtpClient()
            smtp.Connect("127.0.0.1", 25, MailKit.Security.SecureSocketOptions.None)
            smtp.Send(mail)
            smtp.Disconnect(True)
        End Using
        ' The server polls the mailbox every 30 s; the mail alerts on a mail channel of Alice's, which she accepts.
        Dim mails = Function() Session.Channels().Where(Function(c) c.ChannelType = VellaTo.GeneralEnums.ChannelType.EMail)
        Assert.True(AgentSession.Until(Function() mails().Any(Function(c) c.State = ChannelState.Alerting AndAlso c.Conversation IsNot Nothing), 120), "the mail did not reach Alice")
        Session.Click("BTN_AcceptTextbasedContact")
        Dim window = Session.Opens(Of myCCControls.EMailEditForm)()
        Assert.True(AgentSession.Until(Function() window.Text.Contains("customer@localhost [Order 4711")), window.Text)
        ' Sending an empty answer sends nothing: the window stays.
        Click(window, "BTN_SendOrReview")
        Assert.False(AgentSession.Until(Function() window.IsDisposed, 3))
        Session.OnForm(Sub() window.Controls.Find("ReplyRichEdit", True).Single().Text = "Your order is on its way.")
        Click(window, "BTN_SendOrReview")
        ' Sent, the conversation ends: its window closes and Alice's mail channel is free again.
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not mails().Any()), String.Join(",", mails().Select(Function(c) c.State)))
        ' The ticket holds the answer as sent (the server stores it once its SMTP server took it); the tickets of
        ' other tests' calls and chats hold no e-mails.
        Dim found As wellevex.Tickets.Ticket() = Nothing
        AddHandler api.TicketsReceived, Sub(sender, e) If e.RequestID = "answered" Then found = e.Tickets.ToArray()
        api.FindTickets(0, "answered")
        Assert.True(AgentSession.Until(Function() found IsNot Nothing))
        Assert.Contains(found.Where(Function(t) t.EMails IsNot Nothing).SelectMany(Function(t) t.EMails), Function(m) m.SenderType = VellaTo.SenderType.Agent AndAlso m.State = wellevex.Tickets.WorkingState.Closed AndAlso m.PlainText.Contains("on its way"))
    End Sub

End Class
