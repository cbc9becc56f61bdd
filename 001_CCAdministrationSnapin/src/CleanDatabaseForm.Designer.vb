Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CleanDatabaseForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.AgentsListBox = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.SkillsListBox = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.LanguagesListBox = New DevExpress.XtraEditors.CheckedListBoxControl()
        Me.BTN_OK = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Cancel = New DevExpress.XtraEditors.SimpleButton()
        Me.CleanDateEdit = New DevExpress.XtraEditors.DateEdit()
        Me.CleanDatabaseDateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AgentsLabel = New DevExpress.XtraEditors.LabelControl()
        Me.SkillsLabel = New DevExpress.XtraEditors.LabelControl()
        Me.LanguagesLabel = New DevExpress.XtraEditors.LabelControl()
        Me.AllAgents_CB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllSkills_CB = New DevExpress.XtraEditors.CheckEdit()
        Me.AllLanguages_CB = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.AgentsListBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillsListBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguagesListBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CleanDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CleanDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllAgents_CB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllSkills_CB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllLanguages_CB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AgentsListBox
        '
        Me.AgentsListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.AgentsListBox.CheckOnClick = True
        Me.AgentsListBox.Location = New System.Drawing.Point(12, 58)
        Me.AgentsListBox.Name = "AgentsListBox"
        Me.AgentsListBox.Size = New System.Drawing.Size(151, 216)
        Me.AgentsListBox.TabIndex = 0
        '
        'SkillsListBox
        '
        Me.SkillsListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SkillsListBox.CheckOnClick = True
        Me.SkillsListBox.Location = New System.Drawing.Point(169, 58)
        Me.SkillsListBox.Name = "SkillsListBox"
        Me.SkillsListBox.Size = New System.Drawing.Size(143, 216)
        Me.SkillsListBox.TabIndex = 1
        '
        'LanguagesListBox
        '
        Me.LanguagesListBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LanguagesListBox.CheckOnClick = True
        Me.LanguagesListBox.Location = New System.Drawing.Point(318, 58)
        Me.LanguagesListBox.Name = "LanguagesListBox"
        Me.LanguagesListBox.Size = New System.Drawing.Size(134, 216)
        Me.LanguagesListBox.TabIndex = 2
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTN_OK.Location = New System.Drawing.Point(362, 305)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(90, 23)
        Me.BTN_OK.TabIndex = 3
        Me.BTN_OK.Text = "OK"
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(266, 305)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Cancel.TabIndex = 4
        Me.BTN_Cancel.Text = "Cancel"
        '
        'CleanDateEdit
        '
        Me.CleanDateEdit.EditValue = Nothing
        Me.CleanDateEdit.Location = New System.Drawing.Point(212, 12)
        Me.CleanDateEdit.Name = "CleanDateEdit"
        Me.CleanDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CleanDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.CleanDateEdit.Size = New System.Drawing.Size(100, 20)
        Me.CleanDateEdit.TabIndex = 5
        '
        'CleanDatabaseDateLabel
        '
        Me.CleanDatabaseDateLabel.Location = New System.Drawing.Point(12, 15)
        Me.CleanDatabaseDateLabel.Name = "CleanDatabaseDateLabel"
        Me.CleanDatabaseDateLabel.Size = New System.Drawing.Size(66, 13)
        Me.CleanDatabaseDateLabel.TabIndex = 6
        Me.CleanDatabaseDateLabel.Text = "LabelControl1"
        '
        'AgentsLabel
        '
        Me.AgentsLabel.Location = New System.Drawing.Point(12, 41)
        Me.AgentsLabel.Name = "AgentsLabel"
        Me.AgentsLabel.Size = New System.Drawing.Size(66, 13)
        Me.AgentsLabel.TabIndex = 7
        Me.AgentsLabel.Text = "LabelControl1"
        '
        'SkillsLabel
        '
        Me.SkillsLabel.Location = New System.Drawing.Point(169, 41)
        Me.SkillsLabel.Name = "SkillsLabel"
        Me.SkillsLabel.Size = New System.Drawing.Size(66, 13)
        Me.SkillsLabel.TabIndex = 8
        Me.SkillsLabel.Text = "LabelControl1"
        '
        'LanguagesLabel
        '
        Me.LanguagesLabel.Location = New System.Drawing.Point(318, 41)
        Me.LanguagesLabel.Name = "LanguagesLabel"
        Me.LanguagesLabel.Size = New System.Drawing.Size(66, 13)
        Me.LanguagesLabel.TabIndex = 9
        Me.LanguagesLabel.Text = "LabelControl1"
        '
        'AllAgents_CB
        '
        Me.AllAgents_CB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.AllAgents_CB.Location = New System.Drawing.Point(12, 280)
        Me.AllAgents_CB.Name = "AllAgents_CB"
        Me.AllAgents_CB.Properties.Caption = "CheckEdit1"
        Me.AllAgents_CB.Size = New System.Drawing.Size(129, 19)
        Me.AllAgents_CB.TabIndex = 10
        '
        'AllSkills_CB
        '
        Me.AllSkills_CB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllSkills_CB.Location = New System.Drawing.Point(169, 280)
        Me.AllSkills_CB.Name = "AllSkills_CB"
        Me.AllSkills_CB.Properties.Caption = "CheckEdit2"
        Me.AllSkills_CB.Size = New System.Drawing.Size(129, 19)
        Me.AllSkills_CB.TabIndex = 11
        '
        'AllLanguages_CB
        '
        Me.AllLanguages_CB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AllLanguages_CB.Location = New System.Drawing.Point(318, 280)
        Me.AllLanguages_CB.Name = "AllLanguages_CB"
        Me.AllLanguages_CB.Properties.Caption = "CheckEdit3"
        Me.AllLanguages_CB.Size = New System.Drawing.Size(129, 19)
        Me.AllLanguages_CB.TabIndex = 12
        '
        'CleanDatabaseForm
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(458, 336)
        Me.Controls.Add(Me.AllLanguages_CB)
        Me.Controls.Add(Me.AllSkills_CB)
        Me.Controls.Add(Me.AllAgents_CB)
        Me.Controls.Add(Me.LanguagesLabel)
        Me.Controls.Add(Me.SkillsLabel)
        Me.Controls.Add(Me.AgentsLabel)
        Me.Controls.Add(Me.CleanDatabaseDateLabel)
        Me.Controls.Add(Me.CleanDateEdit)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.LanguagesListBox)
        Me.Controls.Add(Me.SkillsListBox)
        Me.Controls.Add(Me.AgentsListBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "CleanDatabaseForm"
        Me.Text = "CleanDatabaseSettings"
        CType(Me.AgentsListBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillsListBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguagesListBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CleanDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CleanDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllAgents_CB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllSkills_CB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllLanguages_CB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents AgentsListBox As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents SkillsListBox As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents LanguagesListBox As DevExpress.XtraEditors.CheckedListBoxControl
    Friend WithEvents BTN_OK As SimpleButton
    Friend WithEvents BTN_Cancel As SimpleButton
    Friend WithEvents CleanDateEdit As DateEdit
    Friend WithEvents CleanDatabaseDateLabel As LabelControl
    Friend WithEvents AgentsLabel As LabelControl
    Friend WithEvents SkillsLabel As LabelControl
    Friend WithEvents LanguagesLabel As LabelControl
    Friend WithEvents AllAgents_CB As CheckEdit
    Friend WithEvents AllSkills_CB As CheckEdit
    Friend WithEvents AllLanguages_CB As CheckEdit
End Class
