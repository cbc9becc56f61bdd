<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportRenderingSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportRenderingSettings))
        Me.RenderTimeBaseLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RenderTimeBaseCount = New DevExpress.XtraEditors.TextEdit()
        Me.RenderTimeCountLBL = New DevExpress.XtraEditors.LabelControl()
        Me.RenderTimeBase = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.FormatCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.FormatLBL = New DevExpress.XtraEditors.LabelControl()
        Me.EMailTABS = New DevExpress.XtraTab.XtraTabControl()
        Me.RenderTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.TimeZoneLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.TimeZoneComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SeperatorLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.SeperatorTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.EmailTAB = New DevExpress.XtraTab.XtraTabPage()
        Me.EMailConfig = New myCCControls.EMailConfigControl()
        CType(Me.RenderTimeBaseCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RenderTimeBase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FormatCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EMailTABS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EMailTABS.SuspendLayout()
        Me.RenderTAB.SuspendLayout()
        CType(Me.TimeZoneComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeperatorTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.EmailTAB.SuspendLayout()
        Me.SuspendLayout()
        '
        'RenderTimeBaseLBL
        '
        Me.RenderTimeBaseLBL.Appearance.Options.UseTextOptions = True
        Me.RenderTimeBaseLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RenderTimeBaseLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RenderTimeBaseLBL.Location = New System.Drawing.Point(22, 15)
        Me.RenderTimeBaseLBL.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.RenderTimeBaseLBL.Name = "RenderTimeBaseLBL"
        Me.RenderTimeBaseLBL.Size = New System.Drawing.Size(190, 13)
        Me.RenderTimeBaseLBL.TabIndex = 19
        Me.RenderTimeBaseLBL.Text = "Render Time Base"
        '
        'RenderTimeBaseCount
        '
        Me.RenderTimeBaseCount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RenderTimeBaseCount.EditValue = "1"
        Me.RenderTimeBaseCount.Location = New System.Drawing.Point(226, 38)
        Me.RenderTimeBaseCount.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.RenderTimeBaseCount.Name = "RenderTimeBaseCount"
        Me.RenderTimeBaseCount.Properties.Mask.BeepOnError = True
        Me.RenderTimeBaseCount.Properties.Mask.EditMask = "######"
        Me.RenderTimeBaseCount.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RenderTimeBaseCount.Size = New System.Drawing.Size(190, 20)
        Me.RenderTimeBaseCount.TabIndex = 2
        '
        'RenderTimeCountLBL
        '
        Me.RenderTimeCountLBL.Appearance.Options.UseTextOptions = True
        Me.RenderTimeCountLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.RenderTimeCountLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.RenderTimeCountLBL.Location = New System.Drawing.Point(22, 41)
        Me.RenderTimeCountLBL.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.RenderTimeCountLBL.Name = "RenderTimeCountLBL"
        Me.RenderTimeCountLBL.Size = New System.Drawing.Size(190, 13)
        Me.RenderTimeCountLBL.TabIndex = 20
        Me.RenderTimeCountLBL.Text = "Render Time Base Count"
        '
        'RenderTimeBase
        '
        Me.RenderTimeBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RenderTimeBase.Location = New System.Drawing.Point(226, 12)
        Me.RenderTimeBase.Name = "RenderTimeBase"
        Me.RenderTimeBase.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RenderTimeBase.Size = New System.Drawing.Size(189, 20)
        Me.RenderTimeBase.TabIndex = 1
        '
        'FormatCB
        '
        Me.FormatCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormatCB.Location = New System.Drawing.Point(226, 92)
        Me.FormatCB.Name = "FormatCB"
        Me.FormatCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.FormatCB.Size = New System.Drawing.Size(190, 20)
        Me.FormatCB.TabIndex = 6
        '
        'FormatLBL
        '
        Me.FormatLBL.Appearance.Options.UseTextOptions = True
        Me.FormatLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.FormatLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.FormatLBL.Location = New System.Drawing.Point(22, 95)
        Me.FormatLBL.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.FormatLBL.Name = "FormatLBL"
        Me.FormatLBL.Size = New System.Drawing.Size(189, 13)
        Me.FormatLBL.TabIndex = 37
        Me.FormatLBL.Text = "Format"
        '
        'EMailTABS
        '
        Me.EMailTABS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailTABS.Location = New System.Drawing.Point(0, 0)
        Me.EMailTABS.Name = "EMailTABS"
        Me.EMailTABS.SelectedTabPage = Me.RenderTAB
        Me.EMailTABS.Size = New System.Drawing.Size(390, 379)
        Me.EMailTABS.TabIndex = 39
        Me.EMailTABS.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.RenderTAB, Me.EmailTAB})
        '
        'RenderTAB
        '
        Me.RenderTAB.Controls.Add(Me.TimeZoneLabelControl)
        Me.RenderTAB.Controls.Add(Me.TimeZoneComboBoxEdit)
        Me.RenderTAB.Controls.Add(Me.SeperatorLabelControl)
        Me.RenderTAB.Controls.Add(Me.SeperatorTextEdit)
        Me.RenderTAB.Controls.Add(Me.RenderTimeBase)
        Me.RenderTAB.Controls.Add(Me.RenderTimeCountLBL)
        Me.RenderTAB.Controls.Add(Me.FormatLBL)
        Me.RenderTAB.Controls.Add(Me.RenderTimeBaseCount)
        Me.RenderTAB.Controls.Add(Me.FormatCB)
        Me.RenderTAB.Controls.Add(Me.RenderTimeBaseLBL)
        Me.RenderTAB.Name = "RenderTAB"
        Me.RenderTAB.Size = New System.Drawing.Size(431, 351)
        Me.RenderTAB.Text = "Render"
        '
        'TimeZoneLabelControl
        '
        Me.TimeZoneLabelControl.Appearance.Options.UseTextOptions = True
        Me.TimeZoneLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.TimeZoneLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TimeZoneLabelControl.Location = New System.Drawing.Point(22, 71)
        Me.TimeZoneLabelControl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.TimeZoneLabelControl.Name = "TimeZoneLabelControl"
        Me.TimeZoneLabelControl.Size = New System.Drawing.Size(189, 13)
        Me.TimeZoneLabelControl.TabIndex = 41
        Me.TimeZoneLabelControl.Text = "Time Zone"
        '
        'TimeZoneComboBoxEdit
        '
        Me.TimeZoneComboBoxEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TimeZoneComboBoxEdit.Location = New System.Drawing.Point(226, 68)
        Me.TimeZoneComboBoxEdit.Name = "TimeZoneComboBoxEdit"
        Me.TimeZoneComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TimeZoneComboBoxEdit.Size = New System.Drawing.Size(190, 20)
        Me.TimeZoneComboBoxEdit.TabIndex = 40
        '
        'SeperatorLabelControl
        '
        Me.SeperatorLabelControl.Appearance.Options.UseTextOptions = True
        Me.SeperatorLabelControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.SeperatorLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.SeperatorLabelControl.Location = New System.Drawing.Point(22, 120)
        Me.SeperatorLabelControl.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.SeperatorLabelControl.Name = "SeperatorLabelControl"
        Me.SeperatorLabelControl.Size = New System.Drawing.Size(189, 13)
        Me.SeperatorLabelControl.TabIndex = 39
        Me.SeperatorLabelControl.Text = "Seperator"
        Me.SeperatorLabelControl.Visible = False
        '
        'SeperatorTextEdit
        '
        Me.SeperatorTextEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SeperatorTextEdit.EditValue = ";"
        Me.SeperatorTextEdit.Location = New System.Drawing.Point(226, 117)
        Me.SeperatorTextEdit.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.SeperatorTextEdit.Name = "SeperatorTextEdit"
        Me.SeperatorTextEdit.Properties.Mask.BeepOnError = True
        Me.SeperatorTextEdit.Size = New System.Drawing.Size(33, 20)
        Me.SeperatorTextEdit.TabIndex = 38
        Me.SeperatorTextEdit.Visible = False
        '
        'EmailTAB
        '
        Me.EmailTAB.Controls.Add(Me.EMailConfig)
        Me.EmailTAB.Name = "EmailTAB"
        Me.EmailTAB.Size = New System.Drawing.Size(384, 351)
        Me.EmailTAB.Text = "EMail"
        '
        'EMailConfig
        '
        Me.EMailConfig.Body = resources.GetString("EMailConfig.Body")
        Me.EMailConfig.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EMailConfig.Location = New System.Drawing.Point(0, 0)
        Me.EMailConfig.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.EMailConfig.Name = "EMailConfig"
        Me.EMailConfig.Size = New System.Drawing.Size(384, 351)
        Me.EMailConfig.SMTPReceivers = CType(resources.GetObject("EMailConfig.SMTPReceivers"), System.Collections.Generic.List(Of VellaTo.Email.SMTPReceiver))
        Me.EMailConfig.SmtpSenderMailboxAddress = Nothing
        Me.EMailConfig.SMTPServer = CType(resources.GetObject("EMailConfig.SMTPServer"), VellaTo.SMTPServerSettings)
        Me.EMailConfig.Subject = ""
        Me.EMailConfig.TabIndex = 0
        '
        'ReportRenderingSettings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EMailTABS)
        Me.Name = "ReportRenderingSettings"
        Me.Size = New System.Drawing.Size(390, 379)
        CType(Me.RenderTimeBaseCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RenderTimeBase.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FormatCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EMailTABS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EMailTABS.ResumeLayout(False)
        Me.RenderTAB.ResumeLayout(False)
        CType(Me.TimeZoneComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeperatorTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.EmailTAB.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents RenderTimeBaseLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RenderTimeBaseCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents RenderTimeCountLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RenderTimeBase As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents FormatCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents FormatLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EMailTABS As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents RenderTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents EmailTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents EMailConfig As EMailConfigControl
    Friend WithEvents SeperatorLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SeperatorTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents TimeZoneLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents TimeZoneComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
End Class
