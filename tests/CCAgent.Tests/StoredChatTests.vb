''' <summary>A stored web chat found with the agent's search window and opened in the web chat window.</summary>
<Collection("Agent")>
Public Class StoredChatTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    <Fact>
    Public Sub AFoundChatShowsItsTranscript()
        ' Dave's chat with Alice: its ticket, chat, line and comment rows in the server's ticket database.
        Dim conversation = Guid.NewGuid().ToString()
        Dim tickets As New Npgsql.NpgsqlConnectionStringBuilder(Session.StandIn.Postgres) With {.Database = Session.Database.ToLowerInvariant() & "tickets"}
        Using db As New Npgsql.NpgsqlConnection(tickets.ToString())
            db.Open()
            Dim insert As New Npgsql.NpgsqlCommand("WITH t AS (INSERT INTO ""Ticket"" (""CreatedAt"") VALUES (@Now) RETURNING ""ID""), " &
                "c AS (INSERT INTO ""Chat"" (""GUID"", ""ConversationID"", ""TicketID"", ""AgentID"", ""AgentName"", ""Sender"", ""SenderName"", ""ChannelType"", ""Start"", ""End"", ""SkillID"", ""LanguageID"", ""PreviewText"") " &
                "SELECT @GUID, @GUID, ""ID"", '1', 'Alice', 'Dave', 'Dave', @Channel, @Now, @Now, 1, 1, 'Where is order 4711?' FROM t RETURNING ""ID""), " &
                "d AS (INSERT INTO ""ChatData"" (""ChatID"", ""ConversationID"", ""PeerName"", ""Message"", ""PlainText"", ""ParticipantType"", ""Time"") SELECT ""ID"", @GUID, 'Dave', 'Where is order 4711?', 'Where is order 4711?', @Customer, @Now FROM c) " &
                "INSERT INTO ""ChatComment"" (""ChatID"", ""AgentName"", ""Comment"", ""CommentDate"") SELECT ""ID"", 'Alice', 'Sent on Monday', @Now FROM c", db)
            insert.Parameters.AddWithValue("@Now", Date.Now)
            insert.Parameters.AddWithValue("@GUID", conversation)
            insert.Parameters.AddWithValue("@Channel", CInt(VellaTo.GeneralEnums.ChannelType.WebChat))
            insert.Parameters.AddWithValue("@Customer", CInt(VellaTo.ParticipantType.Customer))
            insert.ExecuteNonQuery()
        End Using
        Session.Click("BTN_Find")
        Dim find = Session.Opens(Of myCCControls.FindForm)()
        Dim control = Function(name As String) find.Controls.Find(name, True).Single()
        Session.OnForm(Sub()
                           control("SenderTextEdit").Text = "Dave"
                           CType(control("ConversationTypePopup"), DevExpress.XtraEditors.CheckedComboBoxEdit).Properties.Items.Single(Function(i) VellaTo.GeneralEnums.ChannelType.WebChat.Equals(i.Value)).CheckState = CheckState.Checked
                           CType(control("BTN_Find"), Object).PerformClick()
                       End Sub)
        Dim grid = control("TicketGrid").Controls.OfType(Of DataGridView)().Single()
        Dim row = -1
        Assert.True(AgentSession.Until(Function()
                                           Session.OnForm(Sub() row = grid.Rows.Cast(Of DataGridViewRow)().ToList().FindIndex(Function(r) r.Cells.Cast(Of DataGridViewCell)().Any(Function(c) conversation.Equals(c.Value))))
                                           Return row >= 0
                                       End Function, 120), "the chat is not found")
        ' A double click on the chat's row asks the server for its content; a web chat window opens with its line and comment.
        Session.DoubleClick(grid, row)
        Dim window As myCCControls.WebChatClientForm = Nothing
        Dim shown = Function()
                        Session.OnForm(Sub() window = Application.OpenForms.OfType(Of myCCControls.WebChatClientForm)().FirstOrDefault(Function(f) f.Controls.Find("RichEditFeed", True).Single().Text.Contains("Where is order 4711?") AndAlso f.Comments.Any(Function(c) c.Comment.Contains("Sent on Monday"))))
                        Return window IsNot Nothing
                    End Function
        Assert.True(AgentSession.Until(shown, 120), "the chat's line and comment are not shown")
        ' The agent closes the window (it stands for no conversation of hers) and the search window.
        Session.OnForm(Sub()
                           window.Close()
                           find.Close()
                       End Sub)
        Assert.True(window.IsDisposed, "the chat's window did not close")
    End Sub

End Class
