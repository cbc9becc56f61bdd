' A user control for editing SMTP server settings, recipients, a subject and an HTML body, and for
' sending a test message with them. The SMTPServer, SMTPReceivers, Subject and Body properties
' copy values between the editor controls and settings objects in both directions, so loading and
' saving use the same fields. The test button builds a MIME message on the UI thread and then
' sends it with MailKit on a background task, which passes results, errors and the button's
' re-enabling back through InvokeIfRequired. The SSL check box switches the port between 25 and
' 587, and the "use specific settings" check box shows or hides the server settings group.
Imports DevExpress.XtraEditors
Imports VellaTo
Imports VellaTo.EMail
Imports wellevex

Public Class EMailConfigControl
    ''' <summary>
    ''' Each Get builds a new settings object from the current editor values. Set does nothing when
    ''' given Nothing. In both directions exceptions are logged and swallowed, so a failing Get
    ''' returns an object filled only up to the line that threw.
    ''' </summary>
    Public Property SMTPServer As SMTPServerSettings
        Get
            Dim result As New SMTPServerSettings
            Try
                With result
                    .Password = SMTPPasswordTB.EditValue
                    .Host = SMTPServerTB.EditValue
                    .User = SMTPUserTB.EditValue
                    .EnableSSL = SMTPSSLCB.Checked
                    .UseSpecificSettings = UseSpecificSMTPServerSettingsCB.Checked
                    .SenderDisplayName = SMTPDisplayNameED.EditValue
                    .SenderEmail = SMTPSenderEMailEB.EditValue
                    .TrustAllCertificates = TrustAllCertificatesCheckEdit.Checked
                    Dim port As String = PortTB.EditValue
                    ' TryParse writes straight into Port and gives 0 when the text is empty or not
                    ' a whole number. For example, "587" gives 587 and "abc" gives 0.
                    Integer.TryParse(port, .Port)
                End With
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            Return result
        End Get
        Set(value As SMTPServerSettings)
            Try
                If value IsNot Nothing Then
                    With value
                        SMTPPasswordTB.EditValue = .Password
                        SMTPServerTB.EditValue = .Host
                        SMTPUserTB.EditValue = .User
                        ' The SSL box is set before the port. If its CheckedChanged handler runs,
                        ' it may rewrite the port to 25 or 587, and assigning Port afterwards
                        ' restores the stored value.
                        SMTPSSLCB.Checked = .EnableSSL
                        PortTB.EditValue = .Port
                        UseSpecificSMTPServerSettingsCB.Checked = .UseSpecificSettings
                        SMTPSenderEMailEB.EditValue = value.SenderEmail
                        SMTPDisplayNameED.EditValue = value.SenderDisplayName
                        TrustAllCertificatesCheckEdit.Checked = .TrustAllCertificates
                    End With
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Get returns the first entry of the sender editor's MailAddressList, or Nothing when the list
    ''' is empty. Set writes the address text produced by ToString(True), and a Nothing value sets
    ''' the editor's value to Nothing.
    ''' </summary>
    Public Property SmtpSenderMailboxAddress As MimeKit.MailboxAddress
        Get
            If SMTPSenderEMailEB.MailAddressList.Count > 0 Then
                Return SMTPSenderEMailEB.MailAddressList(0)
            End If
            Return Nothing
        End Get
        Set(value As MimeKit.MailboxAddress)
            SMTPSenderEMailEB.EditValue = value?.ToString(True)
        End Set
    End Property
    ''' <summary>
    ''' Get turns a Nothing HtmlText into an empty string. Set passes the value through unchanged.
    ''' </summary>
    Public Property Body As String
        Get
            If BodyEB.HtmlText IsNot Nothing Then
                Return BodyEB.HtmlText
            End If
            Return String.Empty
        End Get
        Set(value As String)
            BodyEB.HtmlText = value
        End Set
    End Property

    ''' <summary>
    ''' A Nothing subject becomes String.Empty in both directions, so callers never receive Nothing.
    ''' </summary>
    Public Property Subject As String
        Get
            If SubjectEB.EditValue IsNot Nothing Then
                Return SubjectEB.EditValue
            End If
            Return String.Empty
        End Get
        Set(value As String)
            If value IsNot Nothing Then
                SubjectEB.EditValue = value
            Else
                SubjectEB.EditValue = String.Empty
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get returns one entry for each editor in the order Normal, CarbonCopy, BlindCarbonCopy, each
    ''' carrying that editor's raw text. If an exception occurs partway through, the list holds only
    ''' the entries added before it.
    ''' </summary>
    Public Property SMTPReceivers As List(Of SMTPReceiver)
        Get
            Dim receiverList As New List(Of SMTPReceiver)
            Try
                receiverList.Add(New SMTPReceiver With {.Type = ReceiverType.Normal, .ReceiverList = Me.Receivers.EditValue})
                receiverList.Add(New SMTPReceiver With {.Type = ReceiverType.CarbonCopy, .ReceiverList = Me.CCReceivers.EditValue})
                receiverList.Add(New SMTPReceiver With {.Type = ReceiverType.BlindCarbonCopy, .ReceiverList = Me.BCCReceivers.EditValue})
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return receiverList
        End Get
        Set(value As List(Of SMTPReceiver))
            Try
                ' All three editors are cleared first, so a Nothing list leaves them empty rather
                ' than keeping old recipients.
                Me.Receivers.EditValue = String.Empty
                Me.CCReceivers.EditValue = String.Empty
                Me.BCCReceivers.EditValue = String.Empty

                If value IsNot Nothing Then
                    For Each receiver In value
                        Select Case receiver.Type
                            Case ReceiverType.BlindCarbonCopy
                                ' Several entries of the same type are appended to one another
                                ' with no separator inserted between them. Types other than these
                                ' three are ignored.
                                Me.BCCReceivers.EditValue = CStr(Me.BCCReceivers.EditValue) & receiver.ReceiverList
                            Case ReceiverType.CarbonCopy
                                Me.CCReceivers.EditValue = CStr(Me.CCReceivers.EditValue) & receiver.ReceiverList
                            Case ReceiverType.Normal
                                Me.Receivers.EditValue = CStr(Me.Receivers.EditValue) & receiver.ReceiverList
                        End Select
                    Next
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

   
    Private Sub SMTPSSLCB_CheckedChanged(sender As Object, e As EventArgs) Handles SMTPSSLCB.CheckedChanged
        Try
            If SMTPSSLCB.Checked Then
                ' Switches between the default ports 25 and 587 only when the port is empty or
                ' still at the other default. A custom port is kept. A value CInt cannot convert
                ' is logged by the Catch.
                If String.IsNullOrEmpty(PortTB.EditValue) OrElse CInt(PortTB.EditValue) = 25 Then
                    PortTB.EditValue = "587"
                End If
            Else
                If String.IsNullOrEmpty(PortTB.EditValue) OrElse CInt(PortTB.EditValue) = 587 Then
                    PortTB.EditValue = "25"
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' sendStarted records whether the background task was queued. That decides whether the outer
    ''' Finally or the task itself turns the button back on.
    ''' </summary>
    Private Sub BTNTest_Click(sender As Object, e As EventArgs) Handles BTNTest.Click
        Dim sendStarted As Boolean = False
        Try
            BTNTest.Enabled = False
            ' An empty body or subject falls back to fixed test text, so a test can be sent from
            ' an otherwise blank form.
            Dim bodyText = If(BodyEB.HtmlText = String.Empty, "<i>If you can read this, the test EMail was send successfully</i>", BodyEB.HtmlText)
            Dim message = New MimeMessageCreator(bodyText, Nothing).CreateMimeMessage
            ' The sender is the first address parsed by the sender editor, taken through
            ' SmtpSenderMailboxAddress.
            message.From.Add(SmtpSenderMailboxAddress)
            If SubjectEB.EditValue = String.Empty Then
                message.Subject = "Test EMail"
            Else
                message.Subject = SubjectEB.EditValue
            End If
            ' The recipient texts are parsed into address lists here on the UI thread, before the
            ' task starts, so the task only sends a message that is already complete.
            message.To.AddRange(wellevex.EMail.MimeExtensions.GetInternetAddressList(Me.Receivers.EditValue))
            message.Cc.AddRange(wellevex.EMail.MimeExtensions.GetInternetAddressList(Me.CCReceivers.EditValue))
            message.Bcc.AddRange(wellevex.EMail.MimeExtensions.GetInternetAddressList(Me.BCCReceivers.EditValue))
            ' Once the task is queued, the task turns the button back on when the send finishes.
            ' Otherwise the Finally below does.
            Task.Factory.StartNew(Sub()
                                      Try
                                          Using client = New MailKit.Net.Smtp.SmtpClient
                                              With client
                                                  ' With SSL checked, STARTTLS is required. Otherwise
                                                  ' the connection stays unencrypted.
                                                  If Me.SMTPSSLCB.Checked Then
                                                      .Connect(SMTPServerTB.EditValue, PortTB.EditValue, MailKit.Security.SecureSocketOptions.StartTls)
                                                  Else
                                                      .Connect(SMTPServerTB.EditValue, PortTB.EditValue, False)
                                                  End If
                                                  ' This must follow Connect, because the mechanism
                                                  ' list is filled from the server's reply. Removing
                                                  ' XOAUTH2 keeps Authenticate from choosing OAuth2
                                                  ' when only a user name and password are available.
                                                  .AuthenticationMechanisms.Remove("XOAUTH2")
                                                  ' Authentication happens only when both user and
                                                  ' password are non-empty. Otherwise the message is
                                                  ' sent without logging in.
                                                  If Not String.IsNullOrEmpty(SMTPUserTB.EditValue) AndAlso Not String.IsNullOrEmpty(SMTPPasswordTB.EditValue) Then
                                                      .Authenticate(SMTPUserTB.EditValue, SMTPPasswordTB.EditValue)
                                                  End If
                                                  ' 60000 * 10 = 600000 ms, which is ten minutes. The
                                                  ' timeout is set after Connect and Authenticate, so
                                                  ' it governs Send and Disconnect.
                                                  .Timeout = 60000 * 10
                                                  .Send(message)
                                                  ' The success box is raised through InvokeIfRequired
                                                  ' so that it is shown on the UI thread rather than
                                                  ' on the task's thread. Any failure inside it is
                                                  ' only logged.
                                                  Me.InvokeIfRequired(Sub()
                                                                          Try
                                                                              DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                                                                              XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localization.Localizer.Localize("Mail") & Environment.NewLine & Localization.Localizer.Localize("Sendout") & " -> " & SMTPServerTB.EditValue, Localization.Localizer.Localize("Mail"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                                          Catch ex As Exception
                                                                              Trace.Error(ex)
                                                                          End Try
                                                                      End Sub)
                                                  Trace.Info(SMTPServerTB.EditValue, "transferred")
                                                  .Disconnect(True)
                                              End With
                                          End Using
                                      Catch ex As Exception
                                          ' A failure in connecting, authenticating or sending
                                          ' shows the localized error box and is logged. The
                                          ' Finally then re-enables the button on the UI thread
                                          ' whether the send worked or not.
                                          ShowExceptionMessage(ex)
                                          Trace.Error(ex)
                                      Finally
                                          Me.InvokeIfRequired(Sub() BTNTest.Enabled = True)
                                      End Try
                                  End Sub)
            ' This line is reached only if StartNew did not throw, so from here on the outer
            ' Finally leaves the button to the task.
            sendStarted = True
        Catch ex As Exception
            ShowExceptionMessage(ex)
            Trace.Error(ex)
        Finally
            If Not sendStarted Then BTNTest.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' The error box combines the localized failure text with ex.Message and is raised through
    ''' InvokeIfRequired, so the background task's Catch can call it too. Errors while showing it
    ''' are only logged.
    ''' </summary>
    Private Sub ShowExceptionMessage(ex As Exception)
        Me.InvokeIfRequired(Sub()
                                Try
                                    DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                                    XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localization.Localizer.Localize("MailSendFailed") & Environment.NewLine & ex.Message, Localization.Localizer.Localize("MailSendFailed"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Catch e As Exception
                                    Trace.Error(e)
                                End Try
                            End Sub)
    End Sub

    ''' <summary>
    ''' Captions are localized after InitializeComponent, because the controls exist only after that
    ''' call. If one lookup throws, the remaining captions and the body view type keep their
    ''' designer values, and the error is logged.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Try
            SMTPServerTAB.Text = Localization.Localizer.Localize("SMTPServer")
            SMTPServerLBL.Text = Localization.Localizer.Localize("SMTPServer")
            SMTPPasswordLBL.Text = Localization.Localizer.Localize("SMTPPassword")
            SMTPUserLBL.Text = Localization.Localizer.Localize("SMTPUserName")
            SMTPSSLCB.Text = Localization.Localizer.Localize("EnableSSL")
            SMTPSenderLBL.Text = Localization.Localizer.Localize("SMTPSendFrom")
            SMTPSenderDisplayNameLBL.Text = Localization.Localizer.Localize("SMTPDisplayName")
            SNMPServerSettingsGroup.Text = Localization.Localizer.Localize("SNMPServerSettingsGroup")
            UseSpecificSMTPServerSettingsCB.Text = Localization.Localizer.Localize("UseSpecificSMTPServerSettings")
            PortLBL.Text = Localization.Localizer.Localize("Port")
            TrustAllCertificatesCheckEdit.Text = Localization.Localizer.Localize("TrustAllCertificates")
            ReceiverTAB.Text = Localization.Localizer.Localize("MailReceiver")
            ReceiversLBL.Text = Localization.Localizer.Localize("MailReceivers")
            CCReceiversLBL.Text = Localization.Localizer.Localize("MailCarbonCopy")
            BCCReceiversLBL.Text = Localization.Localizer.Localize("MailBlindCarbonCopy")
            EMailTAB.Text = Localization.Localizer.Localize("EMail")
            SubjectLBL.Text = Localization.Localizer.Localize("MailSubject")
            BodyLBL.Text = Localization.Localizer.Localize("MailBody")
            BTNTest.Text = Localization.Localizer.Localize("Send")
            BodyEB.ActiveViewType = DevExpress.XtraRichEdit.RichEditViewType.Simple

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Private Sub UseSpecificSettingsCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseSpecificSMTPServerSettingsCB.CheckedChanged
        ' The server settings group is visible only while the "use specific settings" box is
        ' checked.
        SNMPServerSettingsGroup.Visible = UseSpecificSMTPServerSettingsCB.Checked
    End Sub

    Private Sub EMailConfigControl_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' The same rule is applied again whenever the control's visibility changes, so the group
        ' matches the check box when the control is shown.
        SNMPServerSettingsGroup.Visible = UseSpecificSMTPServerSettingsCB.Checked
    End Sub

End Class
