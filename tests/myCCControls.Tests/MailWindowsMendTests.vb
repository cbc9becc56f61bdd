Imports MimeKit
Imports wellevex.EMail

Public Class MailWindowsMendTests

    <Fact>
    Public Sub AnAnswerStoredForAnotherMailLeavesTheWindowAsItIs()
        Dim api As New wellevex.Agent.AgentAPI()
        Dim windows = {"mail-1", "mail-2"}.Select(Function(guid) New myCCControls.EMailEditForm(New VellaTo.GeneralDefinitions.Struct_Conversation With {.GUID = guid, .ID = guid, .ConversationType = VellaTo.ConversationType.InboundEMail}, api)).ToList()
        Try
            windows.ForEach(Sub(w) w.Show())
            ' The answers stored for both mails, each with its attachment, as the server hands them on.
            For Each guid In {"mail-1", "mail-2"}
                Dim answer As New BodyBuilder With {.TextBody = "See the prices."}
                answer.Attachments.Add(guid & ".txt", System.Text.Encoding.ASCII.GetBytes("10 EUR"))
                api.HandleMessage(New wellevex.Tickets.Messages.MSG_CorrespondingMailFaxContent With {.GUID = guid, .ChannelType = VellaTo.GeneralEnums.ChannelType.EMail,
                                  .Data = New wellevex.Tickets.EMailData With {.Data = New MimeMessage With {.Body = answer.ToMessageBody()}.ToByteArray()}})
            Next
            ' Each window lists its own answer's attachment, once.
            For Each w In windows
                Dim table = CType(CType(w.Controls.Find("AttachmentsGridControl", True).Single(), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
                Assert.Equal(1, table.Rows.Count)
            Next
        Finally
            windows.ForEach(Sub(w) w.Dispose())
        End Try
    End Sub
End Class
