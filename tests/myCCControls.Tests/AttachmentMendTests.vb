Imports MimeKit
Imports wellevex.EMail

Public Class AttachmentMendTests

    <Fact>
    Public Sub AnAttachmentDeletedFromTheStoredAnswerIsNotSent()
        Dim api As New wellevex.Agent.AgentAPI()
        Dim conversation As New VellaTo.GeneralDefinitions.Struct_Conversation With {.GUID = "mail-1", .ID = "mail-1", .ConversationType = VellaTo.ConversationType.InboundEMail}
        Dim answer As New BodyBuilder With {.TextBody = "See the prices."}
        answer.Attachments.Add("prices.txt", System.Text.Encoding.ASCII.GetBytes("10 EUR"))
        Using form As New myCCControls.EMailEditForm(conversation, api) With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(0, 0)}
            form.Show()
            ' The answer stored for the conversation, with its attachment, as the server hands it on.
            api.HandleMessage(New wellevex.Tickets.Messages.MSG_CorrespondingMailFaxContent With {.GUID = "mail-1", .ChannelType = VellaTo.GeneralEnums.ChannelType.EMail,
                              .Data = New wellevex.Tickets.EMailData With {.Data = New MimeMessage With {.Body = answer.ToMessageBody()}.ToByteArray()}})
            Dim grid = form.Controls.Find("AttachmentsGridControl", True).Single().Controls.OfType(Of DataGridView)().Single()
            Dim table = CType(CType(grid.Parent, DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Assert.Equal(1, table.Rows.Count)
            ' The Attachments group opened with a click shows the row.
            Dim accordion = form.Controls.Find("AccordionControl", True).OfType(Of TreeView)().Single()
            Dim group = accordion.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Tag.Name = "Attachments_Accordion")
            ClickAt(accordion, New Drawing.Point(group.Bounds.X + group.Bounds.Width \ 2, group.Bounds.Y + group.Bounds.Height \ 2), 1)
            Assert.True(Pump(Function() grid.Visible AndAlso grid.Rows.Count = 1), "the attachments are not shown")
            ' The agent picks the row and deletes it from its context menu (its one item).
            Dim cell = grid.GetCellDisplayRectangle(grid.Columns.Cast(Of DataGridViewColumn)().First(Function(c) c.Visible).Index, 0, True)
            Dim at = New Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2)
            ClickAt(grid, at, 1)
            ClickAt(grid, at, 3)
            ClickAt(grid, New Drawing.Point(at.X + 30, at.Y + 10), 1)
            Assert.True(Pump(Function() table.Rows.Count = 0), "the row was not deleted")
            Assert.DoesNotContain(form.GetCurrentCommentedMimeMessage().Attachments, Function(a) a.ContentDisposition?.FileName = "prices.txt")
        End Using
    End Sub

    ''' <summary>Clicks the point of the control with the mouse button, through the X server.</summary>
    Private Shared Sub ClickAt(control As Control, point As Drawing.Point, button As Integer)
        Application.DoEvents()
        Dim at = control.PointToScreen(point)
        Using xdotool = Process.Start(New ProcessStartInfo("xdotool", $"mousemove {at.X} {at.Y} click {button}") With {.UseShellExecute = False})
            Pump(Function() xdotool.HasExited)
        End Using
        Pump(Function() False, 500)
    End Sub

    ''' <summary>Runs the window's messages until the condition holds or the time is up; gives the condition.</summary>
    Private Shared Function Pump(condition As Func(Of Boolean), Optional milliseconds As Integer = 10000) As Boolean
        Dim watch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        Loop While watch.ElapsedMilliseconds < milliseconds
        Return condition()
    End Function
End Class
