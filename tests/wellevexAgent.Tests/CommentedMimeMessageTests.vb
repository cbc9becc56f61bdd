Imports MimeKit
Imports wellevex.Agent
Imports wellevex.EMail

Public Class CommentedMimeMessageTests

    <Fact>
    Public Sub MessageFromSerializedBytesKeepsHeadersAndBody()
        Dim original As New MimeMessage()
        original.From.Add(New MailboxAddress("Customer", "customer@example.org"))
        original.To.Add(New MailboxAddress("Support", "support@example.org"))
        original.Subject = "Order 4711"
        original.Headers.Add("X-Ticket", "T-42")
        original.Body = New TextPart("plain") With {.Text = "Where is my order?"}

        Dim commented As New CommentedMimeMessage(original.ToByteArray())

        Assert.Equal("Order 4711", commented.Subject)
        Assert.Equal("customer@example.org", commented.From.Mailboxes.Single().Address)
        Assert.Equal("T-42", commented.Headers("X-Ticket"))
        Assert.Equal("Where is my order?", commented.TextBody.Trim())
    End Sub

End Class
