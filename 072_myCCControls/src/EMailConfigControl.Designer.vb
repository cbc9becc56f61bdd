<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EMailConfigControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim InternetAddressList1 As MimeKit.InternetAddressList = New MimeKit.InternetAddressList()
        Me.SMTPServerLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SMTPUserLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SMTPPasswordLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SMTPSSLCB = New DevExpress.XtraEditors.CheckEdit()
        Me.Receivers = New DevExpress.XtraEditors.MemoEdit()
        Me.SMTPServerTB = New DevExpress.XtraEditors.TextEdit()
        Me.SMTPUserTB = New DevExpress.XtraEditors.TextEdit()
        Me.SMTPPasswordTB = New DevExpress.XtraEditors.TextEdit()
        Me.CCReceivers = New DevExpress.XtraEditors.MemoEdit()
        Me.BCCReceivers = New DevExpress.XtraEditors.MemoEdit()
        Me.PortTB = New DevExpress.XtraEditors.TextEdit()
        Me.BTNTest = New DevExpress.XtraEditors.SimpleButton()
        Me.ReceiversLBL = New DevExpress.XtraEditors.LabelControl()
        Me.CCReceiversLBL = New DevExpress.XtraEditors.LabelControl()
        Me.BCCReceiversLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PortLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SMTPSenderEMailEB = New myCCControls.MailAddressListEditControl()
        Me.SMTPSenderLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SubjectLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SubjectEB = New DevExpress.XtraEditors.MemoEdit()
        Me.BodyLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMailTabs = New DevExpress.XtraTab.XtraTabControl()
        Me.SMTPServerTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.SMTPDisplayNameED = New DevExpress.XtraEditors.TextEdit()
        Me.SMTPSenderDisplayNameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SNMPServerSettingsGroup = New DevExpress.XtraEditors.GroupControl()
        Me.TrustAllCertificatesCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.UseSpecificSMTPServerSettingsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.ReceiverTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.BodyEB = New DevExpress.XtraRichEdit.RichEditControl()
        CType(Me.SMTPSSLCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Receivers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPServerTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPUserTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPPasswordTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CCReceivers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BCCReceivers.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PortTB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SMTPSenderEMailEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SubjectEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMailTabs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailTabs.SuspendLayout()
        Me.SMTPServerTAB.SuspendLayout()
        CType(Me.SMTPDisplayNameED.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SNMPServerSettingsGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SNMPServerSettingsGroup.SuspendLayout()
        CType(Me.TrustAllCertificatesCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseSpecificSMTPServerSettingsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ReceiverTAB.SuspendLayout()
        Me.EMailTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'SMTPServerLBL
        '
        Me.SMTPServerLBL.Location = New System.Drawing.Point(8, 23)
        Me.SMTPServerLBL.Name = "SMTPServerLBL"
        Me.SMTPServerLBL.Size = New System.Drawing.Size(58, 13)
        Me.SMTPServerLBL.TabIndex = 0
        Me.SMTPServerLBL.Text = "SMTPServer"
        '
        'SMTPUserLBL
        '
        Me.SMTPUserLBL.Location = New System.Drawing.Point(8, 49)
        Me.SMTPUserLBL.Name = "SMTPUserLBL"
        Me.SMTPUserLBL.Size = New System.Drawing.Size(48, 13)
        Me.SMTPUserLBL.TabIndex = 1
        Me.SMTPUserLBL.Text = "SMTPUser"
        '
        'SMTPPasswordLBL
        '
        Me.SMTPPasswordLBL.Location = New System.Drawing.Point(8, 75)
        Me.SMTPPasswordLBL.Name = "SMTPPasswordLBL"
        Me.SMTPPasswordLBL.Size = New System.Drawing.Size(72, 13)
        Me.SMTPPasswordLBL.TabIndex = 2
        Me.SMTPPasswordLBL.Text = "SMTPPassword"
        '
        'SMTPSSLCB
        '
        Me.SMTPSSLCB.Location = New System.Drawing.Point(8, 98)
        Me.SMTPSSLCB.Name = "SMTPSSLCB"
        Me.SMTPSSLCB.Properties.Caption = "Use SSL"
        Me.SMTPSSLCB.Size = New System.Drawing.Size(287, 19)
        Me.SMTPSSLCB.TabIndex = 3
        '
        'Receivers
        '
        Me.Receivers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Receivers.Location = New System.Drawing.Point(12, 36)
        Me.Receivers.Name = "Receivers"
        Me.Receivers.Size = New System.Drawing.Size(454, 63)
        Me.Receivers.TabIndex = 4
        '
        'SMTPServerTB
        '
        Me.SMTPServerTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPServerTB.Location = New System.Drawing.Point(132, 20)
        Me.SMTPServerTB.Name = "SMTPServerTB"
        Me.SMTPServerTB.Size = New System.Drawing.Size(326, 20)
        Me.SMTPServerTB.TabIndex = 5
        '
        'SMTPUserTB
        '
        Me.SMTPUserTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPUserTB.Location = New System.Drawing.Point(132, 46)
        Me.SMTPUserTB.Name = "SMTPUserTB"
        Me.SMTPUserTB.Size = New System.Drawing.Size(326, 20)
        Me.SMTPUserTB.TabIndex = 6
        '
        'SMTPPasswordTB
        '
        Me.SMTPPasswordTB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPPasswordTB.Location = New System.Drawing.Point(132, 72)
        Me.SMTPPasswordTB.Name = "SMTPPasswordTB"
        Me.SMTPPasswordTB.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.SMTPPasswordTB.Size = New System.Drawing.Size(326, 20)
        Me.SMTPPasswordTB.TabIndex = 7
        '
        'CCReceivers
        '
        Me.CCReceivers.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CCReceivers.Location = New System.Drawing.Point(12, 124)
        Me.CCReceivers.Name = "CCReceivers"
        Me.CCReceivers.Size = New System.Drawing.Size(454, 63)
        Me.CCReceivers.TabIndex = 8
        '
        'BCCReceivers
        '
        Me.BCCReceivers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BCCReceivers.Location = New System.Drawing.Point(12, 213)
        Me.BCCReceivers.Name = "BCCReceivers"
        Me.BCCReceivers.Size = New System.Drawing.Size(454, 180)
        Me.BCCReceivers.TabIndex = 9
        '
        'PortTB
        '
        Me.PortTB.Location = New System.Drawing.Point(134, 153)
        Me.PortTB.Name = "PortTB"
        Me.PortTB.Properties.Mask.BeepOnError = True
        Me.PortTB.Properties.Mask.EditMask = "d"
        Me.PortTB.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.PortTB.Size = New System.Drawing.Size(34, 20)
        Me.PortTB.TabIndex = 10
        '
        'BTNTest
        '
        Me.BTNTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNTest.Location = New System.Drawing.Point(368, 156)
        Me.BTNTest.Name = "BTNTest"
        Me.BTNTest.Size = New System.Drawing.Size(90, 23)
        Me.BTNTest.TabIndex = 11
        Me.BTNTest.Text = "Test"
        '
        'ReceiversLBL
        '
        Me.ReceiversLBL.Location = New System.Drawing.Point(12, 17)
        Me.ReceiversLBL.Name = "ReceiversLBL"
        Me.ReceiversLBL.Size = New System.Drawing.Size(47, 13)
        Me.ReceiversLBL.TabIndex = 12
        Me.ReceiversLBL.Text = "Receivers"
        '
        'CCReceiversLBL
        '
        Me.CCReceiversLBL.Location = New System.Drawing.Point(12, 105)
        Me.CCReceiversLBL.Name = "CCReceiversLBL"
        Me.CCReceiversLBL.Size = New System.Drawing.Size(63, 13)
        Me.CCReceiversLBL.TabIndex = 13
        Me.CCReceiversLBL.Text = "Carbon Copy"
        '
        'BCCReceiversLBL
        '
        Me.BCCReceiversLBL.Location = New System.Drawing.Point(12, 194)
        Me.BCCReceiversLBL.Name = "BCCReceiversLBL"
        Me.BCCReceiversLBL.Size = New System.Drawing.Size(88, 13)
        Me.BCCReceiversLBL.TabIndex = 14
        Me.BCCReceiversLBL.Text = "Blind Carbon Copy"
        '
        'PortLBL
        '
        Me.PortLBL.Location = New System.Drawing.Point(10, 156)
        Me.PortLBL.Name = "PortLBL"
        Me.PortLBL.Size = New System.Drawing.Size(46, 13)
        Me.PortLBL.TabIndex = 15
        Me.PortLBL.Text = "SMTPPort"
        '
        'SMTPSenderEMailEB
        '
        Me.SMTPSenderEMailEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPSenderEMailEB.EditValue = ""
        Me.SMTPSenderEMailEB.Location = New System.Drawing.Point(141, 3)
        Me.SMTPSenderEMailEB.MailAddressList = InternetAddressList1
        Me.SMTPSenderEMailEB.MaxNumberOfAddresses = 1
        Me.SMTPSenderEMailEB.MinNumberOfAddresses = 1
        Me.SMTPSenderEMailEB.Name = "SMTPSenderEMailEB"
        Me.SMTPSenderEMailEB.Properties.Appearance.BackColor = System.Drawing.Color.Coral
        Me.SMTPSenderEMailEB.Properties.Appearance.Options.UseBackColor = True
        Me.SMTPSenderEMailEB.Size = New System.Drawing.Size(325, 20)
        Me.SMTPSenderEMailEB.TabIndex = 17
        '
        'SMTPSenderLBL
        '
        Me.SMTPSenderLBL.Location = New System.Drawing.Point(8, 6)
        Me.SMTPSenderLBL.Name = "SMTPSenderLBL"
        Me.SMTPSenderLBL.Size = New System.Drawing.Size(60, 13)
        Me.SMTPSenderLBL.TabIndex = 16
        Me.SMTPSenderLBL.Text = "SMTPSender"
        '
        'SubjectLBL
        '
        Me.SubjectLBL.Location = New System.Drawing.Point(3, 10)
        Me.SubjectLBL.Name = "SubjectLBL"
        Me.SubjectLBL.Size = New System.Drawing.Size(36, 13)
        Me.SubjectLBL.TabIndex = 19
        Me.SubjectLBL.Text = "Subject"
        '
        'SubjectEB
        '
        Me.SubjectEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SubjectEB.Location = New System.Drawing.Point(3, 29)
        Me.SubjectEB.Name = "SubjectEB"
        Me.SubjectEB.Size = New System.Drawing.Size(463, 24)
        Me.SubjectEB.TabIndex = 18
        '
        'BodyLBL
        '
        Me.BodyLBL.Location = New System.Drawing.Point(3, 59)
        Me.BodyLBL.Name = "BodyLBL"
        Me.BodyLBL.Size = New System.Drawing.Size(24, 13)
        Me.BodyLBL.TabIndex = 21
        Me.BodyLBL.Text = "Body"
        '
        'EMailTabs
        '
        Me.EMailTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EMailTabs.Location = New System.Drawing.Point(3, 3)
        Me.EMailTabs.Name = "EMailTabs"
        Me.EMailTabs.SelectedTabPage = Me.SMTPServerTAB
        Me.EMailTabs.Size = New System.Drawing.Size(475, 453)
        Me.EMailTabs.TabIndex = 22
        Me.EMailTabs.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.SMTPServerTAB, Me.ReceiverTAB, Me.EMailTAB})
        '
        'SMTPServerTAB
        '
        Me.SMTPServerTAB.Controls.Add(Me.SMTPDisplayNameED)
        Me.SMTPServerTAB.Controls.Add(Me.SMTPSenderDisplayNameLBL)
        Me.SMTPServerTAB.Controls.Add(Me.SNMPServerSettingsGroup)
        Me.SMTPServerTAB.Controls.Add(Me.UseSpecificSMTPServerSettingsCB)
        Me.SMTPServerTAB.Controls.Add(Me.SMTPSenderEMailEB)
        Me.SMTPServerTAB.Controls.Add(Me.SMTPSenderLBL)
        Me.SMTPServerTAB.Name = "SMTPServerTAB"
        Me.SMTPServerTAB.Size = New System.Drawing.Size(469, 425)
        Me.SMTPServerTAB.Text = "SMTP Server"
        '
        'SMTPDisplayNameED
        '
        Me.SMTPDisplayNameED.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SMTPDisplayNameED.Location = New System.Drawing.Point(141, 29)
        Me.SMTPDisplayNameED.Name = "SMTPDisplayNameED"
        Me.SMTPDisplayNameED.Size = New System.Drawing.Size(325, 20)
        Me.SMTPDisplayNameED.TabIndex = 21
        '
        'SMTPSenderDisplayNameLBL
        '
        Me.SMTPSenderDisplayNameLBL.Location = New System.Drawing.Point(8, 30)
        Me.SMTPSenderDisplayNameLBL.Name = "SMTPSenderDisplayNameLBL"
        Me.SMTPSenderDisplayNameLBL.Size = New System.Drawing.Size(87, 13)
        Me.SMTPSenderDisplayNameLBL.TabIndex = 20
        Me.SMTPSenderDisplayNameLBL.Text = "SMTPDisplayName"
        '
        'SNMPServerSettingsGroup
        '
        Me.SNMPServerSettingsGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.TrustAllCertificatesCheckEdit)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.BTNTest)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.SMTPServerLBL)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.PortTB)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.PortLBL)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.SMTPUserLBL)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.SMTPPasswordTB)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.SMTPPasswordLBL)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.SMTPUserTB)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.SMTPSSLCB)
        Me.SNMPServerSettingsGroup.Controls.Add(Me.SMTPServerTB)
        Me.SNMPServerSettingsGroup.Location = New System.Drawing.Point(3, 78)
        Me.SNMPServerSettingsGroup.Name = "SNMPServerSettingsGroup"
        Me.SNMPServerSettingsGroup.Size = New System.Drawing.Size(463, 343)
        Me.SNMPServerSettingsGroup.TabIndex = 19
        Me.SNMPServerSettingsGroup.Text = "GroupControl1"
        '
        'TrustAllCertificatesCheckEdit
        '
        Me.TrustAllCertificatesCheckEdit.Location = New System.Drawing.Point(8, 123)
        Me.TrustAllCertificatesCheckEdit.Name = "TrustAllCertificatesCheckEdit"
        Me.TrustAllCertificatesCheckEdit.Properties.Caption = "TrustAllCertificates"
        Me.TrustAllCertificatesCheckEdit.Size = New System.Drawing.Size(287, 19)
        Me.TrustAllCertificatesCheckEdit.TabIndex = 16
        '
        'UseSpecificSMTPServerSettingsCB
        '
        Me.UseSpecificSMTPServerSettingsCB.Location = New System.Drawing.Point(8, 53)
        Me.UseSpecificSMTPServerSettingsCB.Name = "UseSpecificSMTPServerSettingsCB"
        Me.UseSpecificSMTPServerSettingsCB.Properties.Caption = "UseSpecificSettings"
        Me.UseSpecificSMTPServerSettingsCB.Size = New System.Drawing.Size(458, 19)
        Me.UseSpecificSMTPServerSettingsCB.TabIndex = 18
        '
        'ReceiverTAB
        '
        Me.ReceiverTAB.Controls.Add(Me.ReceiversLBL)
        Me.ReceiverTAB.Controls.Add(Me.Receivers)
        Me.ReceiverTAB.Controls.Add(Me.CCReceivers)
        Me.ReceiverTAB.Controls.Add(Me.BCCReceivers)
        Me.ReceiverTAB.Controls.Add(Me.CCReceiversLBL)
        Me.ReceiverTAB.Controls.Add(Me.BCCReceiversLBL)
        Me.ReceiverTAB.Name = "ReceiverTAB"
        Me.ReceiverTAB.Size = New System.Drawing.Size(469, 396)
        Me.ReceiverTAB.Text = "Receivers"
        '
        'EMailTAB
        '
        Me.EMailTAB.Controls.Add(Me.BodyEB)
        Me.EMailTAB.Controls.Add(Me.SubjectLBL)
        Me.EMailTAB.Controls.Add(Me.BodyLBL)
        Me.EMailTAB.Controls.Add(Me.SubjectEB)
        Me.EMailTAB.Name = "EMailTAB"
        Me.EMailTAB.Size = New System.Drawing.Size(469, 396)
        Me.EMailTAB.Text = "EMail"
        '
        'BodyEB
        '
        Me.BodyEB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BodyEB.Location = New System.Drawing.Point(3, 78)
        Me.BodyEB.Name = "BodyEB"
        Me.BodyEB.Options.HorizontalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.BodyEB.Options.VerticalRuler.Visibility = DevExpress.XtraRichEdit.RichEditRulerVisibility.Hidden
        Me.BodyEB.Size = New System.Drawing.Size(463, 315)
        Me.BodyEB.TabIndex = 22
        '
        'EMailConfigControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EMailTabs)
        Me.Name = "EMailConfigControl"
        Me.Size = New System.Drawing.Size(481, 459)
        CType(Me.SMTPSSLCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Receivers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPServerTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPUserTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPPasswordTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CCReceivers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BCCReceivers.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PortTB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SMTPSenderEMailEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SubjectEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EMailTabs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailTabs.ResumeLayout(False)
        Me.SMTPServerTAB.ResumeLayout(False)
        Me.SMTPServerTAB.PerformLayout()
        CType(Me.SMTPDisplayNameED.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SNMPServerSettingsGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SNMPServerSettingsGroup.ResumeLayout(False)
        Me.SNMPServerSettingsGroup.PerformLayout()
        CType(Me.TrustAllCertificatesCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseSpecificSMTPServerSettingsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ReceiverTAB.ResumeLayout(False)
        Me.ReceiverTAB.PerformLayout()
        Me.EMailTAB.ResumeLayout(False)
        Me.EMailTAB.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNTest As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SMTPServerTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ReceiverTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents EMailTAB As DevExpress.XtraTab.XtraTabPage
    Private WithEvents SMTPServerLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPUserLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPPasswordLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPSSLCB As DevExpress.XtraEditors.CheckEdit
    Private WithEvents SMTPServerTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents SMTPUserTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents SMTPPasswordTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents PortTB As DevExpress.XtraEditors.TextEdit
    Private WithEvents PortLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SMTPSenderEMailEB As myCCControls.MailAddressListEditControl
    Private WithEvents SMTPSenderLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents Receivers As DevExpress.XtraEditors.MemoEdit
    Private WithEvents CCReceivers As DevExpress.XtraEditors.MemoEdit
    Private WithEvents BCCReceivers As DevExpress.XtraEditors.MemoEdit
    Private WithEvents ReceiversLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents CCReceiversLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents BCCReceiversLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SubjectLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents SubjectEB As DevExpress.XtraEditors.MemoEdit
    Private WithEvents BodyLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents EMailTabs As DevExpress.XtraTab.XtraTabControl
    Private WithEvents BodyEB As DevExpress.XtraRichEdit.RichEditControl
    Private WithEvents UseSpecificSMTPServerSettingsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SNMPServerSettingsGroup As DevExpress.XtraEditors.GroupControl
    Private WithEvents SMTPDisplayNameED As DevExpress.XtraEditors.TextEdit
    Private WithEvents SMTPSenderDisplayNameLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents TrustAllCertificatesCheckEdit As DevExpress.XtraEditors.CheckEdit

End Class
