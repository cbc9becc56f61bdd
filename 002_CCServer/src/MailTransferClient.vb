' Wraps a MimeKit message and sends it through a MailKit SMTP client built from
' SMTPServerSettings, reporting results as events instead of throwing. The constructors store the
' message, optionally replace its To, Cc, Bcc and subject, and then snapshot its recipients into
' private lists that the To, Cc and Bcc properties expose and edit. SendMessage stores the
' settings and checks MessageIsValid. It then rewrites the message's sender fields and recipients
' from the settings and the private lists, builds a client and sends. The client is released in
' Finally whatever happens, and errors are logged through ServerTrace and mapped to events.
Imports MailKit.Net.Smtp
Imports MimeKit
Imports wellevex.EMail
Imports VellaTo


Public Class MailTransferClient

#Region " Member vars "

    ''' <summary>
    ''' The message to send; most members return Nothing or do nothing while it is Nothing.
    ''' </summary>
    Private Property Message As MimeMessage = Nothing
    ''' <summary>
    ''' Holds a client only while SendMessage runs: CreateSmtpClient sets it and ReleaseSmtpClient
    ''' clears it.
    ''' </summary>
    Private Property SMTPClient As SmtpClient = Nothing
    ''' <summary>
    ''' Set by SendMessage or by the settings constructor; AnswerSender and MessageIsValid read it.
    ''' </summary>
    Private Property MailConfiguration As SMTPServerSettings = Nothing

#End Region

#Region " Getters "

    ''' <summary>
    ''' Calls GetSMTPSenderMailAddress again on every read, so UpdateMessageSendersAndReceivers asks
    ''' the settings up to five times.
    ''' </summary>
    Friend ReadOnly Property AnswerSender As MailboxAddress
        Get
            Return If(MailConfiguration Is Nothing, Nothing, MailConfiguration.GetSMTPSenderMailAddress())
        End Get
    End Property

    ''' <summary>
    ''' One-line summary of every address field, formatted by OTOS, and logged after a successful
    ''' send.
    ''' </summary>
    Public ReadOnly Property MessageInfo As String
        Get
            If Message Is Nothing Then
                Return "Message> Is Nothing."
            Else
                Return "Message> From: " & VellaTo.GeneralFunctions.OTOS(Message.From) &
                    "; Sender: " & VellaTo.GeneralFunctions.OTOS(Message.Sender) &
                    "; ReplyTo: " & VellaTo.GeneralFunctions.OTOS(Message.ReplyTo) &
                    "; To: " & VellaTo.GeneralFunctions.OTOS(Message.To) &
                    "; CC: " & VellaTo.GeneralFunctions.OTOS(Message.Cc) &
                    "; BCC: " & VellaTo.GeneralFunctions.OTOS(Message.Bcc)

            End If
        End Get
    End Property

#End Region

#Region " Event handlers "

    ''' <summary>
    ''' Raised by MessageIsValid only when at least one To recipient exists.
    ''' </summary>
    Public Event ReceiverFound()

    Public Event SentSuccessfully(ByVal sender As Object, ByVal e As MimeMessageSendEventArgs)

    Public Event NoValidSmtpConfiguration()
    Public Event UnavailableSMTPServer()
    ''' <summary>
    ''' Unlike MailFaxSendFailOrAdminProblem, this one is raised for a missing sender, a message the
    ''' server rejects, and protocol errors.
    ''' </summary>
    Public Event MailFaxAdminProblem(ByVal messageString As String)
    Public Event MailFaxSendFailOrAdminProblem(ByVal message As String)
    Public Event SenderMissing(ByVal messageString As String)
    Public Event InvalidMailFaxRecipients(ByVal messageString As String)

#End Region

    ''' <summary>
    ''' Instanziert die Klasse mit einem bereits erstelltem MimeMessage Objekt und einer Empfängerliste.
    ''' </summary>
    ''' <param name="mimeMessage">Das zu versendende MimeMessage Objekt.</param>
    ''' <param name="to">Liste von Empfängern.</param>
    Public Sub New(ByVal mimeMessage As MimeMessage, ByVal [to] As InternetAddressList)
        ' Exceptions are logged and swallowed, so a caller gets an object even if setup failed
        ' partway.
        Try
            Message = mimeMessage

            ' To is replaced only when both are non-null; an empty list still clears the existing
            ' To.
            If Message IsNot Nothing AndAlso [to] IsNot Nothing Then
                Message.To.Clear()
                Message.To.AddRange([to])
            End If
            ' Must follow the recipient replacement so the private lists copy the final headers.
            InitMessageHeader()
        Catch innerEx As Exception
            ServerTrace.Error(innerEx)
        End Try
    End Sub

    ''' <summary>
    ''' Instanziert die Klasse und erstellt über einen MimeMessageCreator das zu versendende MimeMessage Objekt.
    ''' </summary>
    ''' <param name="body">Hat der Aufrufer den Body bereits, kann dieser als Parameter übergeben werden.</param>
    ''' <param name="to">Liste von Empfängern.</param>
    ''' <param name="subject">Der Message subject.</param>
    ''' <param name="attachements">Dateipfade zu allen Dateien, die als Anhang verschickt werden sollen.</param>
    Public Sub New(ByVal body As String, ByVal [to] As InternetAddressList, ByVal subject As String, ByVal attachements As List(Of String))
        ' The built message goes on with Nothing for Cc and Bcc, so only To and the subject are
        ' set here.
        Me.New(New MimeMessageCreator(body, attachements).CreateMimeMessage(), [to], subject)
    End Sub

    ''' <summary>
    ''' Instanziert die Klasse mit einem bereits erstelltem MimeMessage Objekt, einer Empfängerliste und einem Betreff.
    ''' </summary>
    ''' <param name="mimeMessage">Das zu versendende MimeMessage Objekt.</param>
    ''' <param name="to">Liste von Empfängern.</param>
    ''' <param name="subject">Der Message subject.</param>
    Public Sub New(ByVal mimeMessage As MimeMessage, ByVal [to] As InternetAddressList, ByVal subject As String)
        ' Passing Nothing for cc and bcc leaves the message's own Cc and Bcc in place.
        Me.New(mimeMessage, [to], Nothing, Nothing, subject)
    End Sub

    ''' <summary>
    ''' Instanziert die Klasse mit einem bereits erstelltem MimeMessage Objekt, Empfängerlisten und einem Betreff.
    ''' </summary>
    ''' <param name="mimeMessage">Das zu versendende MimeMessage Objekt.</param>
    ''' <param name="to">Liste von Empfängern.</param>
    ''' <param name="cc">Liste von Empfängern.</param>
    ''' <param name="bcc">Liste von Empfängern.</param>
    ''' <param name="subject">Der Message subject.</param>
    Public Sub New(ByVal mimeMessage As MimeMessage, ByVal [to] As InternetAddressList, ByVal cc As InternetAddressList, ByVal bcc As InternetAddressList, ByVal subject As String)
        Try
            Me.Message = mimeMessage

            If Message IsNot Nothing Then

                If [to] IsNot Nothing Then
                    Message.To.Clear()
                    Message.To.AddRange([to])
                End If

                If cc IsNot Nothing Then
                    Message.Cc.Clear()
                    Message.Cc.AddRange(cc)
                End If

                If bcc IsNot Nothing Then
                    Message.Bcc.Clear()
                    Message.Bcc.AddRange(bcc)
                End If

                ' An empty or null subject keeps whatever subject the message already has.
                If Not String.IsNullOrEmpty(subject) Then
                    Message.Subject = subject
                End If
            End If
            InitMessageHeader()
        Catch innerEx As Exception
            ServerTrace.Error(innerEx)
        End Try
    End Sub

    Public Sub New(ByVal mimeMessage As MimeMessage)
        Try
            ' Recipients are taken from the message unchanged.
            Me.Message = mimeMessage
            InitMessageHeader()
        Catch innerEx As Exception
            ServerTrace.Error(innerEx)
        End Try
    End Sub

    Private Sub InitMessageHeader()
        If Message IsNot Nothing Then
            ' Appends to lists that are still empty at this point, because chained constructors
            ' run this only in the final target. The lists then mirror the headers.
            _to.AddRange(Message.To)
            _cc.AddRange(Message.Cc)
            _bcc.AddRange(Message.Bcc)
        End If
    End Sub

    ''' <summary>
    ''' Edits made through the properties stay here until UpdateMessageSendersAndReceivers copies
    ''' them back into the message.
    ''' </summary>
    Private ReadOnly _to As New InternetAddressList
    Private ReadOnly _cc As New InternetAddressList
    Private ReadOnly _bcc As New InternetAddressList

    Public Property [To] As InternetAddressList
        Get
            ' Returns the live list, so a caller adding to the returned list changes what will be
            ' sent.
            Return If(Message Is Nothing, Nothing, _to)
        End Get
        Set(value As InternetAddressList)
            ' Ignored when there is no message or the value is Nothing; an empty list does clear
            ' the recipients.
            If Message IsNot Nothing AndAlso value IsNot Nothing Then
                _to.Clear()
                _to.AddRange(value)
            End If
        End Set
    End Property

    Public Property Cc As InternetAddressList
        Get
            Return If(Message Is Nothing, Nothing, _cc)
        End Get
        Set(value As InternetAddressList)
            If Message IsNot Nothing AndAlso value IsNot Nothing Then
                _cc.Clear()
                _cc.AddRange(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Es ist technisch unmöglich BCCs aus dem MIME Nachrichtenkopf auszulesen.
    ''' Wenn keine BCCs enthalten sind, ist dies bei SMTP (RFC 2821 Kapitel 3.4.1) und POP&lt;--Bounce (Kapitel RFC 3461 4.2.1) gestattet.
    ''' </summary>
    Public Property Bcc As InternetAddressList
        Get
            Return If(Message Is Nothing, Nothing, _bcc)
        End Get
        Set(value As InternetAddressList)
            If Message IsNot Nothing AndAlso value IsNot Nothing Then
                _bcc.Clear()
                _bcc.AddRange(value)
            End If
        End Set
    End Property

#Region " Setters "

    ''' <summary>
    ''' Any From, Sender or ReplyTo already in the message is discarded in favour of the configured
    ''' sender. For example, a message built with To=a whose To property is then set to b goes to b
    ''' only.
    ''' </summary>
    Friend Sub UpdateMessageSendersAndReceivers()
        Try
            Message.From.Clear()
            ' With no configured sender, From and ReplyTo end up empty and Sender is set to
            ' Nothing.
            If (AnswerSender IsNot Nothing) Then
                Message.From.Add(AnswerSender)
            End If
            Message.Sender = AnswerSender

            Message.ReplyTo.Clear()
            If (AnswerSender IsNot Nothing) Then
                Message.ReplyTo.Add(AnswerSender)
            End If

            Message.To.Clear()
            Message.To.AddRange(_to)

            Message.Cc.Clear()
            Message.Cc.AddRange(_cc)

            Message.Bcc.Clear()
            Message.Bcc.AddRange(_bcc)
        Catch innerEx As Exception
            ServerTrace.Error(innerEx)
        End Try
    End Sub

    ''' <summary>
    ''' Relies on SendMessage having checked that SMTPClient is not Nothing.
    ''' </summary>
    Private Sub SmtpClientSendMessage()
        Try
            SMTPClient.Send(Message)
            GeneralTrace.Trace.Info(MessageInfo)
            RaiseEvent SentSuccessfully(Me, New MimeMessageSendEventArgs() With {.Message = Message})
        Catch smtpCmdEx As SmtpCommandException
            Select Case smtpCmdEx.ErrorCode
                ' A rejected recipient only raises the event; unlike the sender case it is not
                ' traced.
                Case SmtpErrorCode.RecipientNotAccepted
                    ' The failing address comes from Mailbox, cast to MailboxAddress for the
                    ' message text.
                    RaiseEvent InvalidMailFaxRecipients(String.Format("SMTP Command Exception: Recipient {0} NOT accepted. Status code: {1}.", CType(smtpCmdEx.Mailbox, MailboxAddress).ToString, smtpCmdEx.StatusCode))


                Case SmtpErrorCode.SenderNotAccepted
                    ServerTrace.Error(smtpCmdEx)
                    RaiseEvent SenderMissing(String.Format("SMTP Command Exception: Sender {0} NOT accepted. Status code: {1}.", CType(smtpCmdEx.Mailbox, MailboxAddress).ToString, smtpCmdEx.StatusCode))

                Case SmtpErrorCode.MessageNotAccepted
                    RaiseEvent MailFaxAdminProblem(String.Format("SMTP Command Exception: Message NOT accepted. Maybe disk space full on server. Status code: {0}.", smtpCmdEx.StatusCode))

                Case SmtpErrorCode.UnexpectedStatusCode
                    RaiseEvent MailFaxSendFailOrAdminProblem(String.Format("SMTP Command Exception: Unexpected status code. {0}. Status code: {1}.", smtpCmdEx.Message, smtpCmdEx.StatusCode))

                Case Else
                    RaiseEvent MailFaxSendFailOrAdminProblem(String.Format("SMTP Command Exception: Unexpected error. {0}. Status code: {1}.", smtpCmdEx.Message, smtpCmdEx.StatusCode))
            End Select

        Catch smtpProtEx As SmtpProtocolException
            ' Protocol errors raise the event before they are logged.
            RaiseEvent MailFaxAdminProblem(String.Format("SMTP protocol exception: {0}.", smtpProtEx.Message))
            ServerTrace.Error(smtpProtEx)
        Catch ex As Exception
            RaiseEvent MailFaxSendFailOrAdminProblem(String.Format("{0}.", ex.Message))
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub CreateSmtpClient()
        Try
            ' If this throws, the assignment never happens, so SMTPClient stays Nothing and
            ' SendMessage skips sending.
            SMTPClient = MailConfiguration.TryCreateSmtpClient()
        Catch ex As MailKit.Security.SaslException
            ' the server did not accept the credentials, for example, password wrongly configured.
            ServerTrace.Error("A SASL authentication error occurred with error ", ex.ErrorCode.ToString(), ". ", ex.Message, ".")
            RaiseEvent NoValidSmtpConfiguration()
        Catch ex As MailKit.Security.AuthenticationException
            ' Most probably Username oder Password are not correct.
            ServerTrace.Error("Authentication using the supplied credentials has failed. ", ex.Message, ".")

            RaiseEvent NoValidSmtpConfiguration()
        Catch sEx As SmtpCommandException
            ServerTrace.Error("The SMTP command failed with error ", sEx.ErrorCode.ToString(), ". ", sEx.Message, ". ", CStr(sEx.StatusCode), "")
            ' Only status 421 (service not available) counts as an unreachable server; every other
            ' command failure is treated as bad configuration.
            If sEx.StatusCode <> SmtpStatusCode.ServiceNotAvailable Then
                RaiseEvent NoValidSmtpConfiguration()
            Else
                RaiseEvent UnavailableSMTPServer()
            End If
        Catch ex As SmtpProtocolException
            ' An SMTP protocol error occurred
            ServerTrace.Error("An SMTP protocol error occurred. ", ex.Message, ".")

            RaiseEvent NoValidSmtpConfiguration()
        Catch ex As Exception
            ' wrong server ip
            ServerTrace.Error(ex.Message, ".")

            RaiseEvent NoValidSmtpConfiguration()
        End Try
    End Sub


    ''' <summary>
    ''' Checks run in order: message, configuration, sender, then To. Only a missing sender raises
    ''' an event, and an empty To returns False silently. A message with only Cc or Bcc recipients
    ''' is therefore never sent.
    ''' </summary>
    Friend Function MessageIsValid() As Boolean
        If Message Is Nothing Then
            ServerTrace.Error("Can't send mail/fax: Message is nothing.")
            Return False
        ElseIf MailConfiguration Is Nothing Then
            ServerTrace.Error("Can't send mail/fax: Mail configuration is nothing.")
            Return False
        ElseIf AnswerSender Is Nothing Then
            RaiseEvent MailFaxAdminProblem("Message sender is nothing. SMTP server - Send from must be configured.")
            Return False
        ElseIf _to IsNot Nothing AndAlso _to.Count > 0 Then
            RaiseEvent ReceiverFound()
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Each call replaces any configuration given earlier, including one passed to the settings
    ''' constructor.
    ''' </summary>
    Public Sub SendMessage(ByVal mailConfiguration As SMTPServerSettings)
        Try
            Me.MailConfiguration = mailConfiguration

            If Not MessageIsValid() Then
                ' Returning inside Try still runs Finally, where ReleaseSmtpClient does nothing
                ' because no client was made.
                Return
            End If

            ' Must come after MessageIsValid, which guarantees a message and a sender exist before
            ' the headers are rewritten.
            Me.UpdateMessageSendersAndReceivers()
            Me.CreateSmtpClient()

            If Me.SMTPClient IsNot Nothing Then
                Me.SmtpClientSendMessage()
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        Finally
            ' Runs on success, on failure and on early return, so no client outlives one
            ' SendMessage call.
            Me.ReleaseSmtpClient()
        End Try
    End Sub

    Private Sub ReleaseSmtpClient()
        If SMTPClient Is Nothing Then Return
        Try
            ' Disconnect(True) quits politely; its failure is only logged so that disposal still
            ' happens.
            If SMTPClient.IsConnected Then SMTPClient.Disconnect(True)
        Catch ex As Exception
            ServerTrace.Error(ex)
        Finally
            SMTPClient.Dispose()
            ' Clearing the field lets the next SendMessage build a new client.
            SMTPClient = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Storing the settings here makes AnswerSender available before SendMessage, which overwrites
    ''' them with its own argument.
    ''' </summary>
    Public Sub New(ByVal mimeMessage As MimeMessage, smtpServerSettings As SMTPServerSettings)
        Try
            Message = mimeMessage
            MailConfiguration = smtpServerSettings
            InitMessageHeader()
        Catch innerEx As Exception
            ServerTrace.Error(innerEx)
        End Try
    End Sub

    Public Function GetMessageFrom() As String
        ' ToString(True) gives the encoded header form; every getter here needs Message to be
        ' non-null.
        Return Message.From.ToString(True)
    End Function

    Public Function GetMessageSender() As String
        ' Needs Sender to be set, for example by UpdateMessageSendersAndReceivers with a
        ' configured sender, or ToString fails on Nothing.
        Return CType(Message.Sender, MailboxAddress).ToString(True)
    End Function

    Public Function GetMessageReplyTo() As String
        Return Message.ReplyTo.ToString(True)
    End Function

    Public Function GetMessageTo() As String
        Return Message.To.ToString(True)
    End Function

    Public Function GetMessageCC() As String
        Return Message.Cc.ToString(True)
    End Function

    Public Function GetMessageBcc() As String
        ' Reads the message's Bcc header list, not the private _bcc copy, so it reflects the last
        ' update.
        Return Message.Bcc.ToString(True)
    End Function

End Class
