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

    ''' <summary>Clicks an element (a group or one of its items) of the mail window's accordion, once shown, through the X server.</summary>
    Private Sub ClickElement(form As myCCControls.EMailEditForm, element As String)
        Dim accordion = form.Controls.Find("AccordionControl", True).OfType(Of TreeView)().Single()
        Dim node As TreeNode = Nothing, bounds As Drawing.Rectangle
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub()
                                                              node = accordion.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)().Prepend(n)).FirstOrDefault(Function(n) n.Tag.Name = element AndAlso n.IsVisible)
                                                              If node IsNot Nothing Then bounds = node.Bounds
                                                          End Sub)
                                           Return node IsNot Nothing
                                       End Function), element & " is not shown")
        Session.ClickAt(accordion, bounds)
    End Sub

    ''' <summary>Answers the window's question Yes with a click on its button.</summary>
    Private Sub AnswerYes()
        Dim question As Form = Nothing
        Assert.True(AgentSession.Until(Function()
                                           question = Session.Open(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                           Return question IsNot Nothing
                                       End Function), "no question asked")
        Dim yes = question.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes")
        Session.ClickAt(yes, yes.ClientRectangle)
    End Sub

    ''' <summary>Alice's mail channels.</summary>
    Private Function Mails() As IEnumerable(Of wellevex.Agent.ClientChannel)
        Return Session.Channels().Where(Function(c) c.ChannelType = VellaTo.GeneralEnums.ChannelType.EMail)
    End Function

    ''' <summary>A customer's mail (customer@localhost) to Sales's mailbox alone (not to its Cc).</summary>
    Private Shared Sub Send(subject As String, Optional body As MimeEntity = Nothing, Optional prepare As Action(Of MimeMessage) = Nothing)
        Dim mail As New MimeMessage With {.Subject = subject, .Body = If(body, New TextPart("plain") With {.Text = "Where is my order?"})}
        mail.From.Add(MailboxAddress.Parse("customer@localhost"))
        mail.To.Add(MailboxAddress.Parse("mccmail@localhost"))
        prepare?.Invoke(mail)
        Using smtp As New MailKit.Net.Smtp.SmtpClient()
            smtp.Connect("127.0.0.1", 25, MailKit.Security.SecureSocketOptions.None)
            smtp.Send(mail, mail.From.Mailboxes.Single(), mail.To.Mailboxes)
            smtp.Disconnect(True)
        End Using
    End Sub

    ''' <summary>The customer's mail (Send), accepted by Alice: its window, once it shows the mail.</summary>
    Private Function Accept(subject As String, Optional body As MimeEntity = Nothing, Optional prepare As Action(Of MimeMessage) = Nothing) As myCCControls.EMailEditForm
        Dim api = Session.API
        ' Out of the wrap-up she logs on to, Alice is free for the ACD's mails.
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Send(subject, body, prepare)
        ' The server polls the mailbox every 30 s; the mail alerts on a mail channel of Alice's, which she accepts (again
        ' while it alerts and no window opened).
        Assert.True(AgentSession.Until(Function() Mails().Any(Function(c) c.State = ChannelState.Alerting AndAlso c.Conversation IsNot Nothing), 120), "the mail did not reach Alice")
        Dim window As myCCControls.EMailEditForm = Nothing
        Assert.True(AgentSession.Until(Function()
                                           Session.Click("BTN_AcceptTextbasedContact")
                                           Return AgentSession.Until(Function()
                                                                         window = Session.Open(Of myCCControls.EMailEditForm)().FirstOrDefault()
                                                                         Return window IsNot Nothing
                                                                     End Function, 10)
                                       End Function, 60), "the mail's window did not open")
        Assert.True(AgentSession.Until(Function() window.Text.Contains("customer@localhost [" & subject)), window.Text)
        Return window
    End Function

    <Fact>
    Public Sub ACustomersMailReachesAliceWhoAnswersIt()
        Dim api = Session.API
        Dim window = Accept("Order 4711")
        ' Sending an empty answer sends nothing: the window stays.
        Click(window, "BTN_SendOrReview")
        Assert.False(AgentSession.Until(Function() window.IsDisposed, 3))
        Session.OnForm(Sub() window.Controls.Find("ReplyRichEdit", True).Single().Text = "Your order is on its way.")
        Click(window, "BTN_SendOrReview")
        ' Sent, the conversation ends: its window closes and Alice's mail channel is free again.
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
        ' The ticket holds the answer as sent (the server stores it once its SMTP server took it); the tickets of
        ' other tests' calls and chats hold no e-mails.
        Dim found As wellevex.Tickets.Ticket() = Nothing
        AddHandler api.TicketsReceived, Sub(sender, e) If e.RequestID = "answered" Then found = e.Tickets.ToArray()
        api.FindTickets(0, "answered")
        Assert.True(AgentSession.Until(Function() found IsNot Nothing))
        Assert.Contains(found.Where(Function(t) t.EMails IsNot Nothing).SelectMany(Function(t) t.EMails), Function(m) m.SenderType = VellaTo.SenderType.Agent AndAlso m.State = wellevex.Tickets.WorkingState.Closed AndAlso m.PlainText.Contains("on its way"))
    End Sub

    <Fact>
    Public Sub AliceAnswersAMailWithTwoBoilerplates()
        Dim window = Accept("Order 4712")
        ' The window's accordion shows its elements, the mail's expanded (Send among them); its reply editor shows, beside
        ' it Sales's boilerplates for e-mails: each card's caption is the boilerplate's name, its field the text.
        Dim accordion = window.Controls.Find("AccordionControl", True).OfType(Of TreeView)().Single()
        Dim reply = window.Controls.Find("ReplyRichEdit", True).Single()
        Dim grid = window.Controls.Find("BoilerplateGridControl", True).Single().Controls.OfType(Of DataGridView)().Single()
        Dim send As TreeNode = Nothing, shown = False, cards As String() = {}, text As String = Nothing
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub()
                                                              send = accordion.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).FirstOrDefault(Function(n) n.Text = "Send")
                                                              shown = reply.Visible AndAlso send IsNot Nothing AndAlso send.IsVisible
                                                              cards = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) $"{r.HeaderCell.Value}: {r.Cells.Cast(Of DataGridViewCell)().Single(Function(c) c.Visible).FormattedValue}").ToArray()
                                                          End Sub)
                                           Return shown AndAlso cards.OrderBy(Function(c) c).SequenceEqual({"Goodbye: Goodbye!", "Greeting: Hello, this is Alice."})
                                       End Function), $"editor shown {shown}, cards {String.Join(" | ", cards)}")
        ' Chosen one after the other (a double click), the two stand on paragraphs of their own.
        For Each name In {"Greeting", "Goodbye"}
            Dim card = Array.FindIndex(cards, Function(c) c.StartsWith(name & ": "))
            Session.DoubleClick(grid, card)
            Assert.True(AgentSession.Until(Function()
                                               Session.OnForm(Sub() text = reply.Text)
                                               Return text.Contains(cards(card).Substring(name.Length + 2))
                                           End Function), text)
        Next
        Assert.Contains("Hello, this is Alice." & vbLf & "Goodbye!" & vbLf, text)
        ' Sent by its element: the window closes.
        Dim bounds As Drawing.Rectangle
        Session.OnForm(Sub() bounds = send.Bounds)
        Session.ClickAt(accordion, bounds)
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
    End Sub

    <Fact>
    Public Sub AParkedMailsWindowClosesAndAliceTakesItUpAgain()
        Dim window = Accept("Order 4713")
        Session.OnForm(Sub() window.Controls.Find("ReplyRichEdit", True).Single().Text = "Draft for order 4713")
        ' Parked, the mail leaves Alice: its window closes, and her list shows it.
        ClickElement(window, "BTN_ParkOrCorrect")
        Assert.True(AgentSession.Until(Function() window.IsDisposed), "the window stayed open")
        Dim grid = Session.Field(Of Control)("_ConversationsControl").Controls.Find("ListViewGrid", True).Single().Controls.OfType(Of DataGridView)().Single()
        Dim row = -1, parked = $"|{CInt(VellaTo.GeneralEnums.ConversationState.Park)}|customer@localhost|"
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() row = grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value)).Contains(parked)).Select(Function(r) r.Index).DefaultIfEmpty(-1).First())
                                           Return row >= 0
                                       End Function), "the parked mail is not listed")
        ' She scrolls her window's panels to the list; a double click on its row takes it up again: its window opens
        ' again, and she sends her answer.
        Session.OnForm(Sub() Session.Field(Of ScrollableControl)("_ControlsArea").ScrollControlIntoView(Session.Field(Of Control)("_ConversationsControl")))
        Session.DoubleClick(grid, row)
        Dim again As myCCControls.EMailEditForm = Nothing
        Assert.True(AgentSession.Until(Function()
                                           If Mails().Any(Function(c) c.State = ChannelState.Alerting) Then Session.Click("BTN_AcceptTextbasedContact")
                                           again = Session.Open(Of myCCControls.EMailEditForm)().FirstOrDefault()
                                           Return again IsNot Nothing AndAlso again.Text.Contains("[Order 4713")
                                       End Function, 60), "the parked mail did not open again")
        Session.OnForm(Sub() again.Controls.Find("ReplyRichEdit", True).Single().Text = "Your order is on its way.")
        Click(again, "BTN_SendOrReview")
        Assert.True(AgentSession.Until(Function() again.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
    End Sub

    <Fact>
    Public Sub ARejectedMailsWindowCloses()
        Dim window = Accept("Order 4714")
        ClickElement(window, "BTN_Reject")
        AnswerYes()
        Assert.True(AgentSession.Until(Function() window.IsDisposed), "the window stayed open")
        ' Rejected, it is offered again to Sales's free agent, Alice; accepted, she closes it as answered: it ends, its window closes.
        Assert.True(AgentSession.Until(Function() Mails().Any(Function(c) c.State = ChannelState.Alerting), 60), "the rejected mail was not offered again")
        Session.Click("BTN_AcceptTextbasedContact")
        window = Session.Opens(Of myCCControls.EMailEditForm)()
        Assert.True(AgentSession.Until(Function() window.Text.Contains("[Order 4714")), window.Text)
        ClickElement(window, "BTN_CloseAsAnswered")
        AnswerYes()
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
    End Sub

    <Fact>
    Public Sub AliceOpensAMailsAttachments()
        ' The customer's mail brings an invoice along.
        Dim body As New BodyBuilder With {.TextBody = "Is my invoice right?"}
        body.Attachments.Add("invoice-1.txt", System.Text.Encoding.UTF8.GetBytes("Invoice 1: 10 EUR"))
        Dim window = Accept("Invoice 1", body.ToMessageBody())
        Dim grid = window.Controls.Find("AttachmentsGridControl", True).Single()
        Dim rows = grid.Controls.OfType(Of DataGridView)().Single()
        ' A click on the Attachments group opens it, one on its received attachments shows them: the invoice.
        ClickElement(window, "Attachments_Accordion")
        ClickElement(window, "BTN_AddedAttachements")
        Dim shown = False, files As String() = {}
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub()
                                                              shown = grid.Visible
                                                              files = rows.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(CType(r.DataBoundItem, Data.DataRowView)("FileName"))).ToArray()
                                                          End Sub)
                                           Return shown AndAlso files.Contains("invoice-1.txt")
                                       End Function), $"grid shown {shown}, files {String.Join(",", files)}")
        ' Back in the mail, Alice answers: the window closes.
        ClickElement(window, "EMail_Accordion")
        Session.OnForm(Sub() window.Controls.Find("ReplyRichEdit", True).Single().Text = "Your invoice is right.")
        ClickElement(window, "BTN_SendOrReview")
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
    End Sub

    ''' <summary>Bob's mail channels.</summary>
    Private Function BobsMails() As IEnumerable(Of wellevex.Agent.ClientChannel)
        Do
            Try
                Return Session.Bob.Agent.Channels.Values.OfType(Of wellevex.Agent.ClientChannel)().Where(Function(c) c.ChannelType = VellaTo.GeneralEnums.ChannelType.EMail).ToList()
            Catch ex As InvalidOperationException
            End Try
        Loop
    End Function

    <Fact>
    Public Sub ASupervisedAgentsAnswerReachesASupervisorWhoSendsIt()
        Dim api = Session.API
        Dim bob = Session.Bob
        ' Alice, a supervisor, has Bob's e-mail answers reviewed (her agents list's SuperviseOn sends this).
        api.SendMessage(New VellaTo.AgentMessaging.MSG_Agent_Set_IsEMailSupervised With {.AgentID = 2, .IsEMailSupervised = True})
        Try
            Assert.True(AgentSession.Until(Function() bob.Agent.EffectiveAgentProfile.IsEMailSupervised), "Bob is not supervised")
            ' Alice in wrap-up, Bob ready: the customer's mail reaches Bob, who accepts it.
            api.Request_Wrapup(True)
            bob.Request_Wrapup(False)
            Assert.True(AgentSession.Until(Function() api.Agent.Wrapup AndAlso Not bob.Agent.Wrapup))
            Send("Order 4715", New TextPart("plain") With {.Text = "When does it ship?"})
            Assert.True(AgentSession.Until(Function() BobsMails().Any(Function(c) c.State = ChannelState.Alerting AndAlso c.Conversation IsNot Nothing), 120), "the mail did not reach Bob")
            Dim guid = BobsMails().First().Conversation.ID
            bob.AcceptSignalledTextBasedConversation()
            Assert.True(AgentSession.Until(Function() BobsMails().Any(Function(c) c.State = ChannelState.Active)), "Bob did not accept the mail")
            ' Bob sends his answer for review: it leaves him, his mail channel is free.
            Dim answer As New MimeMessage With {.Subject = "Order 4715", .Body = New TextPart("html") With {.Text = "<html><body>Bob answers order 4715: it ships Monday</body></html>"}}
            bob.Request_Review_EMail(answer, guid, Nothing)
            Assert.True(AgentSession.Until(Function() Not BobsMails().Any()), String.Join(",", BobsMails().Select(Function(c) c.State)))
            ' Out of her wrap-up the supervisor is offered it; accepted, her window opens in the review view: Bob's answer
            ' in its editor, its elements Send and Correct.
            api.Request_Wrapup(False)
            Assert.True(AgentSession.Until(Function() Mails().Any(Function(c) c.State = ChannelState.Alerting AndAlso c.Conversation?.ID = guid), 60), "the answer did not reach the supervisor")
            Session.Click("BTN_AcceptTextbasedContact")
            Dim window = Session.Opens(Of myCCControls.EMailEditForm)()
            Dim reply = window.Controls.Find("ReplyRichEdit", True).Single()
            Dim accordion = window.Controls.Find("AccordionControl", True).OfType(Of TreeView)().Single()
            Dim text As String = Nothing, elements As String() = {}
            Assert.True(AgentSession.Until(Function()
                                               Session.OnForm(Sub()
                                                                  text = reply.Text
                                                                  elements = accordion.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Where(Function(n) n.IsVisible).Select(Function(n) n.Text).ToArray()
                                                              End Sub)
                                               Return text.Contains("Bob answers order 4715") AndAlso elements.Contains("Send") AndAlso elements.Contains("Correct")
                                           End Function), $"editor {text}, elements {String.Join(",", elements)}")
            ' She sends it: the window closes, and the ticket holds the answer as sent to the customer.
            ClickElement(window, "BTN_SendOrReview")
            Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
            Dim found As wellevex.Tickets.Ticket() = Nothing
            AddHandler api.TicketsReceived, Sub(sender, e) If e.RequestID = "reviewed" Then found = e.Tickets.ToArray()
            Assert.True(AgentSession.Until(Function()
                                               found = Nothing
                                               api.FindTickets(0, "reviewed")
                                               AgentSession.Until(Function() found IsNot Nothing, 10)
                                               Return found IsNot Nothing AndAlso found.Where(Function(t) t.EMails IsNot Nothing).SelectMany(Function(t) t.EMails).Any(Function(m) m.SenderType = VellaTo.SenderType.Agent AndAlso m.State = wellevex.Tickets.WorkingState.Closed AndAlso m.PlainText.Contains("order 4715: it ships Monday"))
                                           End Function, 60), "the answer was not sent")
        Finally
            bob.Request_Wrapup(True)
            api.SendMessage(New VellaTo.AgentMessaging.MSG_Agent_Set_IsEMailSupervised With {.AgentID = 2, .IsEMailSupervised = False})
        End Try
    End Sub

    <Fact>
    Public Sub ReplyToAllReachesTheCc()
        ' The customer's mail names a second local account as Cc (the customer's own copy is not sent there).
        Dim mailbox = "/var/mail/postgres"
        Dim before = If(System.IO.File.Exists(mailbox), New System.IO.FileInfo(mailbox).Length, 0)
        Dim window = Accept("Order 4715", prepare:=Sub(m) m.Cc.Add(MailboxAddress.Parse("postgres@localhost")))
        Session.OnForm(Sub() window.Controls.Find("ReplyRichEdit", True).Single().Text = "Your order is on its way.")
        ClickElement(window, "BTN_SendAllOrReview")
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
        ' The answer reaches the Cc's mailbox.
        Dim received = ""
        Assert.True(AgentSession.Until(Function()
                                           If Not System.IO.File.Exists(mailbox) Then Return False
                                           Using file As New System.IO.FileStream(mailbox, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite), reader As New System.IO.StreamReader(file)
                                               file.Seek(before, System.IO.SeekOrigin.Begin)
                                               received = reader.ReadToEnd()
                                           End Using
                                           Return received.Contains("Order 4715")
                                       End Function, 60), received)
    End Sub

    <Fact>
    Public Sub AMailTransferredToSalesLeavesAliceForBob()
        Dim api = Session.API
        Dim window = Accept("Order 4716")
        ' Alice takes a wrap-up, Bob is free: Sales's free agent is Bob.
        Dim bob = Session.Bob
        api.Request_Wrapup(True)
        bob.Request_Wrapup(False)
        Try
            Assert.True(AgentSession.Until(Function() api.Agent.Wrapup AndAlso Not bob.Agent.Wrapup))
            ' In the Transfer pane, a click on the tile Sales.
            ClickElement(window, "Transfer_Accordion")
            Dim tile As Control = Nothing
            Assert.True(AgentSession.Until(Function()
                                               Session.OnForm(Sub() tile = window.Controls.Find("Sales", True).Where(Function(c) c.Visible).SelectMany(Function(c) c.Controls.Find("Target", True)).FirstOrDefault(Function(c) c.Visible))
                                               Return tile IsNot Nothing
                                           End Function), "no tile Sales")
            Session.ClickAt(tile, tile.ClientRectangle)
            ' The mail leaves Alice: its window closes, her mail channel is free; it is offered to Bob, who closes it.
            Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
            Dim offered As wellevex.Agent.ClientChannel = Nothing
            Assert.True(AgentSession.Until(Function()
                                               offered = BobsMails().FirstOrDefault(Function(c) c.State = ChannelState.Alerting AndAlso c.Conversation IsNot Nothing)
                                               Return offered IsNot Nothing
                                           End Function, 60), "the mail was not offered to Bob")
            bob.MSG_RejectConversation(offered.Conversation, VellaTo.GeneralEnums.RejectReason.CloseUnanswered)
            Assert.True(AgentSession.Until(Function() Not BobsMails().Any()))
        Finally
            bob.Request_Wrapup(True)
        End Try
    End Sub

    <Fact>
    Public Sub AMailClosedAsAnsweredIsClosedInItsTicketAndListedInItsHistory()
        Dim api = Session.API
        Dim first As MimeMessage = Nothing
        Dim window = Accept("Order 4717", New TextPart("plain") With {.Text = "Is order 4717 paid?"}, Sub(m) first = m)
        ClickElement(window, "BTN_CloseAsAnswered")
        AnswerYes()
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
        ' Its ticket row is closed (the server finds the tickets of closed mails).
        Dim found As wellevex.Tickets.Ticket() = Nothing
        AddHandler api.TicketsReceived, Sub(sender, e) If e.RequestID = "closed as answered" Then found = If(e.Tickets?.ToArray(), {})
        api.FindTickets(0, "closed as answered")
        Assert.True(AgentSession.Until(Function() found IsNot Nothing))
        Assert.Contains(found.Where(Function(t) t.EMails IsNot Nothing).SelectMany(Function(t) t.EMails), Function(m) m.State = wellevex.Tickets.WorkingState.Closed AndAlso m.PlainText.Contains("order 4717 paid"))
        ' The customer writes again, in reply to his mail (so in its ticket): the window's History lists his first
        ' mail; a double click opens it read-only.
        window = Accept("Re: Order 4717", New TextPart("plain") With {.Text = "When does it come?"}, Sub(m) m.InReplyTo = first.MessageId)
        ClickElement(window, "History_Accordion")
        Dim history = window.Controls.Find("TicketView", True).Except(window.Controls.Find("FindControl", True).Single().Controls.Find("TicketView", True)).Single()
        Dim grid = history.Controls.Find("TicketGrid", True).Single().Controls.OfType(Of DataGridView)().Single()
        Dim rows As String() = {}, shown = False
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub()
                                                              shown = grid.Visible
                                                              rows = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToArray()
                                                          End Sub)
                                           Return shown AndAlso rows.Any(Function(r) r.Contains("order 4717 paid"))
                                       End Function), $"grid shown {shown}, rows {String.Join(" / ", rows)}")
        Session.DoubleClick(grid, Array.FindIndex(rows, Function(r) r.Contains("order 4717 paid")))
        Dim earlier As myCCControls.EMailEditForm = Nothing
        Assert.True(AgentSession.Until(Function()
                                           earlier = Session.Open(Of myCCControls.EMailEditForm)().FirstOrDefault(Function(f) f IsNot window)
                                           Return earlier IsNot Nothing
                                       End Function), "the earlier mail did not open")
        Session.OnForm(Sub() earlier.Close())
        ClickElement(window, "EMail_Accordion")
        ClickElement(window, "BTN_CloseAsAnswered")
        AnswerYes()
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()), String.Join(",", Mails().Select(Function(c) c.State)))
    End Sub

    <Fact>
    Public Sub TheTransferPaneListsTheAgentsThatChangedWhileItWasHidden()
        Dim window = Accept("Order 4718")
        ' While the Transfer pane is hidden, Bob logs on and his state changes (so do the rows of its agent list).
        Dim bob = Session.Bob
        For Each wrapup In {False, True, False, True}
            bob.Request_Wrapup(wrapup)
            Assert.True(AgentSession.Until(Function() bob.Agent.Wrapup = wrapup))
        Next
        ' The list's table is changed on the window's thread alone (its paint reads it there), from the first pass on.
        Dim list = CType(window.Controls.Find("AgentSwitchBoard", True).Single().Controls.Find("ListViewGrid", True).Single(), DevExpress.XtraGrid.GridControl)
        Dim ui As Threading.Thread = Nothing, elsewhere = 0
        Session.OnForm(Sub() ui = Threading.Thread.CurrentThread)
        AddHandler CType(list.DataSource, DataTable).RowChanged, Sub(sender, e) If Threading.Thread.CurrentThread IsNot ui Then Threading.Interlocked.Increment(elsewhere)
        ClickElement(window, "Transfer_Accordion")
        ' Its agent list, as drawn (each row read through the grid's binding, as its paint reads it), lists Bob.
        Dim grid = list.Controls.OfType(Of DataGridView)().Single()
        Dim rows As String() = {}
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub()
                                                              grid.Refresh()
                                                              rows = grid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) String.Join("|", r.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.FormattedValue))).ToArray()
                                                          End Sub)
                                           Return grid.Visible AndAlso rows.Any(Function(r) r.Contains("Bob"))
                                       End Function), "rows " & String.Join(" / ", rows))
        Assert.Equal(0, elsewhere)
        Mails().ToList().ForEach(Sub(c) Session.API.MSG_RejectConversation(c.Conversation, VellaTo.GeneralEnums.RejectReason.CloseUnanswered))
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Mails().Any()))
    End Sub

End Class
