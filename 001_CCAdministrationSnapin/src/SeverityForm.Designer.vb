<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeverityForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.NameLBL = New DevExpress.XtraEditors.LabelControl()
        Me.NameEB = New DevExpress.XtraEditors.TextEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.DescriptionLBL = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionEB = New DevExpress.XtraEditors.MemoEdit()
        Me.EventlogCB = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.EventlogLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SendMailCB = New DevExpress.XtraEditors.CheckEdit()
        Me.SendSNMPCB = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.NameEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DescriptionEB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.EventlogCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SendMailCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SendSNMPCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NameLBL
        '
        Me.NameLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLBL.Appearance.Options.UseBackColor = True
        Me.NameLBL.Location = New System.Drawing.Point(8, 6)
        Me.NameLBL.Name = "NameLBL"
        Me.NameLBL.Size = New System.Drawing.Size(52, 13)
        Me.NameLBL.TabIndex = 82
        Me.NameLBL.Text = "NameLabel"
        '
        'NameEB
        '
        Me.NameEB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameEB.Location = New System.Drawing.Point(8, 24)
        Me.NameEB.Name = "NameEB"
        Me.NameEB.Size = New System.Drawing.Size(225, 20)
        Me.NameEB.TabIndex = 81
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(47, 239)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 84
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNSave.Location = New System.Drawing.Point(143, 239)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 83
        Me.BTNSave.Text = "Save"
        '
        'DescriptionLBL
        '
        Me.DescriptionLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLBL.Appearance.Options.UseBackColor = True
        Me.DescriptionLBL.Location = New System.Drawing.Point(8, 156)
        Me.DescriptionLBL.Name = "DescriptionLBL"
        Me.DescriptionLBL.Size = New System.Drawing.Size(66, 13)
        Me.DescriptionLBL.TabIndex = 86
        Me.DescriptionLBL.Text = "LabelControl1"
        '
        'DescriptionEB
        '
        Me.DescriptionEB.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionEB.Location = New System.Drawing.Point(8, 178)
        Me.DescriptionEB.Name = "DescriptionEB"
        Me.DescriptionEB.Size = New System.Drawing.Size(225, 54)
        Me.DescriptionEB.TabIndex = 85
        '
        'EventlogCB
        '
        Me.EventlogCB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EventlogCB.Location = New System.Drawing.Point(8, 69)
        Me.EventlogCB.Name = "EventlogCB"
        Me.EventlogCB.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.EventlogCB.Size = New System.Drawing.Size(225, 20)
        Me.EventlogCB.TabIndex = 87
        '
        'EventlogLBL
        '
        Me.EventlogLBL.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EventlogLBL.Appearance.Options.UseBackColor = True
        Me.EventlogLBL.Location = New System.Drawing.Point(8, 50)
        Me.EventlogLBL.Name = "EventlogLBL"
        Me.EventlogLBL.Size = New System.Drawing.Size(66, 13)
        Me.EventlogLBL.TabIndex = 88
        Me.EventlogLBL.Text = "LabelControl1"
        '
        'SendMailCB
        '
        Me.SendMailCB.Location = New System.Drawing.Point(8, 95)
        Me.SendMailCB.Name = "SendMailCB"
        Me.SendMailCB.Properties.Caption = "Send Mail"
        Me.SendMailCB.Size = New System.Drawing.Size(286, 19)
        Me.SendMailCB.TabIndex = 89
        '
        'SendSNMPCB
        '
        Me.SendSNMPCB.Location = New System.Drawing.Point(8, 120)
        Me.SendSNMPCB.Name = "SendSNMPCB"
        Me.SendSNMPCB.Properties.Caption = "Send Mail"
        Me.SendSNMPCB.Size = New System.Drawing.Size(286, 19)
        Me.SendSNMPCB.TabIndex = 90
        '
        'SeverityForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(247, 271)
        Me.Controls.Add(Me.SendSNMPCB)
        Me.Controls.Add(Me.SendMailCB)
        Me.Controls.Add(Me.EventlogLBL)
        Me.Controls.Add(Me.EventlogCB)
        Me.Controls.Add(Me.DescriptionLBL)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.NameLBL)
        Me.Controls.Add(Me.NameEB)
        Me.Controls.Add(Me.DescriptionEB)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "SeverityForm"
        Me.Text = "SkillQualificationFormA"
        CType(Me.NameEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DescriptionEB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.EventlogCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SendMailCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SendSNMPCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents NameLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DescriptionLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EventlogLBL As DevExpress.XtraEditors.LabelControl
    Private WithEvents NameEB As DevExpress.XtraEditors.TextEdit
    Private WithEvents DescriptionEB As DevExpress.XtraEditors.MemoEdit
    Private WithEvents EventlogCB As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SendMailCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SendSNMPCB As DevExpress.XtraEditors.CheckEdit
End Class
