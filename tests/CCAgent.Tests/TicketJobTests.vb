''' <summary>
''' The agent's search window asking the server's ticket database, a found call's recording in the player, and the
''' window's lists of agents and conversations as the server fills them.
''' </summary>
<Collection("Agent")>
Public Class TicketJobTests

    Private ReadOnly Session As AgentSession

    Public Sub New(session As AgentSession)
        Me.Session = session
        Assert.True(AgentSession.Until(Function() session.LoggedOn, 120), "the agent is not logged on")
    End Sub

    ''' <summary>A call of Carol's that Alice recorded (two seconds): its ticket, call and recording rows in the server's ticket database.</summary>
    Private Function StoreRecordedCall() As String
        Dim wav As New IO.MemoryStream()
        Using writer As New NAudio.Wave.WaveFileWriter(wav, New NAudio.Wave.WaveFormat(8000, 16, 1))
            writer.Write(New Byte(31999) {}, 0, 32000)
        End Using
        Dim conversation = Guid.NewGuid().ToString()
        Dim tickets As New Npgsql.NpgsqlConnectionStringBuilder(Session.StandIn.Postgres) With {.Database = Session.Database.ToLowerInvariant() & "tickets"}
        Using db As New Npgsql.NpgsqlConnection(tickets.ToString())
            db.Open()
            Dim insert As New Npgsql.NpgsqlCommand("WITH t AS (INSERT INTO ""Ticket"" (""CreatedAt"") VALUES (@Now) RETURNING ""ID""), " &
                "c AS (INSERT INTO ""PhoneCall"" (""GUID"", ""ConversationID"", ""TicketID"", ""AgentID"", ""AgentName"", ""Sender"", ""SenderName"", ""ChannelType"", ""Start"", ""End"", ""SkillID"", ""LanguageID"", ""RecordedLength"", ""FileExtension"", ""FileSize"") " &
                "SELECT @GUID, @GUID, ""ID"", '1', 'Alice', '+4930555201', 'Carol', @Channel, @Now, @Now, 1, 1, @Length, 'wav', @Size FROM t RETURNING ""ID"") " &
                "INSERT INTO ""PhoneCallData"" (""Data"", ""PhoneCallId"") SELECT @Data, ""ID"" FROM c", db)
            insert.Parameters.AddWithValue("@Now", Date.Now)
            insert.Parameters.AddWithValue("@GUID", conversation)
            insert.Parameters.AddWithValue("@Channel", CInt(VellaTo.GeneralEnums.ChannelType.PhoneCall))
            insert.Parameters.AddWithValue("@Length", TimeSpan.FromSeconds(2))
            insert.Parameters.AddWithValue("@Size", CInt(wav.ToArray().Length))
            insert.Parameters.AddWithValue("@Data", wav.ToArray())
            insert.ExecuteNonQuery()
        End Using
        Return conversation
    End Function

    ''' <summary>The rows a grid shows, each its cells' values joined by "|".</summary>
    Private Function Rows(grid As Control) As List(Of String)
        Dim shown As New List(Of String)
        Session.OnForm(Sub() shown = grid.Controls.OfType(Of DataGridView)().Single().Rows.Cast(Of DataGridViewRow)().Select(Function(row) String.Join("|", row.Cells.Cast(Of DataGridViewCell)().Select(Function(c) c.Value))).ToList())
        Return shown
    End Function

    ''' <summary>Calls a protected handler of a control, as the control's own input calls it.</summary>
    Private Sub Raise(control As Control, handler As String, e As EventArgs)
        Session.OnForm(Sub() control.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e}))
    End Sub

    <Fact>
    Public Sub AFoundCallsRecordingIsPlayed()
        Dim recorded = StoreRecordedCall()
        Session.Click("BTN_Find")
        Dim find = Session.Opens(Of myCCControls.FindForm)()
        Dim control = Function(name As String) find.Controls.Find(name, True).Single()
        Dim search = control("BTN_Find")
        ' Fewer than three characters before the % : the search is refused until the sender is corrected.
        Session.OnForm(Sub() control("SenderTextEdit").Text = "Ca%")
        Raise(control("SenderTextEdit"), "OnValidating", New ComponentModel.CancelEventArgs())
        Assert.False(search.Enabled)
        Session.OnForm(Sub() control("SenderTextEdit").Text = "Carol%")
        Raise(control("SenderTextEdit"), "OnValidating", New ComponentModel.CancelEventArgs())
        Assert.True(search.Enabled)
        Session.OnForm(Sub()
                           CType(control("ConversationTypePopup"), DevExpress.XtraEditors.CheckedComboBoxEdit).Properties.Items.Single(Function(i) VellaTo.GeneralEnums.ChannelType.PhoneCall.Equals(i.Value)).CheckState = CheckState.Checked
                           CType(search, Object).PerformClick()
                       End Sub)
        Dim found = control("TicketGrid")
        Assert.True(AgentSession.Until(Function() Rows(found).Any(Function(r) r.Contains(recorded))), String.Join(Environment.NewLine, Rows(found)))
        ' A double click on the call asks the server for its recording; the player opens with it and plays it.
        Session.DoubleClick(found.Controls.OfType(Of DataGridView)().Single(), 0)
        Dim player = Session.Opens(Of PlayerForm)()
        Session.Click("BTN_PlayToMe", player)
        Dim position = CType(player.Controls.Find("TrackBarControl", True).Single(), DevExpress.XtraEditors.TrackBarControl)
        Assert.True(AgentSession.Until(Function() position.Properties.Maximum = 2), CStr(position.Properties.Maximum))
        Session.OnForm(Sub()
                           player.Close()
                           find.Close()
                       End Sub)
    End Sub

    <Fact>
    Public Sub TheListsShowTheAgentsAndConversations()
        Dim list = Function(name As String) Session.Field(Of Control)(name).Controls.Find("ListViewGrid", True).Single()
        ' Bob logs on: he is in Alice's list of agents.
        Dim bob = Session.Bob
        Assert.True(AgentSession.Until(Function() Rows(list("_AgentsControl")).Any(Function(r) r.StartsWith("Bob|"))), String.Join(Environment.NewLine, Rows(list("_AgentsControl"))))
        ' As painted, her own row is bold; Bob's is not (plain or italic, as the responsibility filter has it).
        Dim grid = list("_AgentsControl").Controls.OfType(Of DataGridView)().Single()
        Dim bold As New Concurrent.ConcurrentDictionary(Of String, Boolean)
        Dim painted As DataGridViewCellFormattingEventHandler = Sub(sender, e) If e.RowIndex >= 0 Then bold(CStr(grid.Rows(e.RowIndex).Cells(0).Value)) = e.CellStyle.Font.Bold
        Session.OnForm(Sub()
                           Session.Field(Of ScrollableControl)("_ControlsArea").ScrollControlIntoView(Session.Field(Of Control)("_AgentsControl"))
                           AddHandler grid.CellFormatting, painted
                           grid.Invalidate()
                       End Sub)
        Dim seen = AgentSession.Until(Function() bold.ContainsKey("Bob") AndAlso bold.Any(Function(r) r.Key = "Alice" AndAlso r.Value))
        Session.OnForm(Sub() RemoveHandler grid.CellFormatting, painted)
        Assert.True(seen, String.Join(", ", bold))
        Assert.False(bold("Bob"))
        ' A call the routing script keeps in the closed ACD is in the list while the server holds it.
        Dim acd As New Global.ACD.ACD("127.0.0.1")
        acd.RegisterEx3("4712", "203", "300", "Sales", "English")
        Assert.True(acd.IsRegistered)
        acd.ManualOpen = False
        acd.QueueCall()
        Dim listed = Function() Rows(list("_ConversationsControl")).Any(Function(r) r.Contains("|203|"))
        Assert.True(AgentSession.Until(listed), String.Join(Environment.NewLine, Rows(list("_ConversationsControl"))))
        acd.Unregister()
        Assert.True(AgentSession.Until(Function() Not listed()))
    End Sub

End Class
