Imports MimeKit
Imports VellaTo.SwyxWareRelated

''' <summary>
''' Faxes: a fax gateway delivers a received fax as a mail with its PDF to the fax mailbox of the ACD Sales
''' (mccfax, .ci/mail-setup.sh); the server fetches it by POP3 and offers it to Alice, whose window opens it. A fax Alice
''' creates opens its window, and sent, it goes out as a mail by SMTP.
''' </summary>
<Collection("Agent")>
Public Class FaxJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>
    ''' Rows before the server starts: Alice takes Sales's faxes, and her contact matrix lets her create them (and
    ''' dial Sales's calls: her dial box's skill, RecordingJobTests); Sales
    ''' fetches its faxes (English by default) from the fax mailbox, which starts empty; the server's fax sender (FAXSenderEmail) is fax@localhost.
    ''' </summary>
    Public Shared Sub Prepare(server As ServerHost.ServerDatabase)
        If System.IO.File.Exists("/var/mail/mccfax") Then System.IO.File.WriteAllText("/var/mail/mccfax", "")
        server.StandIn.Execute(server.Database, "UPDATE AgentSkills SET SkillLevelFax = 1 WHERE AgentID = 1")
        server.StandIn.Execute(server.Database, "UPDATE SkillConfigurations SET FAXPOPServer = '127.0.0.1', FAXPOPPort = 110, FAXPOPUser = 'mccfax', FAXPOPPassword = 'mccfax', FAXPOPSSL = 0, UseSpecificFaxPOPSettings = 1 WHERE ID = 1")
        server.StandIn.Execute(server.Database, "UPDATE ServerConfiguration SET DefaultLanguageFAX = 1, FAXSenderEmail = 'fax@localhost' WHERE ID = 1")
        Using connection As New SqlClient.SqlConnection(server.ConnectionString)
            connection.Open()
            Dim matrix As New SqlClient.SqlCommand("UPDATE Agents SET QualifiedContactMatrix = @Matrix WHERE ID = 1", connection)
            matrix.Parameters.AddWithValue("@Matrix", wellevex.Serializer.ProtoBufSerializer.Serialize(New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry) From {{1, New VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry With {.Fax = True, .Phonecall = True}}}))
            matrix.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>Alice's fax channels.</summary>
    Private Function Faxes() As IEnumerable(Of wellevex.Agent.ClientChannel)
        Return Session.Channels().Where(Function(c) c.ChannelType = VellaTo.GeneralEnums.ChannelType.Fax)
    End Function

    ''' <summary>Clicks an element of the fax window's accordion, once shown, through the X server.</summary>
    Private Sub ClickElement(form As myCCControls.EMailEditForm, element As String)
        Dim accordion = form.Controls.Find("AccordionControl", True).OfType(Of TreeView)().Single()
        Dim node As TreeNode = Nothing
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() node = accordion.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)().Prepend(n)).FirstOrDefault(Function(n) n.Tag.Name = element AndAlso n.IsVisible))
                                           Return node IsNot Nothing
                                       End Function), element & " is not shown")
        Dim bounds As Drawing.Rectangle
        Session.OnForm(Sub() bounds = node.Bounds)
        Session.ClickAt(accordion, bounds)
    End Sub

    <Fact>
    Public Sub AFaxReachesAliceWhoseWindowShowsIt()
        Dim api = Session.API
        AgentSession.Until(Function() api.Agent.Wrapup, 5)
        api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        ' The gateway's mail: its text and the fax as a PDF.
        Dim body As New BodyBuilder With {.TextBody = "Fax from +49 30 1234567, 1 page"}
        body.Attachments.Add("fax-4711.pdf", System.Text.Encoding.ASCII.GetBytes("%PDF-1.4" & vbLf & "%%EOF" & vbLf))
        Dim fax As New MimeMessage With {.Subject = "Fax 4711", .Body = body.ToMessageBody()}
        fax.From.Add(MailboxAddress.Parse("faxgateway@localhost"))
        fax.To.Add(MailboxAddress.Parse("mccfax@localhost"))
        Using smtp As New MailKit.Net.Smtp.SmtpClient()
            smtp.Connect("127.0.0.1", 25, MailKit.Security.SecureSocketOptions.None)
            smtp.Send(fax)
            smtp.Disconnect(True)
        End Using
        ' Fetched within the server's 30 s, it alerts on Alice's fax channel; her text button accepts it, and its window opens.
        Assert.True(AgentSession.Until(Function() Faxes().Any(Function(c) c.State = ChannelState.Alerting AndAlso c.Conversation IsNot Nothing), 120), "the fax did not reach Alice")
        Dim window As myCCControls.EMailEditForm = Nothing
        Assert.True(AgentSession.Until(Function()
                                           If Faxes().Any(Function(c) c.State = ChannelState.Alerting) Then Session.Click("BTN_AcceptTextbasedContact")
                                           window = Session.Open(Of myCCControls.EMailEditForm)().FirstOrDefault()
                                           Return window IsNot Nothing
                                       End Function, 60), "the fax's window did not open: " & String.Join(",", Faxes().Select(Function(c) c.State)))
        Assert.True(AgentSession.Until(Function() window.Text.Contains("faxgateway@localhost [Fax 4711")), window.Text)
        ' Its attachments: the PDF.
        ClickElement(window, "Attachments_Accordion")
        ClickElement(window, "BTN_AddedAttachements")
        Dim rows = window.Controls.Find("AttachmentsGridControl", True).Single().Controls.OfType(Of DataGridView)().Single()
        Dim files As String() = {}
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() files = rows.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(CType(r.DataBoundItem, Data.DataRowView)("FileName"))).ToArray())
                                           Return files.Contains("fax-4711.pdf")
                                       End Function), String.Join(",", files))
        ' She closes it as answered (Yes to the window's question): the fax ends, its window closes.
        ClickElement(window, "EMail_Accordion")
        ClickElement(window, "BTN_CloseAsAnswered")
        Dim question As Form = Nothing
        Assert.True(AgentSession.Until(Function()
                                           question = Session.Open(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                           Return question IsNot Nothing
                                       End Function), "no question asked")
        Dim yes = question.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = "Yes")
        Session.ClickAt(yes, yes.ClientRectangle)
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Faxes().Any()), String.Join(",", Faxes().Select(Function(c) c.State)))
    End Sub

    <Fact>
    Public Sub AFaxAliceCreatesIsSent()
        ' Her text button's menu: a fax for a qualified skill opens the create form, whose OK waits for a recipient.
        Dim item As MenuItem = Nothing
        ' The menu is built once her configuration has come after the logon.
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() item = Session.Field(Of Control)("_BTN_AcceptTextbasedContact").ContextMenu?.MenuItems.Cast(Of MenuItem)().SingleOrDefault(Function(i) i.Tag.ToString() = "QualifiedFax"))
                                           Return item IsNot Nothing
                                       End Function), "no fax in her text button's menu")
        Session.OnForm(Sub() item.PerformClick())
        Dim create = Session.Opens(Of myCCControls.CreateTextBasedContactForm)()
        Dim ok = create.Controls.Find("OK_Button", True).Single()
        Assert.False(ok.Enabled)
        ' The gateway's address as recipient (a local mailbox here).
        Dim mailbox = "/var/mail/postgres"
        Dim before = If(System.IO.File.Exists(mailbox), New System.IO.FileInfo(mailbox).Length, 0)
        Session.OnForm(Sub()
                           create.Controls.Find("RecipientTextEdit", True).Single().Text = "postgres@localhost"
                           create.Controls.Find("SubjectTextEdit", True).Single().Text = "Offer 17"
                       End Sub)
        Assert.True(AgentSession.Until(Function() ok.Enabled))
        Session.ClickAt(ok, ok.ClientRectangle)
        ' The server gives her a fax channel: its window opens; she writes and sends the fax, and the window closes.
        Dim window = Session.Opens(Of myCCControls.EMailEditForm)()
        Session.OnForm(Sub() window.Controls.Find("ReplyRichEdit", True).Single().Text = "Our offer 17: 10 EUR")
        ClickElement(window, "BTN_SendOrReview")
        Assert.True(AgentSession.Until(Function() window.IsDisposed AndAlso Not Faxes().Any()), String.Join(",", Faxes().Select(Function(c) c.State)))
        ' It reaches the recipient's mailbox.
        Dim received = ""
        Assert.True(AgentSession.Until(Function()
                                           If Not System.IO.File.Exists(mailbox) Then Return False
                                           Using file As New System.IO.FileStream(mailbox, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite), reader As New System.IO.StreamReader(file)
                                               file.Seek(before, System.IO.SeekOrigin.Begin)
                                               received = reader.ReadToEnd()
                                           End Using
                                           Return received.Contains("Subject: Offer 17") AndAlso received.Contains("Our offer 17")
                                       End Function, 60), received)
    End Sub
End Class
