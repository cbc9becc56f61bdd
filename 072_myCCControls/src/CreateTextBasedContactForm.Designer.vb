<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class CreateTextBasedContactForm
    Inherits DevExpress.XtraEditors.XtraForm

    'XtraForm overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim InternetAddressList1 As MimeKit.InternetAddressList = New MimeKit.InternetAddressList()
        Me.SkillComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LanguageComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LanguageLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SkillLabel = New DevExpress.XtraEditors.LabelControl()
        Me.RecipientLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SubjectLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SubjectTextEdit = New DevExpress.XtraEditors.TextEdit()
        Me.RecipientTextEdit = New myCCControls.MailAddressListEditControl()
        Me.OK_Button = New DevExpress.XtraEditors.SimpleButton()
        Me.Cancel_Button = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.SkillComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SubjectTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RecipientTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SkillComboBox
        '
        Me.SkillComboBox.Location = New System.Drawing.Point(205, 12)
        Me.SkillComboBox.Name = "SkillComboBox"
        Me.SkillComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillComboBox.Size = New System.Drawing.Size(183, 20)
        Me.SkillComboBox.TabIndex = 0
        '
        'LanguageComboBox
        '
        Me.LanguageComboBox.Location = New System.Drawing.Point(205, 38)
        Me.LanguageComboBox.Name = "LanguageComboBox"
        Me.LanguageComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageComboBox.Size = New System.Drawing.Size(183, 20)
        Me.LanguageComboBox.TabIndex = 1
        '
        'LanguageLabel
        '
        Me.LanguageLabel.Location = New System.Drawing.Point(49, 42)
        Me.LanguageLabel.Name = "LanguageLabel"
        Me.LanguageLabel.Size = New System.Drawing.Size(47, 13)
        Me.LanguageLabel.TabIndex = 2
        Me.LanguageLabel.Text = "Language"
        '
        'SkillLabel
        '
        Me.SkillLabel.Location = New System.Drawing.Point(49, 16)
        Me.SkillLabel.Name = "SkillLabel"
        Me.SkillLabel.Size = New System.Drawing.Size(17, 13)
        Me.SkillLabel.TabIndex = 3
        Me.SkillLabel.Text = "Skill"
        '
        'RecipientLabel
        '
        Me.RecipientLabel.Location = New System.Drawing.Point(49, 107)
        Me.RecipientLabel.Name = "RecipientLabel"
        Me.RecipientLabel.Size = New System.Drawing.Size(44, 13)
        Me.RecipientLabel.TabIndex = 5
        Me.RecipientLabel.Text = "Recipient"
        '
        'SubjectLabel
        '
        Me.SubjectLabel.Location = New System.Drawing.Point(49, 81)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(36, 13)
        Me.SubjectLabel.TabIndex = 4
        Me.SubjectLabel.Text = "Subject"
        '
        'SubjectTextEdit
        '
        Me.SubjectTextEdit.Location = New System.Drawing.Point(205, 78)
        Me.SubjectTextEdit.Name = "SubjectTextEdit"
        Me.SubjectTextEdit.Size = New System.Drawing.Size(183, 20)
        Me.SubjectTextEdit.TabIndex = 6
        '
        'RecipientTextEdit
        '
        Me.RecipientTextEdit.Location = New System.Drawing.Point(205, 104)
        Me.RecipientTextEdit.MailAddressList = InternetAddressList1
        Me.RecipientTextEdit.MaxNumberOfAddresses = 2147483647
        Me.RecipientTextEdit.MinNumberOfAddresses = 1
        Me.RecipientTextEdit.Name = "RecipientTextEdit"
        Me.RecipientTextEdit.Properties.Appearance.BackColor = System.Drawing.Color.Coral
        Me.RecipientTextEdit.Properties.Appearance.Options.UseBackColor = True
        Me.RecipientTextEdit.Size = New System.Drawing.Size(183, 20)
        Me.RecipientTextEdit.TabIndex = 7
        '
        'OK_Button
        '
        Me.OK_Button.Location = New System.Drawing.Point(298, 130)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(90, 23)
        Me.OK_Button.TabIndex = 8
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(205, 129)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(90, 23)
        Me.Cancel_Button.TabIndex = 9
        Me.Cancel_Button.Text = "Cancel"
        '
        'CreateTextBasedContactForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(395, 164)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.RecipientTextEdit)
        Me.Controls.Add(Me.SubjectTextEdit)
        Me.Controls.Add(Me.RecipientLabel)
        Me.Controls.Add(Me.SubjectLabel)
        Me.Controls.Add(Me.SkillLabel)
        Me.Controls.Add(Me.LanguageLabel)
        Me.Controls.Add(Me.LanguageComboBox)
        Me.Controls.Add(Me.SkillComboBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "CreateTextBasedContactForm"
        Me.Text = "CreateTextBasedContact"
        CType(Me.SkillComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SubjectTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RecipientTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents SkillComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LanguageComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LanguageLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SkillLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RecipientLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SubjectLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SubjectTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents RecipientTextEdit As MailAddressListEditControl
    Friend WithEvents OK_Button As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents Cancel_Button As DevExpress.XtraEditors.SimpleButton
End Class
