<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MailSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim ReceiversEBmailAddressList2 As MimeKit.InternetAddressList = New MimeKit.InternetAddressList()
        Me.MailSettingsTABS = New DevExpress.XtraTab.XtraTabControl()
        Me.MailSettingsTAB = New DevExpress.XtraTab.XtraTabControl()
        Me.SMTPSettingsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SMTPServerSettingsGroup = New DevExpress.XtraEditors.GroupControl()
        Me.SMTPTrustAllCertsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SMTPServerLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ReceiversLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ReceiversEB = New myCCControls.MailAddressListEditControl()
        Me.SMTPPortEB = New DevExpress.XtraEditors.TextEdit()
        Me.PortLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SMTPPasswordTB = New DevExpress.XtraEditors.TextEdit()
        Me.SMTPUserTB = New DevExpress.XtraEditors.TextEdit()
        Me.BTNSmtpTest = New DevExpress.XtraEditors.SimpleButton()
        Me.SMTPServerTB = New DevExpress.XtraEditors.TextEdit()
        Me.SMTPSSLCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SMTPUserLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SMTPPasswordLBL = New DevExpress.XtraEditors.LabelControl()
        Me.UseSpecificSMTPServerSettingsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SenderDisplayNameEB = New DevExpress.XtraEditors.TextEdit()
        Me.SenderDisplayNameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SMTPSenderEB = New DevExpress.XtraEditors.TextEdit()
        Me.SMTPSenderLBL = New DevExpress.XtraEditors.LabelControl()
        Me.POPSettingsTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.UseSpecificPOPServerSettingsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.POPServerSettingsGroup = New DevExpress.XtraEditors.GroupControl()
        Me.POPTurstAllCertsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.POPServerTB = New DevExpress.XtraEditors.TextEdit()
        Me.BTNPOPTest = New DevExpress.XtraEditors.SimpleButton()
        Me.POPPortEB = New DevExpress.XtraEditors.TextEdit()
        Me.POPServerLBL = New DevExpress.XtraEditors.LabelControl()
        Me.POPPort = New DevExpress.XtraEditors.LabelControl()
        Me.POPSSlCB = New DevExpress.XtraEditors.CheckEdit()
        Me.POPUserLBL = New DevExpress.XtraEditors.LabelControl()
        Me.POPPasswordLBL = New DevExpress.XtraEditors.LabelControl()
        Me.POPUserEB = New DevExpress.XtraEditors.TextEdit()
        Me.POPPasswordEB = New DevExpress.XtraEditors.TextEdit()
        CType(Me.MailSettingsTABS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MailSettingsTAB, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MailSettingsTAB.SuspendLayout()
        Me.SMTPSettingsTAB.SuspendLayout()
        CType(Me.SMTPServerSettingsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SMTPServerSettingsGroup.SuspendLayout()
        CType(Me.SMTPTrustAllCertsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ReceiversEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPPortEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPPasswordTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPUserTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPServerTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPSSLCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseSpecificSMTPServerSettingsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SenderDisplayNameEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPSenderEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.POPSettingsTAB.SuspendLayout()
        CType(Me.UseSpecificPOPServerSettingsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POPServerSettingsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.POPServerSettingsGroup.SuspendLayout()
        CType(Me.POPTurstAllCertsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POPServerTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POPPortEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POPSSlCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POPUserEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.POPPasswordEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MailSettingsTABS
        '
        Me.MailSettingsTABS.Location = New System.Drawing.Point(3, 3)
        Me.MailSettingsTABS.Name = "MailSettingsTABS"
        Me.MailSettingsTABS.Size = New System.Drawing.Size(813, 477)
        Me.MailSettingsTABS.TabIndex = 0
        '
        'MailSettingsTAB
        '
        Me.MailSettingsTAB.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MailSettingsTAB.Location = New System.Drawing.Point(0, 0)
        Me.MailSettingsTAB.MinimumSize = New System.Drawing.Size(300, 300)
        Me.MailSettingsTAB.Name = "MailSettingsTAB"
        Me.MailSettingsTAB.SelectedTabPage = Me.SMTPSettingsTAB
        Me.MailSettingsTAB.Size = New System.Drawing.Size(300, 319)
        Me.MailSettingsTAB.TabIndex = 1
        Me.MailSettingsTAB.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.SMTPSettingsTAB, Me.POPSettingsTAB})
        '
        'SMTPSettingsTAB
        '
        Me.SMTPSettingsTAB.Controls.Add(Me.SMTPServerSettingsGroup)
        Me.SMTPSettingsTAB.Controls.Add(Me.UseSpecificSMTPServerSettingsCB)
        Me.SMTPSettingsTAB.Controls.Add(Me.SenderDisplayNameEB)
        Me.SMTPSettingsTAB.Controls.Add(Me.SenderDisplayNameLBL)
        Me.SMTPSettingsTAB.Controls.Add(Me.SMTPSenderEB)
        Me.SMTPSettingsTAB.Controls.Add(Me.SMTPSenderLBL)
        Me.SMTPSettingsTAB.Name = "SMTPSettingsTAB"
        Me.SMTPSettingsTAB.Size = New System.Drawing.Size(294, 291)
        Me.SMTPSettingsTAB.Text = "XtraTabPage1"
        '
        'SMTPServerSettingsGroup
        '
        Me.SMTPServerSettingsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPTrustAllCertsCB)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPServerLBL)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.ReceiversLBL)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.ReceiversEB)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPPortEB)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.PortLBL)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPPasswordTB)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPUserTB)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.BTNSmtpTest)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPServerTB)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPSSLCB)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPUserLBL)
        Me.SMTPServerSettingsGroup.Controls.Add(Me.SMTPPasswordLBL)
        Me.SMTPServerSettingsGroup.Location = New System.Drawing.Point(3, 76)
        Me.SMTPServerSettingsGroup.Name = "SMTPServerSettingsGroup"
        Me.SMTPServerSettingsGroup.Size = New System.Drawing.Size(288, 212)
        Me.SMTPServerSettingsGroup.TabIndex = 50
        Me.SMTPServerSettingsGroup.Text = "SMTP Server"
        '
        'SMTPTrustAllCertsCB
        '
        Me.SMTPTrustAllCertsCB.Location = New System.Drawing.Point(9, 156)
        Me.SMTPTrustAllCertsCB.Name = "SMTPTrustAllCertsCB"
        Me.SMTPTrustAllCertsCB.Properties.Caption = "Trust all certificates"
        Me.SMTPTrustAllCertsCB.Size = New System.Drawing.Size(267, 19)
        Me.SMTPTrustAllCertsCB.TabIndex = 47
        '
        'SMTPServerLBL
        '
        Me.SMTPServerLBL.Location = New System.Drawing.Point(9, 29)
        Me.SMTPServerLBL.Name = "SMTPServerLBL"
        Me.SMTPServerLBL.Size = New System.Drawing.Size(58, 13)
        Me.SMTPServerLBL.TabIndex = 32
        Me.SMTPServerLBL.Text = "SMTPServer"
        '
        'ReceiversLBL
        '
        Me.ReceiversLBL.Location = New System.Drawing.Point(9, 107)
        Me.ReceiversLBL.Name = "ReceiversLBL"
        Me.ReceiversLBL.Size = New System.Drawing.Size(46, 13)
        Me.ReceiversLBL.TabIndex = 46
        Me.ReceiversLBL.Text = "!Receiver"
        '
        'ReceiversEB
        '
        Me.ReceiversEB.EditValue = ""
        Me.ReceiversEB.Location = New System.Drawing.Point(141, 106)
        Me.ReceiversEB.MailAddressList = ReceiversEBmailAddressList2
        Me.ReceiversEB.MaxNumberOfAddresses = 2147483647
        Me.ReceiversEB.MinNumberOfAddresses = 1
        Me.ReceiversEB.Name = "ReceiversEB"
        Me.ReceiversEB.Properties.Appearance.BackColor = System.Drawing.Color.Coral
        Me.ReceiversEB.Properties.Appearance.Options.UseBackColor = True
        Me.ReceiversEB.Size = New System.Drawing.Size(134, 20)
        Me.ReceiversEB.TabIndex = 0
        '
        'SMTPPortEB
        '
        Me.SMTPPortEB.Location = New System.Drawing.Point(141, 183)
        Me.SMTPPortEB.Name = "SMTPPortEB"
        Me.SMTPPortEB.Properties.Mask.BeepOnError = True
        Me.SMTPPortEB.Properties.Mask.EditMask = "d"
        Me.SMTPPortEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.SMTPPortEB.Size = New System.Drawing.Size(34, 20)
        Me.SMTPPortEB.TabIndex = 39
        '
        'PortLBL
        '
        Me.PortLBL.Location = New System.Drawing.Point(9, 186)
        Me.PortLBL.Name = "PortLBL"
        Me.PortLBL.Size = New System.Drawing.Size(46, 13)
        Me.PortLBL.TabIndex = 40
        Me.PortLBL.Text = "SMTPPort"
        '
        'SMTPPasswordTB
        '
        Me.SMTPPasswordTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPPasswordTB.Location = New System.Drawing.Point(141, 78)
        Me.SMTPPasswordTB.Name = "SMTPPasswordTB"
        Me.SMTPPasswordTB.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SMTPPasswordTB.Size = New System.Drawing.Size(134, 20)
        Me.SMTPPasswordTB.TabIndex = 38
        '
        'SMTPUserTB
        '
        Me.SMTPUserTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPUserTB.Location = New System.Drawing.Point(141, 52)
        Me.SMTPUserTB.Name = "SMTPUserTB"
        Me.SMTPUserTB.Size = New System.Drawing.Size(134, 20)
        Me.SMTPUserTB.TabIndex = 37
        '
        'BTNSmtpTest
        '
        Me.BTNSmtpTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSmtpTest.Location = New System.Drawing.Point(185, 181)
        Me.BTNSmtpTest.Name = "BTNSmtpTest"
        Me.BTNSmtpTest.Size = New System.Drawing.Size(90, 23)
        Me.BTNSmtpTest.TabIndex = 43
        Me.BTNSmtpTest.Text = "Test"
        '
        'SMTPServerTB
        '
        Me.SMTPServerTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPServerTB.Location = New System.Drawing.Point(141, 26)
        Me.SMTPServerTB.Name = "SMTPServerTB"
        Me.SMTPServerTB.Size = New System.Drawing.Size(134, 20)
        Me.SMTPServerTB.TabIndex = 36
        '
        'SMTPSSLCB
        '
        Me.SMTPSSLCB.Location = New System.Drawing.Point(9, 132)
        Me.SMTPSSLCB.Name = "SMTPSSLCB"
        Me.SMTPSSLCB.Properties.Caption = "Use SSL"
        Me.SMTPSSLCB.Size = New System.Drawing.Size(267, 19)
        Me.SMTPSSLCB.TabIndex = 35
        '
        'SMTPUserLBL
        '
        Me.SMTPUserLBL.Location = New System.Drawing.Point(9, 55)
        Me.SMTPUserLBL.Name = "SMTPUserLBL"
        Me.SMTPUserLBL.Size = New System.Drawing.Size(48, 13)
        Me.SMTPUserLBL.TabIndex = 33
        Me.SMTPUserLBL.Text = "SMTPUser"
        '
        'SMTPPasswordLBL
        '
        Me.SMTPPasswordLBL.Location = New System.Drawing.Point(9, 81)
        Me.SMTPPasswordLBL.Name = "SMTPPasswordLBL"
        Me.SMTPPasswordLBL.Size = New System.Drawing.Size(72, 13)
        Me.SMTPPasswordLBL.TabIndex = 34
        Me.SMTPPasswordLBL.Text = "SMTPPassword"
        '
        'UseSpecificSMTPServerSettingsCB
        '
        Me.UseSpecificSMTPServerSettingsCB.Location = New System.Drawing.Point(3, 51)
        Me.UseSpecificSMTPServerSettingsCB.Name = "UseSpecificSMTPServerSettingsCB"
        Me.UseSpecificSMTPServerSettingsCB.Properties.Caption = "UseSpecificSMTPSettingsCB"
        Me.UseSpecificSMTPServerSettingsCB.Size = New System.Drawing.Size(278, 19)
        Me.UseSpecificSMTPServerSettingsCB.TabIndex = 49
        '
        'SenderDisplayNameEB
        '
        Me.SenderDisplayNameEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SenderDisplayNameEB.Location = New System.Drawing.Point(141, 29)
        Me.SenderDisplayNameEB.Name = "SenderDisplayNameEB"
        Me.SenderDisplayNameEB.Size = New System.Drawing.Size(137, 20)
        Me.SenderDisplayNameEB.TabIndex = 45
        '
        'SenderDisplayNameLBL
        '
        Me.SenderDisplayNameLBL.Location = New System.Drawing.Point(3, 32)
        Me.SenderDisplayNameLBL.Name = "SenderDisplayNameLBL"
        Me.SenderDisplayNameLBL.Size = New System.Drawing.Size(101, 13)
        Me.SenderDisplayNameLBL.TabIndex = 44
        Me.SenderDisplayNameLBL.Text = "Sender Display Name"
        '
        'SMTPSenderEB
        '
        Me.SMTPSenderEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPSenderEB.Location = New System.Drawing.Point(141, 3)
        Me.SMTPSenderEB.Name = "SMTPSenderEB"
        Me.SMTPSenderEB.Size = New System.Drawing.Size(137, 20)
        Me.SMTPSenderEB.TabIndex = 42
        '
        'SMTPSenderLBL
        '
        Me.SMTPSenderLBL.Location = New System.Drawing.Point(3, 6)
        Me.SMTPSenderLBL.Name = "SMTPSenderLBL"
        Me.SMTPSenderLBL.Size = New System.Drawing.Size(60, 13)
        Me.SMTPSenderLBL.TabIndex = 41
        Me.SMTPSenderLBL.Text = "SMTPSender"
        '
        'POPSettingsTAB
        '
        Me.POPSettingsTAB.Controls.Add(Me.UseSpecificPOPServerSettingsCB)
        Me.POPSettingsTAB.Controls.Add(Me.POPServerSettingsGroup)
        Me.POPSettingsTAB.Controls.Add(Me.POPUserLBL)
        Me.POPSettingsTAB.Controls.Add(Me.POPPasswordLBL)
        Me.POPSettingsTAB.Controls.Add(Me.POPUserEB)
        Me.POPSettingsTAB.Controls.Add(Me.POPPasswordEB)
        Me.POPSettingsTAB.Name = "POPSettingsTAB"
        Me.POPSettingsTAB.Size = New System.Drawing.Size(294, 315)
        Me.POPSettingsTAB.Text = "XtraTabPage2"
        '
        'UseSpecificPOPServerSettingsCB
        '
        Me.UseSpecificPOPServerSettingsCB.Location = New System.Drawing.Point(3, 51)
        Me.UseSpecificPOPServerSettingsCB.Name = "UseSpecificPOPServerSettingsCB"
        Me.UseSpecificPOPServerSettingsCB.Properties.Caption = "UseSpecificPOPServerSettings"
        Me.UseSpecificPOPServerSettingsCB.Size = New System.Drawing.Size(281, 19)
        Me.UseSpecificPOPServerSettingsCB.TabIndex = 50
        '
        'POPServerSettingsGroup
        '
        Me.POPServerSettingsGroup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.POPServerSettingsGroup.Controls.Add(Me.POPTurstAllCertsCB)
        Me.POPServerSettingsGroup.Controls.Add(Me.POPServerTB)
        Me.POPServerSettingsGroup.Controls.Add(Me.BTNPOPTest)
        Me.POPServerSettingsGroup.Controls.Add(Me.POPPortEB)
        Me.POPServerSettingsGroup.Controls.Add(Me.POPServerLBL)
        Me.POPServerSettingsGroup.Controls.Add(Me.POPPort)
        Me.POPServerSettingsGroup.Controls.Add(Me.POPSSlCB)
        Me.POPServerSettingsGroup.Location = New System.Drawing.Point(3, 76)
        Me.POPServerSettingsGroup.Name = "POPServerSettingsGroup"
        Me.POPServerSettingsGroup.Size = New System.Drawing.Size(288, 236)
        Me.POPServerSettingsGroup.TabIndex = 58
        Me.POPServerSettingsGroup.Text = "POP Server"
        '
        'POPTurstAllCertsCB
        '
        Me.POPTurstAllCertsCB.Location = New System.Drawing.Point(5, 74)
        Me.POPTurstAllCertsCB.Name = "POPTurstAllCertsCB"
        Me.POPTurstAllCertsCB.Properties.Caption = "Trust all certificates"
        Me.POPTurstAllCertsCB.Size = New System.Drawing.Size(267, 19)
        Me.POPTurstAllCertsCB.TabIndex = 58
        '
        'POPServerTB
        '
        Me.POPServerTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.POPServerTB.Location = New System.Drawing.Point(122, 23)
        Me.POPServerTB.Name = "POPServerTB"
        Me.POPServerTB.Size = New System.Drawing.Size(161, 20)
        Me.POPServerTB.TabIndex = 49
        '
        'BTNPOPTest
        '
        Me.BTNPOPTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNPOPTest.Location = New System.Drawing.Point(196, 108)
        Me.BTNPOPTest.Name = "BTNPOPTest"
        Me.BTNPOPTest.Size = New System.Drawing.Size(85, 23)
        Me.BTNPOPTest.TabIndex = 57
        Me.BTNPOPTest.Text = "Test"
        '
        'POPPortEB
        '
        Me.POPPortEB.Location = New System.Drawing.Point(120, 111)
        Me.POPPortEB.Name = "POPPortEB"
        Me.POPPortEB.Properties.Mask.BeepOnError = True
        Me.POPPortEB.Properties.Mask.EditMask = "d"
        Me.POPPortEB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.POPPortEB.Size = New System.Drawing.Size(34, 20)
        Me.POPPortEB.TabIndex = 52
        '
        'POPServerLBL
        '
        Me.POPServerLBL.Location = New System.Drawing.Point(5, 26)
        Me.POPServerLBL.Name = "POPServerLBL"
        Me.POPServerLBL.Size = New System.Drawing.Size(52, 13)
        Me.POPServerLBL.TabIndex = 45
        Me.POPServerLBL.Text = "POPServer"
        '
        'POPPort
        '
        Me.POPPort.Location = New System.Drawing.Point(5, 114)
        Me.POPPort.Name = "POPPort"
        Me.POPPort.Size = New System.Drawing.Size(40, 13)
        Me.POPPort.TabIndex = 53
        Me.POPPort.Text = "POPPort"
        '
        'POPSSlCB
        '
        Me.POPSSlCB.Location = New System.Drawing.Point(5, 49)
        Me.POPSSlCB.Name = "POPSSlCB"
        Me.POPSSlCB.Properties.Caption = "Use SSL"
        Me.POPSSlCB.Size = New System.Drawing.Size(267, 19)
        Me.POPSSlCB.TabIndex = 48
        '
        'POPUserLBL
        '
        Me.POPUserLBL.Location = New System.Drawing.Point(3, 6)
        Me.POPUserLBL.Name = "POPUserLBL"
        Me.POPUserLBL.Size = New System.Drawing.Size(42, 13)
        Me.POPUserLBL.TabIndex = 46
        Me.POPUserLBL.Text = "POPUser"
        '
        'POPPasswordLBL
        '
        Me.POPPasswordLBL.Location = New System.Drawing.Point(3, 32)
        Me.POPPasswordLBL.Name = "POPPasswordLBL"
        Me.POPPasswordLBL.Size = New System.Drawing.Size(66, 13)
        Me.POPPasswordLBL.TabIndex = 47
        Me.POPPasswordLBL.Text = "POPPassword"
        '
        'POPUserEB
        '
        Me.POPUserEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.POPUserEB.Location = New System.Drawing.Point(123, 3)
        Me.POPUserEB.Name = "POPUserEB"
        Me.POPUserEB.Size = New System.Drawing.Size(161, 20)
        Me.POPUserEB.TabIndex = 50
        '
        'POPPasswordEB
        '
        Me.POPPasswordEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.POPPasswordEB.Location = New System.Drawing.Point(123, 29)
        Me.POPPasswordEB.Name = "POPPasswordEB"
        Me.POPPasswordEB.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.POPPasswordEB.Size = New System.Drawing.Size(161, 20)
        Me.POPPasswordEB.TabIndex = 51
        '
        'MailSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MailSettingsTAB)
        Me.MinimumSize = New System.Drawing.Size(300, 220)
        Me.Name = "MailSettingsControl"
        Me.Size = New System.Drawing.Size(300, 319)
        CType(Me.MailSettingsTABS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MailSettingsTAB, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MailSettingsTAB.ResumeLayout(False)
        Me.SMTPSettingsTAB.ResumeLayout(False)
        Me.SMTPSettingsTAB.PerformLayout()
        CType(Me.SMTPServerSettingsGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SMTPServerSettingsGroup.ResumeLayout(False)
        Me.SMTPServerSettingsGroup.PerformLayout()
        CType(Me.SMTPTrustAllCertsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ReceiversEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPPortEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPPasswordTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPUserTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPServerTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPSSLCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseSpecificSMTPServerSettingsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SenderDisplayNameEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPSenderEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.POPSettingsTAB.ResumeLayout(False)
        Me.POPSettingsTAB.PerformLayout()
        CType(Me.UseSpecificPOPServerSettingsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POPServerSettingsGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.POPServerSettingsGroup.ResumeLayout(False)
        Me.POPServerSettingsGroup.PerformLayout()
        CType(Me.POPTurstAllCertsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POPServerTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POPPortEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POPSSlCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POPUserEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.POPPasswordEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MailSettingsTABS As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents MailSettingsTAB As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents SMTPSettingsTAB As DevExpress.XtraTab.XtraTabPage
    Private WithEvents SenderDisplayNameEB As DevExpress.XtraEditors.TextEdit
    Private WithEvents SenderDisplayNameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNSmtpTest As DevExpress.XtraEditors.SimpleButton
    Private WithEvents SMTPServerLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPUserLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPPasswordLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPSSLCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents SMTPServerTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents SMTPSenderEB As DevExpress.XtraEditors.TextEdit
    Private WithEvents SMTPUserTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents SMTPSenderLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPPasswordTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents PortLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPPortEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents POPSettingsTAB As DevExpress.XtraTab.XtraTabPage
    Private WithEvents POPServerLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents POPUserLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents POPPasswordLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents POPSSlCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents POPServerTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents POPUserEB As DevExpress.XtraEditors.TextEdit
    Private WithEvents POPPasswordEB As DevExpress.XtraEditors.TextEdit
    Private WithEvents POPPort As DevExpress.XtraEditors.LabelControl
    Private WithEvents POPPortEB As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BTNPOPTest As DevExpress.XtraEditors.SimpleButton
    Private WithEvents ReceiversEB As myCCControls.MailAddressListEditControl
    Private WithEvents ReceiversLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SMTPServerSettingsGroup As DevExpress.XtraEditors.GroupControl
    Private WithEvents UseSpecificSMTPServerSettingsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents POPServerSettingsGroup As DevExpress.XtraEditors.GroupControl
    Private WithEvents UseSpecificPOPServerSettingsCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents SMTPTrustAllCertsCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents POPTurstAllCertsCB As DevExpress.XtraEditors.CheckEdit
End Class
