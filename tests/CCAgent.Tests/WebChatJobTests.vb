Imports Microsoft.AspNet.SignalR.Client

''' <summary>
''' A web chat: a visitor on the server's SignalR hub (chatHub, as the served SignalR client) asks for Sales in
''' English; the server offers it to Alice on a channel of hers, and she answers it from the chat window.
''' </summary>
<Collection("Agent")>
Public Class WebChatJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>The text of the chat window's control.</summary>
    Private Function Text(chat As Form, control As String) As String
        Dim shown As String = Nothing
        Session.OnForm(Sub() shown = chat.Controls.Find(control, True).Single().Text)
        Return shown
    End Function

    ''' <summary>Closes the chat window as the agent does and answers its question whether to end the chat.</summary>
    Friend Sub Close(chat As Form, answer As String)
        Session.Form.BeginInvoke(New Action(Sub() chat.Close()))
        Dim question As Form = Nothing
        Assert.True(AgentSession.Until(Function()
                                           question = Session.Open(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                           Return question IsNot Nothing
                                       End Function), "the chat window did not ask")
        Dim button = question.Controls.OfType(Of Button)().Single(Function(b) b.Text.Replace("&", "") = answer)
        Session.OnForm(Sub() button.PerformClick())
        ' The window's closing has ended once it has cleared its flag (or it is gone).
        Dim closing = GetType(myCCControls.WebChatClientForm).GetField("IsClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Assert.True(AgentSession.Until(Function() chat.IsDisposed OrElse Not CBool(closing.GetValue(chat))))
    End Sub

    ''' <summary>
    ''' The visitor asks for a chat (and writes the first line, if given); it is offered on a channel of Alice's, she
    ''' accepts it and the chat window opens. What the visitor is sent is kept in answers.
    ''' </summary>
    Friend Function Accept(visitor As HubConnection, name As String, answers As Concurrent.ConcurrentQueue(Of String), Optional firstLine As String = Nothing) As IHubProxy
        Dim api = Session.API
        ' After a logon the server may hold her in wrap-up: she ends it, so the chat may reach her.
        If AgentSession.Until(Function() api.Agent.Wrapup, 5) Then api.Request_Wrapup(False)
        Assert.True(AgentSession.Until(Function() Not api.Agent.Wrapup))
        Dim hub = visitor.CreateHubProxy("chatHub")
        hub.On(Of String, String)("AddMessage", Sub(participant, html) answers.Enqueue(participant & ": " & html))
        visitor.Start().Wait()
        Assert.True(hub.Invoke(Of Boolean)("Register", name, "Sales", "English").Result)
        If firstLine IsNot Nothing Then hub.Invoke("AddMessage", firstLine).Wait()
        Assert.True(AgentSession.Until(Function() Session.Channels().Any(Function(c) c.State = VellaTo.SwyxWareRelated.ChannelState.Alerting AndAlso c.Conversation?.Sender = name)), "no chat was offered")
        Session.Click("BTN_AcceptTextbasedContact")
        Return hub
    End Function

    ''' <summary>Alice types the text into the chat window's answer box and presses Enter.</summary>
    Private Sub Answer(chat As Form, typed As String)
        Session.OnForm(Sub()
                           Dim box = chat.Controls.Find("RichEditMyText", True).Single()
                           box.Text = typed
                           GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {New KeyEventArgs(Keys.Return)})
                       End Sub)
    End Sub

    ''' <summary>Clicks the middle of the control (or of its tool strip item) through the X server.</summary>
    Private Sub ClickOn(control As Control, Optional item As ToolStripItem = Nothing)
        If item Is Nothing Then Session.ClickAt(control, control.ClientRectangle) Else Session.ClickAt(item.Owner, item.Bounds)
    End Sub

    Private Declare Function XOpenDisplay Lib "libX11" (name As IntPtr) As IntPtr
    Private Declare Function XSetInputFocus Lib "libX11" (display As IntPtr, window As IntPtr, revertTo As Integer, time As IntPtr) As Integer
    Private Declare Function XFlush Lib "libX11" (display As IntPtr) As Integer
    Private Shared ReadOnly X As IntPtr = XOpenDisplay(IntPtr.Zero)

    ''' <summary>Gives the window the keyboard through the X server (RevertToParent, now), as a window manager does on a click into it.</summary>
    Private Sub GiveKeyboard(window As Form)
        Dim handle As IntPtr
        Session.OnForm(Sub() handle = window.Handle)
        XSetInputFocus(X, handle, 2, IntPtr.Zero)
        XFlush(X)
    End Sub

    <Fact>
    Public Sub AVisitorsWebChatIsAnsweredFromTheChatWindow()
        Dim answers As New Concurrent.ConcurrentQueue(Of String)
        Using visitor As New HubConnection("http://127.0.0.1:6010/")
            Dim hub = Accept(visitor, "Eve", answers)
            Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
            Assert.Equal("Eve", chat.WebChat.Sender)
            ' The visitor's text shows there; Alice's answer, typed there, reaches the visitor.
            hub.Invoke("AddMessage", "Is anyone there?").Wait()
            Assert.True(AgentSession.Until(Function() Text(chat, "RichEditFeed").Contains("Is anyone there?")))
            ' It stands in a row of its own below the header: time, peer, intrusion mode, then the text in its column.
            Assert.Matches("\tEve\t[^\t\r\n]*\tIs anyone there\?", Text(chat, "RichEditFeed"))
            Answer(chat, "Alice here, how can I help?")
            Assert.True(AgentSession.Until(Function() answers.Any(Function(a) a.StartsWith("Alice: ") AndAlso a.Contains("Alice here, how can I help?"))), String.Join(" | ", answers))
            ' Closing the window asks whether to end the chat: No keeps it open, Yes ends Alice's channel.
            Close(chat, "No")
            Assert.False(chat.IsDisposed)
            Close(chat, "Yes")
            Assert.True(AgentSession.Until(Function() chat.IsDisposed AndAlso Not Session.Channels().Any(Function(c) c.Conversation?.Sender = "Eve")), "the chat's channel did not end")
        End Using
    End Sub

    <Fact>
    Public Sub AnEmptyAnswerIsNotSent()
        Dim answers As New Concurrent.ConcurrentQueue(Of String)
        Using visitor As New HubConnection("http://127.0.0.1:6010/")
            Accept(visitor, "Mallory", answers)
            Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
            ' The window has the keyboard, as a window manager gives it on the click into the box. Return with nothing typed
            ' sends nothing and leaves the box focused, also when the chat's signalling popup closes by itself meanwhile:
            ' the visitor gets only the answer typed after it, without a new click.
            GiveKeyboard(chat)
            ClickOn(chat.Controls.Find("RichEditMyText", True).Single())
            AgentSession.Press("Return")
            Assert.False(AgentSession.Until(Function() answers.Any(Function(a) a.StartsWith("Alice: ")), 3), String.Join(" | ", answers))
            Assert.True(AgentSession.Until(Function() Not Session.Open(Of DevExpress.XtraBars.Alerter.AlertForm)().Any()), "the signalling popup did not close")
            AgentSession.Press("h", "e", "l", "l", "o", "Return")
            Assert.True(AgentSession.Until(Function() answers.Any(Function(a) a.StartsWith("Alice: ") AndAlso a.Contains("hello"))), String.Join(" | ", answers))
            Assert.Single(answers.Where(Function(a) a.StartsWith("Alice: ")))
            Close(chat, "Yes")
        End Using
    End Sub

    <Fact>
    Public Sub AVisitorsLineBeforeTheAcceptIsInTheChatWindow()
        Using visitor As New HubConnection("http://127.0.0.1:6010/")
            Accept(visitor, "Trent", New Concurrent.ConcurrentQueue(Of String), "Is anyone there?")
            Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
            Assert.True(AgentSession.Until(Function() Text(chat, "RichEditFeed").Contains("Is anyone there?")))
            Close(chat, "Yes")
        End Using
    End Sub

    <Fact>
    Public Sub AnAnswerAfterACommentReachesTheVisitor()
        Dim answers As New Concurrent.ConcurrentQueue(Of String)
        Using visitor As New HubConnection("http://127.0.0.1:6010/")
            Accept(visitor, "Peggy", answers)
            Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
            ' Alice opens the ribbon's page and clicks Comment; she types the comment into its edit form and clicks OK.
            Dim ribbon = chat.Controls.Find("MainRibbon", True).Single()
            Dim page As ToolStripMenuItem = Nothing, comment As ToolStripItem = Nothing
            Session.OnForm(Sub()
                               page = DirectCast(ribbon, MenuStrip).Items.OfType(Of ToolStripMenuItem)().Single(Function(m) m.DropDownItems.OfType(Of ToolStripItem)().Any(Function(i) i.Text = "Comment"))
                               comment = page.DropDownItems.OfType(Of ToolStripItem)().Single(Function(i) i.Text = "Comment")
                           End Sub)
            ClickOn(ribbon, page)
            Assert.True(AgentSession.Until(Function() comment.Visible))
            ClickOn(ribbon, comment)
            Dim edit As Form = Nothing
            Assert.True(AgentSession.Until(Function()
                                               edit = Session.Open(Of Form)().FirstOrDefault(Function(f) f.Controls.OfType(Of myCCControls.CommentEditControl)().Any())
                                               Return edit IsNot Nothing AndAlso edit.Visible
                                           End Function), "the comment's edit form did not open")
            ClickOn(edit.Controls.Find("CommentRichEdit", True).Single())
            AgentSession.Press("c", "a", "l", "l", " ", "b", "a", "c", "k")
            Assert.True(AgentSession.Until(Function() Text(edit, "CommentRichEdit") = "call back"))
            ClickOn(edit.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.OfType(Of Button)().Single(Function(b) b.Text = "OK"))
            Assert.True(AgentSession.Until(Function() Not edit.Visible), "the edit form did not close")
            ' The grid shows the comment's text; the answer she then types into the answer box reaches the visitor.
            Dim grid = chat.Controls.Find("CommentsGridControl", True).Single().Controls.OfType(Of DataGridView)().Single()
            Dim shown As String = Nothing
            Session.OnForm(Sub() shown = CStr(grid.Rows(0).Cells(grid.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.DataPropertyName = "Comment").Index).FormattedValue))
            Assert.Equal("call back", shown.Trim())
            ClickOn(chat.Controls.Find("RichEditMyText", True).Single())
            AgentSession.Press("h", "e", "l", "l", "o", "Return")
            Assert.True(AgentSession.Until(Function() answers.Any(Function(a) a.StartsWith("Alice: ") AndAlso a.Contains("hello"))), String.Join(" | ", answers))
            Close(chat, "Yes")
        End Using
    End Sub

    <Fact>
    Public Sub ABoilerplateChosenInTheChatWindowReachesTheVisitor()
        Dim answers As New Concurrent.ConcurrentQueue(Of String)
        Using visitor As New HubConnection("http://127.0.0.1:6010/")
            Accept(visitor, "Victor", answers)
            Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
            ' The title names the chat's skill and language; the list shows the two boilerplates of Sales's web chats.
            Dim title As String = Nothing
            Session.OnForm(Sub() title = chat.Text)
            Assert.EndsWith("Victor[ Sales, English]", title)
            Dim grid = chat.Controls.Find("BoilerPlateGrid", True).Single().Controls.OfType(Of DataGridView)().Single()
            Dim greeting = Function()
                               Dim row = -1
                               Assert.True(AgentSession.Until(Function()
                                                                  Session.OnForm(Sub() row = If(grid.Rows.Count = 2, grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) r.Cells(grid.Columns.Cast(Of DataGridViewColumn)().Single(Function(c) c.DataPropertyName = "Boilerplate").Index).FormattedValue.ToString() = "Greeting").Index, -1))
                                                                  Return row >= 0
                                                              End Function), "the boilerplates are not listed")
                               Return row
                           End Function
            ' A double click puts the greeting's text, her name filled in, once into the answer box (fetched the first
            ' time, at hand the second); in the box, Return sends it.
            For Each time In {1, 2}
                Session.DoubleClick(grid, greeting())
                Assert.True(AgentSession.Until(Function() Text(chat, "RichEditMyText").Trim() = "Hello, this is Alice."), Text(chat, "RichEditMyText"))
                ClickOn(chat.Controls.Find("RichEditMyText", True).Single())
                AgentSession.Press("Return")
                Assert.True(AgentSession.Until(Function() answers.Where(Function(a) a.StartsWith("Alice: ") AndAlso a.Contains("Hello, this is Alice.")).Count() = time), String.Join(" | ", answers))
            Next
            Close(chat, "Yes")
        End Using
    End Sub

    ''' <summary>
    ''' Bob takes Oscar's chat; Alice, a supervisor, opens it from her conversations list's Monitoring menu (a right click
    ''' on its row), steps her window's intrusion mode to Whisper and types a line there: it reaches Bob, not Oscar.
    ''' </summary>
    <Fact>
    Public Sub ASupervisorsWhisperDoesNotReachTheVisitor()
        Dim api = Session.API, bob = Session.Bob
        Dim answers As New Concurrent.ConcurrentQueue(Of String), told As New Concurrent.ConcurrentQueue(Of String)
        AddHandler bob.my_AgentChatMessageReceived, Sub(sender, e) told.Enqueue(e.Message.HtmlMessage)
        api.Request_Wrapup(True)
        bob.Request_Wrapup(False)
        Try
            Assert.True(AgentSession.Until(Function() api.Agent.Wrapup AndAlso Not bob.Agent.Wrapup))
            Using visitor As New HubConnection("http://127.0.0.1:6010/")
                Dim hub = visitor.CreateHubProxy("chatHub")
                hub.On(Of String, String)("AddMessage", Sub(participant, html) answers.Enqueue(participant & ": " & html))
                visitor.Start().Wait()
                Assert.True(hub.Invoke(Of Boolean)("Register", "Oscar", "Sales", "English").Result)
                ' Bob's connection changes his channels meanwhile: read again when it did.
                Dim bobs = Function(state As VellaTo.SwyxWareRelated.ChannelState)
                               Do
                                   Try
                                       Return bob.Agent.Channels.Values.OfType(Of wellevex.Agent.ClientChannel)().FirstOrDefault(Function(c) c.Conversation?.Sender = "Oscar" AndAlso c.State = state)
                                   Catch ex As InvalidOperationException
                                   End Try
                               Loop
                           End Function
                Assert.True(AgentSession.Until(Function() bobs(VellaTo.SwyxWareRelated.ChannelState.Alerting) IsNot Nothing, 60), "the chat was not offered to Bob")
                bob.AcceptSignalledTextBasedConversation()
                ' He asks for its lines, as his chat window does: new lines reach him from then on.
                Assert.True(AgentSession.Until(Function() bobs(VellaTo.SwyxWareRelated.ChannelState.Active) IsNot Nothing), "Bob did not accept the chat")
                bob.Request_WebChatFeed(bobs(VellaTo.SwyxWareRelated.ChannelState.Active).Conversation.GUID)
                ' Alice right-clicks the chat's row in her conversations list and chooses the Monitoring menu's first mode.
                Dim list = Session.Field(Of Control)("_ConversationsControl").Controls.Find("ListViewGrid", True).Single()
                Dim grid = list.Controls.OfType(Of DataGridView)().Single(), menu As DevExpress.Utils.Menu.DXPopupMenu = Nothing, row = -1
                AddHandler CType(CType(list, DevExpress.XtraGrid.GridControl).MainView, DevExpress.XtraGrid.Views.Grid.GridView).PopupMenuShowing, Sub(sender, e) menu = e.Menu
                Assert.True(AgentSession.Until(Function()
                                                   Session.OnForm(Sub() row = grid.Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) "Oscar".Equals(c.Value))).Select(Function(r) r.Index).DefaultIfEmpty(-1).First())
                                                   Return row >= 0
                                               End Function), "the chat is not listed")
                Session.OnForm(Sub() Session.Field(Of ScrollableControl)("_ControlsArea").ScrollControlIntoView(Session.Field(Of Control)("_ConversationsControl")))
                Dim cells As Drawing.Rectangle
                Session.OnForm(Sub() cells = grid.GetRowDisplayRectangle(row, True))
                Session.ClickAt(grid, cells, button:=3)
                Assert.True(AgentSession.Until(Function() menu IsNot Nothing AndAlso menu.Items.OfType(Of DevExpress.Utils.Menu.DXSubMenuItem)().Any()), "no Monitoring menu")
                Session.OnForm(Sub()
                                   menu.HidePopup()
                                   menu.Items.OfType(Of DevExpress.Utils.Menu.DXSubMenuItem)().First().Items(0).PerformClick()
                               End Sub)
                Dim chat = Session.Opens(Of myCCControls.WebChatClientForm)()
                For Each mode In {VellaTo.GeneralEnums.IntrusionMode.Listen, VellaTo.GeneralEnums.IntrusionMode.Whisper}
                    Session.Click("BTN_IncreaseIntrusionMode", chat)
                    Assert.True(AgentSession.Until(Function() chat.WebChat.IntrusionMode = mode), chat.WebChat.IntrusionMode.ToString())
                Next
                Answer(chat, "Offer him the discount")
                Assert.True(AgentSession.Until(Function() told.Any(Function(t) t.Contains("Offer him the discount"))), String.Join(" | ", told))
                Assert.False(AgentSession.Until(Function() answers.Any(Function(a) a.Contains("Offer him the discount")), 3), String.Join(" | ", answers))
                Session.OnForm(Sub() chat.Close())
                bobs(VellaTo.SwyxWareRelated.ChannelState.Active).RequestChannelStateChange(VellaTo.SwyxWareRelated.ChannelState.Inactive)
                Assert.True(AgentSession.Until(Function() chat.IsDisposed AndAlso bobs(VellaTo.SwyxWareRelated.ChannelState.Active) Is Nothing), "the chat did not end")
            End Using
        Finally
            bob.Request_Wrapup(True)
        End Try
    End Sub

End Class
