' A WinForms user control for editing SMTP and POP mail server settings. It localizes its labels
' when built and maps its edit fields to and from MailServerSettings and SMTPServerSettings
' objects through properties. It validates fields on each edit, marks bad ones in coral and raises
' an event with the result. Test buttons send check messages through the assigned AdminAPI, each
' tagged with a request ID fixed per instance; the result handlers accept only replies carrying
' that ID, show an InfoForm and re-enable the button. The isMainSetting mode decides whether the
' "use specific settings" checkboxes are shown.
Imports DevExpress.XtraEditors
Imports wellevex.EMail
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.AdministratorMessaging
Imports VellaTo.EMail
Imports MimeKit

Public Class MailSettingsControl
    ''' <summary>
    ''' Raised by POPSettings_Changed after every POP field edit, carrying the result of
    ''' ArePopSettingsOK.
    ''' </summary>
    Public Event POPServerChanged(ByVal SettingsOK As Boolean)
    ''' <summary>
    ''' Raised by SMTPSettings_Changed after every SMTP field edit, carrying the result of
    ''' AreSmtpSettingsOK.
    ''' </summary>
    Public Event OnSMTPServerChanged(ByVal SettingsOK As Boolean)
    ''' <summary>
    ''' The host must assign this before either test button is clicked, because the click handlers
    ''' send through it and check results come back through its events.
    ''' </summary>
    Public WithEvents API As wellevex.AdminAPI

    ''' <summary>
    ''' Created once per instance and reused for every POP check, so the result handler can ignore
    ''' replies meant for other users of the same API.
    ''' </summary>
    Private POPCheckRequestID As String = System.Guid.NewGuid.ToString

    Private SMTPCheckRequestID As String = System.Guid.NewGuid.ToString
    ''' <summary>
    ''' Starts True, which means main mode: the specific-settings checkboxes are hidden and both
    ''' server groups are shown.
    ''' </summary>
    Private _isMainSettings As Boolean = True

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Try
            ' All lookups share one Try, so if one throws, the labels after it keep their designer
            ' text and the error is only traced.
            SMTPSettingsTAB.Text = wellevex.Localization.Localizer.Localize("SMTPServer")

            SMTPServerLBL.Text = wellevex.Localization.Localizer.Localize("SMTPServer")
            SMTPPasswordLBL.Text = wellevex.Localization.Localizer.Localize("SMTPPassword")
            SMTPUserLBL.Text = wellevex.Localization.Localizer.Localize("SMTPUserName")
            SMTPSSLCB.Text = wellevex.Localization.Localizer.Localize("EnableSSL")
            SMTPSenderLBL.Text = wellevex.Localization.Localizer.Localize("SMTPSendFrom")
            ReceiversLBL.Text = wellevex.Localization.Localizer.Localize("MailReceiver")
            UseSpecificSMTPServerSettingsCB.Text = wellevex.Localization.Localizer.Localize("UseSpecificSMTPServerSettings")
            UseSpecificPOPServerSettingsCB.Text = wellevex.Localization.Localizer.Localize("UseSpecificPOPServerSettings")
            SMTPTrustAllCertsCB.Text = wellevex.Localization.Localizer.Localize("TrustAllCertificates")
            POPTurstAllCertsCB.Text = wellevex.Localization.Localizer.Localize("TrustAllCertificates")
            SenderDisplayNameLBL.Text = wellevex.Localization.Localizer.Localize("SenderDisplayName")
            PortLBL.Text = wellevex.Localization.Localizer.Localize("Port")

            BTNSmtpTest.Text = wellevex.Localization.Localizer.Localize("Send")

            POPSettingsTAB.Text = wellevex.Localization.Localizer.Localize("POPServer")

            POPServerLBL.Text = wellevex.Localization.Localizer.Localize("POPServer")
            POPPasswordLBL.Text = wellevex.Localization.Localizer.Localize("POPPassword")
            POPUserLBL.Text = wellevex.Localization.Localizer.Localize("POPUserName")
            POPSSlCB.Text = wellevex.Localization.Localizer.Localize("EnableSSL")
            POPPort.Text = wellevex.Localization.Localizer.Localize("Port")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Hidden from the designer and not serialized; setting it applies the mode to the controls at
    ''' once.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property isMainSetting As Boolean
        Get
            Return _isMainSettings
        End Get
        Set(value As Boolean)
            _isMainSettings = value
            setSpecificSettingsControls()

        End Set
    End Property
    ''' <summary>
    ''' Marshals to the UI thread. In non-main mode each server group follows its checkbox. In main
    ''' mode both checkboxes are checked and hidden and both groups are shown, so settings read from
    ''' a main control always report UseSpecificSettings as True.
    ''' </summary>
    Private Sub setSpecificSettingsControls()
        Me.InvokeIfRequired(
            Sub()
                If Not _isMainSettings Then
                    UseSpecificPOPServerSettingsCB.Visible = True
                    UseSpecificSMTPServerSettingsCB.Visible = True
                    SMTPServerSettingsGroup.Visible = UseSpecificSMTPServerSettingsCB.Checked
                    POPServerSettingsGroup.Visible = UseSpecificPOPServerSettingsCB.Checked
                Else
                    ' Setting Checked here also fires the CheckedChanged handlers, which in main
                    ' mode show the groups too.
                    UseSpecificPOPServerSettingsCB.Checked = _isMainSettings
                    UseSpecificSMTPServerSettingsCB.Checked = _isMainSettings
                    UseSpecificPOPServerSettingsCB.Visible = Not _isMainSettings
                    UseSpecificSMTPServerSettingsCB.Visible = Not _isMainSettings
                    SMTPServerSettingsGroup.Visible = _isMainSettings
                    POPServerSettingsGroup.Visible = _isMainSettings
                End If
            End Sub)

    End Sub

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property UseReceiver As Boolean
        Get
            ' Backed by _UseReceiver, which defaults to False, so the receivers field stays hidden
            ' until the host sets this.
            Return _UseReceiver
        End Get

        Set(value As Boolean)
            _UseReceiver = value
            ' The Paint handler applies the same visibility again on every repaint.
            Me.InvokeIfRequired(Sub()
                                    ReceiversEB.Visible = UseReceiver
                                    ReceiversLBL.Visible = UseReceiver
                                End Sub)
        End Set
    End Property

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property POPSettings As MailServerSettings
        Get
            ' A new object is built on each read, so changing the returned object does not change
            ' the fields; assign it back through the setter instead.
            Dim ms As New MailServerSettings
            ' If a field conversion throws, the fields already copied stay set, the rest keep
            ' their defaults, and the partly filled object is still returned.
            Try
                With ms
                    .Password = POPPasswordEB.EditValue
                    .Host = POPServerTB.EditValue
                    .User = POPUserEB.EditValue
                    .EnableSSL = POPSSlCB.Checked
                    .TrustAllCertificates = POPTurstAllCertsCB.Checked
                    .Port = POPPortEB.EditValue
                    .UseSpecificSettings = UseSpecificPOPServerSettingsCB.Checked
                End With
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return ms

        End Get
        Set(value As MailServerSettings)
            Try
                ' Nothing is ignored and the fields keep their current values.
                If Not value Is Nothing Then
                    With value
                        POPPasswordEB.EditValue = .Password
                        POPServerTB.EditValue = .Host
                        POPUserEB.EditValue = .User
                        POPSSlCB.Checked = .EnableSSL
                        POPPortEB.EditValue = .Port
                        POPTurstAllCertsCB.Checked = .TrustAllCertificates
                        UseSpecificPOPServerSettingsCB.Checked = .UseSpecificSettings
                        ' The group follows the flag directly, even in main mode; the next
                        ' VisibleChanged or HandleCreated applies the mode rules again.
                        POPServerSettingsGroup.Visible = UseSpecificPOPServerSettingsCB.Checked
                    End With
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <System.ComponentModel.Browsable(False)>
    Public Property SMTPSettings As SMTPServerSettings
        Get
            ' Built the same way as POPSettings, with the receiver list added; BTNSmtpTest_Click
            ' takes this snapshot at click time.
            Dim sms As New SMTPServerSettings
            Try
                With sms
                    .Password = SMTPPasswordTB.EditValue
                    .Host = SMTPServerTB.EditValue
                    .User = SMTPUserTB.EditValue
                    .EnableSSL = SMTPSSLCB.Checked
                    .Port = SMTPPortEB.EditValue
                    .Receivers = ReceiversEB.EditValue
                    .UseSpecificSettings = UseSpecificSMTPServerSettingsCB.Checked
                    .TrustAllCertificates = SMTPTrustAllCertsCB.Checked

                End With
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return sms
        End Get
        Set(value As SMTPServerSettings)
            Try
                If Not value Is Nothing Then

                    ' The field updates run through InvokeIfRequired, so this setter can be called
                    ' from a thread other than the UI thread.
                    Me.InvokeIfRequired(
                    Sub()
                        With value
                            SMTPPasswordTB.EditValue = .Password
                            SMTPServerTB.EditValue = .Host
                            SMTPUserTB.EditValue = .User
                            SMTPSSLCB.Checked = .EnableSSL
                            SMTPTrustAllCertsCB.Checked = .TrustAllCertificates
                            SMTPPortEB.EditValue = .Port
                            ReceiversEB.EditValue = .Receivers
                            UseSpecificSMTPServerSettingsCB.Checked = .UseSpecificSettings
                            SMTPServerSettingsGroup.Visible = UseSpecificSMTPServerSettingsCB.Checked
                        End With
                    End Sub)

                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try

        End Set
    End Property
    ''' <summary>
    ''' The getter returns an empty MailboxAddress when no sender is entered or construction fails,
    ''' so AreSmtpSettingsOK can always call ToString on the result.
    ''' </summary>
    Public Property SmtpSenderMailboxAddress As MailboxAddress
        Get
            Try
                If Not SMTPSenderEB.EditValue Is Nothing Then

                    ' MimeKit takes the display name first and the address second.
                    Return New MimeKit.MailboxAddress(SenderDisplayNameEB.EditValue, SMTPSenderEB.EditValue)

                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return New MimeKit.MailboxAddress(String.Empty, String.Empty)
        End Get
        Set(value As MailboxAddress)
            If value IsNot Nothing Then

                SMTPSenderEB.EditValue = value.Address
                SenderDisplayNameEB.EditValue = value.Name
            End If
        End Set
    End Property
    ''' <summary>
    ''' One handler serves both SSL checkboxes and overwrites any custom port with the default for
    ''' the new state. For example, SMTP port 587 becomes 465 when SSL is checked and 25 when it is
    ''' unchecked. The port change then fires EditValueChanged, which runs validation again.
    ''' </summary>
    Private Sub SMTPSSLCB_CheckedChanged(sender As Object, e As EventArgs) Handles SMTPSSLCB.CheckedChanged, POPSSlCB.CheckedChanged
        Try
            If sender Is SMTPSSLCB Then
                Try
                    If SMTPSSLCB.Checked Then
                        SMTPPortEB.EditValue = 465
                    Else
                        SMTPPortEB.EditValue = 25
                    End If

                Catch ex As Exception
                    ' If assigning the SSL port throws, the non-SSL port is used instead.
                    SMTPPortEB.EditValue = 25
                End Try
            Else
                Try
                    If POPSSlCB.Checked Then
                        POPPortEB.EditValue = 995
                    Else
                        POPPortEB.EditValue = 110
                    End If
                Catch ex As Exception
                    POPPortEB.EditValue = 110
                End Try
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The check is sent only when the recipient dialog returns OK. The button stays disabled until
    ''' a result with this instance's request ID arrives.
    ''' </summary>
    Private Sub BTNSmtpTest_Click(sender As Object, e As EventArgs) Handles BTNSmtpTest.Click
        Try
            Dim RcFrm As New RecipientForm
            If RcFrm.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim smlgMsg As New MSG_Check_SMTP_Settings
                With smlgMsg
                    .RequestID = SMTPCheckRequestID
                    ' The current field values are captured at click time; edits made later do not
                    ' affect this check.
                    .Configuration = SMTPSettings
                    .To = RcFrm.EMailAddress
                    .From = SMTPSenderEB.Text
                    .FromDisplayName = SenderDisplayNameEB.Text
                    ' The culture name is searched case-sensitively for "DE". For example, "de-DE"
                    ' gets the German text, but "de-AT" does not contain "DE" and gets the English
                    ' text.
                    If Threading.Thread.CurrentThread.CurrentUICulture.Name.Contains("DE") Then
                        .Subject = "Test-Nachricht"
                        .Body = "<i>Wenn Sie diese Nachricht lesen können war der E-Mail Versand erfolgreich.</i>"
                    Else
                        .Subject = "Test EMail"
                        .Body = "<i>If you can read this, the test EMail was send successfully.</i>"
                    End If

                End With
                Me.API.SendMessage(smlgMsg)
                BTNSmtpTest.Enabled = False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Needs no recipient; it sends a snapshot of the current POP fields and disables the button
    ''' until the matching result arrives.
    ''' </summary>
    Private Sub BTNPOPTest_Click(sender As Object, e As EventArgs) Handles BTNPOPTest.Click
        Try

            Dim pops As New MSG_Check_POP_Settings
            With pops
                .RequestID = POPCheckRequestID
                .Configuration = POPSettings
            End With
            Me.API.SendMessage(pops)
            BTNPOPTest.Enabled = False
        Catch ex As Exception
            Trace.Info(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the receivers visibility again on each repaint, so it matches UseReceiver even if
    ''' something else changed it.
    ''' </summary>
    Private Sub MailSettings_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ReceiversLBL.Visible = UseReceiver
        ReceiversEB.Visible = UseReceiver

    End Sub


    ''' <summary>
    ''' Every SMTP field, including the sender and display name, triggers validation, and the result
    ''' is passed on through OnSMTPServerChanged. Unlike the POP handler, this one leaves the test
    ''' button alone.
    ''' </summary>
    Private Sub SMTPSettings_Changed(sender As Object, e As EventArgs) Handles SMTPSenderEB.EditValueChanged, SMTPPasswordTB.EditValueChanged, SMTPPortEB.EditValueChanged, SMTPServerTB.EditValueChanged, SMTPUserTB.EditValueChanged, ReceiversEB.EditValueChanged, SenderDisplayNameEB.EditValueChanged, SMTPSSLCB.EditValueChanged

        If Me.AreSmtpSettingsOK Then
            RaiseEvent OnSMTPServerChanged(True)
        Else
            RaiseEvent OnSMTPServerChanged(False)
        End If
    End Sub

    ''' <summary>
    ''' All checks run without stopping early, so every invalid field is colored coral in one pass
    ''' and every valid one is reset.
    ''' </summary>
    Private Function AreSmtpSettingsOK() As Boolean
        Dim result As Boolean = True
        If String.IsNullOrEmpty(SMTPServerTB.EditValue) Then
            result = False
            SMTPServerTB.BackColor = Color.Coral
        Else
            SMTPServerTB.ResetBackColor()
        End If

        If SmtpSenderMailboxAddress.ToString.GetInternetAddressList.Count <> 1 OrElse
           CStr(SMTPSenderEB.EditValue).Contains("<") OrElse
           CStr(SMTPSenderEB.EditValue).Contains(">") Then
            result = False
            SMTPSenderEB.BackColor = Color.Coral
        Else
            SMTPSenderEB.ResetBackColor()
        End If


        ' An empty or non-numeric port is invalid. Zero is replaced with the default for the SSL
        ' state; for example, "0" with SSL becomes 465. That assignment fires EditValueChanged and
        ' runs validation again.
        If String.IsNullOrEmpty(SMTPPortEB.EditValue) Then
            result = False
            SMTPPortEB.BackColor = Color.Coral
        Else
            Dim PortNr As Integer = 0
            If Integer.TryParse(SMTPPortEB.EditValue, PortNr) Then
                If PortNr = 0 Then
                    If SMTPSSLCB.Checked Then
                        SMTPPortEB.EditValue = 465
                    Else
                        SMTPPortEB.EditValue = 25
                    End If
                End If
                SMTPPortEB.ResetBackColor()
            Else
                result = False
                SMTPPortEB.BackColor = Color.Coral
            End If

        End If

        ' The receiver field is not colored here; an invalid list only makes the overall result
        ' False.
        If Not ReceiversEB.MailAddressListIsValid Then

            result = False

        End If

        Return result
    End Function

    ''' <summary>
    ''' Unlike the SMTP handler, this enables the POP test button only while the settings are valid,
    ''' then raises POPServerChanged with the same result.
    ''' </summary>
    Private Sub POPSettings_Changed(sender As Object, e As EventArgs) Handles POPServerTB.EditValueChanged, POPUserEB.EditValueChanged, POPPortEB.EditValueChanged, POPPasswordEB.EditValueChanged, POPSSlCB.EditValueChanged
        If Me.ArePopSettingsOK Then
            BTNPOPTest.Enabled = True
            RaiseEvent POPServerChanged(True)
        Else
            BTNPOPTest.Enabled = False
            RaiseEvent POPServerChanged(False)
        End If

    End Sub
    ''' <summary>
    ''' Follows the SMTP pattern, but also requires a user name and has no sender or receiver
    ''' checks; an empty password still passes.
    ''' </summary>
    Private Function ArePopSettingsOK() As Boolean
        Dim SettingsOK As Boolean = True
        If String.IsNullOrEmpty(POPServerTB.EditValue) Then
            SettingsOK = False
            POPServerTB.BackColor = Color.Coral
        Else
            POPServerTB.ResetBackColor()
        End If

        If String.IsNullOrEmpty(POPUserEB.EditValue) Then
            SettingsOK = False
            POPUserEB.BackColor = Color.Coral
        Else
            POPUserEB.ResetBackColor()
        End If

        If String.IsNullOrEmpty(POPPortEB.EditValue) Then
            SettingsOK = False
            POPPortEB.BackColor = Color.Coral
        Else
            Dim PortNr As Integer = 0
            If Integer.TryParse(POPPortEB.EditValue, PortNr) Then
                ' For example, "0" without SSL becomes 110; the assignment runs validation again
                ' through EditValueChanged.
                If PortNr = 0 Then
                    If POPSSlCB.Checked Then
                        POPPortEB.EditValue = 995
                    Else
                        POPPortEB.EditValue = 110
                    End If
                End If
                POPPortEB.ResetBackColor()
            Else
                SettingsOK = False
                POPPortEB.BackColor = Color.Coral
            End If



        End If
        Return SettingsOK
    End Function

    ''' <summary>
    ''' In main mode the SMTP group is shown whatever the checkbox state.
    ''' </summary>
    Private Sub UseSpecificSMTPSettingsCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseSpecificSMTPServerSettingsCB.CheckedChanged
        If _isMainSettings Then
            SMTPServerSettingsGroup.Visible = True
        Else
            SMTPServerSettingsGroup.Visible = UseSpecificSMTPServerSettingsCB.Checked
        End If
    End Sub

    ''' <summary>
    ''' In main mode the POP group is shown whatever the checkbox state.
    ''' </summary>
    Private Sub UseSpecificPOPServerSettingsCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseSpecificPOPServerSettingsCB.CheckedChanged
        If _isMainSettings Then
            POPServerSettingsGroup.Visible = True
        Else
            POPServerSettingsGroup.Visible = UseSpecificPOPServerSettingsCB.Checked
        End If
    End Sub

    ''' <summary>
    ''' Applies the isMainSetting mode again when the control is shown, overriding the group
    ''' visibility set by the settings setters.
    ''' </summary>
    Private Sub MailSettingsControl_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        setSpecificSettingsControls()
    End Sub

    ''' <summary>
    ''' Applies the mode again once the window handle exists, so a value set before the control was
    ''' created still takes effect.
    ''' </summary>
    Private Sub MailSettingsControl_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        setSpecificSettingsControls()
    End Sub

    ''' <summary>
    ''' Replies whose request ID differs from this instance's are ignored. On success the host is
    ''' read by casting the returned configuration; on failure ResultText is used as a localization
    ''' key. The button is re-enabled only after the form is shown, so an exception there leaves it
    ''' disabled.
    ''' </summary>
    Private Sub API_SMTPServerConfigurationCheckResultReceived(sender As Object, e As wellevex.SMTPServerConfigurationCheckResultReceivedEventArgs) Handles API.SMTPServerConfigurationCheckResultReceived
        If SMTPCheckRequestID = e.RequestID Then
            Me.InvokeIfRequired(
                Sub()
                    Try

                        Dim res As InfoForm
                        If e.Result Then
                            res = New InfoForm($"{"SMTP"}{Environment.NewLine}{wellevex.Localization.Localizer.Localize("SUCCESS")} -> {CType(e.Configuration, MailServerSettings).Host}", Localizer.Localize("Mail"), False)
                        Else
                            res = New InfoForm($"{"SMTP"}{Environment.NewLine}{wellevex.Localization.Localizer.Localize("Failure")} -> {wellevex.Localization.Localizer.Localize(e.ResultText)}", Localizer.Localize("Mail"), False)
                        End If
                        FormHelper.ShowFormular(res, False)
                        Me.BTNSmtpTest.Enabled = True
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub
                )
        End If

    End Sub
    ''' <summary>
    ''' Works like the SMTP result handler, but reads the host straight from e.Configuration and
    ''' re-enables the POP test button.
    ''' </summary>
    Private Sub API_POPServerConfigurationCheckResultReceived(sender As Object, e As wellevex.POPServerConfigurationCheckResultReceivedEventArgs) Handles API.POPServerConfigurationCheckResultReceived

        If POPCheckRequestID = e.RequestID Then
            Me.InvokeIfRequired(
                Sub()
                    Try
                        Try
                            Dim res As InfoForm
                            If e.Result Then
                                res = New InfoForm($"{"POP"}{Environment.NewLine}{wellevex.Localization.Localizer.Localize("SUCCESS")} -> {e.Configuration.Host}", Localizer.Localize("Mail"), False)
                            Else
                                res = New InfoForm($"{"POP"}{Environment.NewLine}{wellevex.Localization.Localizer.Localize("Failure")} -> {wellevex.Localization.Localizer.Localize(e.ResultText)}", Localizer.Localize("Mail"), False)
                            End If

                            FormHelper.ShowFormular(res, False)
                            Me.BTNPOPTest.Enabled = True
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try

                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub
                )
        End If

    End Sub

    ''' <summary>
    ''' Defaults to False, so the receiver field stays hidden until UseReceiver is set.
    ''' </summary>
    Private _UseReceiver As Boolean
End Class
