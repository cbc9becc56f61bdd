Imports System.Runtime.CompilerServices
Imports MimeKit

Namespace Global.wellevex.EMail

    ''' <summary>
    ''' MimeKit helpers shared by the server, the agent, the controls and the ticket parts: messages
    ''' to and from bytes, message IDs, and address lists typed as text (comma or semicolon separated).
    ''' </summary>
    Public Module MimeExtensions

        <Extension>
        Public Function ToByteArray(message As MimeMessage) As Byte()
            Using stream As New System.IO.MemoryStream()
                message.WriteTo(stream)
                Return stream.ToArray()
            End Using
        End Function

        <Extension>
        Public Function ToMimeMessage(data As Byte()) As MimeMessage
            Using stream As New System.IO.MemoryStream(data)
                Return MimeMessage.Load(stream)
            End Using
        End Function

        ''' <summary>A Message-Id header value without its angle brackets and blanks, as MimeMessage.MessageId gives it.</summary>
        <Extension>
        Public Function CleanMimeMessageID(messageId As String) As String
            If String.IsNullOrEmpty(messageId) Then Return messageId
            Return messageId.Trim().TrimStart("<"c).TrimEnd(">"c).Trim()
        End Function

        ''' <summary>The addresses of the text; throws ParseException when the text is no address list. Empty text gives an empty list.</summary>
        <Extension>
        Public Function ParseInternetAddressList(addresses As String) As InternetAddressList
            If String.IsNullOrWhiteSpace(addresses) Then Return New InternetAddressList()
            Return InternetAddressList.Parse(addresses)
        End Function

        ''' <summary>As ParseInternetAddressList, but text that is no address list gives an empty list.</summary>
        <Extension>
        Public Function GetInternetAddressList(addresses As String) As InternetAddressList
            Dim list As InternetAddressList = Nothing
            If Not String.IsNullOrWhiteSpace(addresses) AndAlso InternetAddressList.TryParse(addresses, list) Then Return list
            Return New InternetAddressList()
        End Function

        ''' <summary>The first mailbox of the text; throws when the text holds none.</summary>
        <Extension>
        Public Function GetFirstMailboxAddress(addresses As String) As MailboxAddress
            Return ParseInternetAddressList(addresses).Mailboxes.First()
        End Function

        ''' <summary>True when the mailbox's address reads back as one address with a local part and a domain.</summary>
        <Extension>
        Public Function HasAddressWithCorrectSyntax(mailbox As MailboxAddress) As Boolean
            If mailbox Is Nothing OrElse String.IsNullOrWhiteSpace(mailbox.Address) Then Return False
            Dim parsed As MailboxAddress = Nothing
            Return MailboxAddress.TryParse(mailbox.Address, parsed) AndAlso
                parsed.Address = mailbox.Address AndAlso
                Not String.IsNullOrEmpty(parsed.LocalPart) AndAlso
                Not String.IsNullOrEmpty(parsed.Domain)
        End Function

    End Module

End Namespace
