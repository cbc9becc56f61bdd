Imports VellaTo
Imports wellevex.EMail
Imports MimeKit

''' <summary>
''' Extended MimeMessage regarding Comments
''' </summary>
Public Class CommentedMimeMessage
    Inherits MimeMessage

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Creates instance from serialized MimeMessage
    ''' </summary>
    ''' <param name="SerializedMessage"></param>
    ''' <remarks></remarks>
    Public Sub New(SerializedMessage() As Byte)
        MyBase.New()
        ' A Nothing byte array leaves an empty message.
        If SerializedMessage Is Nothing Then Exit Sub
        Dim Message As MimeMessage = SerializedMessage.ToMimeMessage()
        createCommentedMessage(Message)
    End Sub

    ''' <summary>
    ''' Creates instance from MimeMessage
    ''' </summary>
    ''' <param name="MimeMessage"></param>
    ''' <remarks></remarks>
    Public Sub New(MimeMessage As MimeMessage)
        MyBase.New()
        createCommentedMessage(MimeMessage)
    End Sub

    ''' <summary>
    ''' The first exception stops the copy where it occurred and is passed on to the caller.
    ''' </summary>
    Private Sub createCommentedMessage(Message As MimeMessage)
        Try
            Attachments.ToList.Clear()
            Attachments.ToList.AddRange(Message.Attachments)
            ' Cleared first so the source headers are not added on top of the existing ones.
            Headers.Clear()
            For Each Header In Message.Headers
                Headers.Add(Header)
            Next
            Body = Message.Body
            BodyParts.ToList.Clear()
            BodyParts.ToList.AddRange(Message.BodyParts)
            [Date] = Message.Date
            Importance = Message.Importance
            InReplyTo = Message.InReplyTo
            Priority = Message.Priority
            ResentDate = Message.ResentDate
            ' Skipped when the source has none. Any value from the copied headers is kept.
            If Message.ResentMessageId IsNot Nothing Then ResentMessageId = Message.ResentMessageId
            ResentSender = Message.ResentSender
            Sender = Message.Sender
            Subject = Message.Subject
            XPriority = Message.XPriority
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Not filled by any constructor. It stays Nothing until assigned.
    ''' </summary>
    Public Property Comments As IEnumerable(Of Struct_Comment)

    Public Property SenderType As SenderType
End Class
