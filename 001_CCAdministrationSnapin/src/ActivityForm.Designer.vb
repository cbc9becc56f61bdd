<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivityForm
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
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        Me.MaxDuartionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DescriptionValue = New DevExpress.XtraEditors.MemoEdit()
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.IsBusyBTN = New DevExpress.XtraEditors.CheckEdit()
        Me.AllowCallsCB = New DevExpress.XtraEditors.CheckEdit()
        Me.AnswerBySuvervisorCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.AutomaticReleaseCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        Me.MaxDuartionValue = New myCCControls.TimeSpanEdit()
        Me.SkipInEscalationCheckEdit = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsBusyBTN.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AllowCallsCB.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AnswerBySuvervisorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AutomaticReleaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MaxDuartionValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkipInEscalationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(50, 292)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 17
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.Location = New System.Drawing.Point(146, 292)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 16
        Me.BTNSave.Text = "Save"
        '
        'MaxDuartionLabel
        '
        Me.MaxDuartionLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.MaxDuartionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.MaxDuartionLabel.Appearance.Options.UseBackColor = True
        Me.MaxDuartionLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.MaxDuartionLabel.Location = New System.Drawing.Point(4, 255)
        Me.MaxDuartionLabel.Name = "MaxDuartionLabel"
        Me.MaxDuartionLabel.Size = New System.Drawing.Size(86, 13)
        Me.MaxDuartionLabel.TabIndex = 18
        Me.MaxDuartionLabel.Text = "MaxDuartionLabel"
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.DescriptionLabel.Appearance.Options.UseBackColor = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(4, 51)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(78, 13)
        Me.DescriptionLabel.TabIndex = 70
        Me.DescriptionLabel.Text = "DescriptionLabel"
        '
        'DescriptionValue
        '
        Me.DescriptionValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DescriptionValue.Location = New System.Drawing.Point(4, 70)
        Me.DescriptionValue.Name = "DescriptionValue"
        Me.DescriptionValue.Size = New System.Drawing.Size(235, 52)
        Me.DescriptionValue.TabIndex = 69
        '
        'NameLabel
        '
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(4, 9)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(52, 13)
        Me.NameLabel.TabIndex = 72
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(4, 28)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Size = New System.Drawing.Size(235, 20)
        Me.NameValue.TabIndex = 71
        '
        'IsBusyBTN
        '
        Me.IsBusyBTN.Location = New System.Drawing.Point(4, 128)
        Me.IsBusyBTN.Name = "IsBusyBTN"
        Me.IsBusyBTN.Properties.AutoWidth = True
        Me.IsBusyBTN.Properties.Caption = "Is busy Time"
        Me.IsBusyBTN.Size = New System.Drawing.Size(82, 19)
        Me.IsBusyBTN.TabIndex = 73
        '
        'AllowCallsCB
        '
        Me.AllowCallsCB.Location = New System.Drawing.Point(4, 153)
        Me.AllowCallsCB.Name = "AllowCallsCB"
        Me.AllowCallsCB.Properties.AutoWidth = True
        Me.AllowCallsCB.Properties.Caption = "Is busy Time"
        Me.AllowCallsCB.Size = New System.Drawing.Size(82, 19)
        Me.AllowCallsCB.TabIndex = 74
        '
        'AnswerBySuvervisorCheckEdit
        '
        Me.AnswerBySuvervisorCheckEdit.Location = New System.Drawing.Point(4, 178)
        Me.AnswerBySuvervisorCheckEdit.Name = "AnswerBySuvervisorCheckEdit"
        Me.AnswerBySuvervisorCheckEdit.Properties.AutoWidth = True
        Me.AnswerBySuvervisorCheckEdit.Properties.Caption = "Answer By Suvervisor"
        Me.AnswerBySuvervisorCheckEdit.Size = New System.Drawing.Size(127, 19)
        Me.AnswerBySuvervisorCheckEdit.TabIndex = 75
        '
        'AutomaticReleaseCheckEdit
        '
        Me.AutomaticReleaseCheckEdit.Location = New System.Drawing.Point(4, 203)
        Me.AutomaticReleaseCheckEdit.Name = "AutomaticReleaseCheckEdit"
        Me.AutomaticReleaseCheckEdit.Properties.AutoWidth = True
        Me.AutomaticReleaseCheckEdit.Properties.Caption = "Answer By Suvervisor"
        Me.AutomaticReleaseCheckEdit.Size = New System.Drawing.Size(127, 19)
        Me.AutomaticReleaseCheckEdit.TabIndex = 76
        '
        'MaxDuartionValue
        '
        Me.MaxDuartionValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.MaxDuartionValue.EditTimeSpan = System.TimeSpan.Parse("00:00:00")
        Me.MaxDuartionValue.EditValue = New Date(2014, 12, 16, 0, 0, 0, 0)
        Me.MaxDuartionValue.Location = New System.Drawing.Point(152, 252)
        Me.MaxDuartionValue.Margin = New System.Windows.Forms.Padding(0)
        Me.MaxDuartionValue.MaximumSize = New System.Drawing.Size(84, 21)
        Me.MaxDuartionValue.MinimumSize = New System.Drawing.Size(84, 21)
        Me.MaxDuartionValue.Name = "MaxDuartionValue"
        Me.MaxDuartionValue.Size = New System.Drawing.Size(84, 21)
        Me.MaxDuartionValue.TabIndex = 19
        '
        'SkipInEscalationCheckEdit
        '
        Me.SkipInEscalationCheckEdit.Location = New System.Drawing.Point(4, 228)
        Me.SkipInEscalationCheckEdit.Name = "SkipInEscalationCheckEdit"
        Me.SkipInEscalationCheckEdit.Properties.AutoWidth = True
        Me.SkipInEscalationCheckEdit.Properties.Caption = "Skip in Escalation"
        Me.SkipInEscalationCheckEdit.Size = New System.Drawing.Size(103, 19)
        Me.SkipInEscalationCheckEdit.TabIndex = 77
        '
        'ActivityForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(242, 320)
        Me.Controls.Add(Me.SkipInEscalationCheckEdit)
        Me.Controls.Add(Me.AutomaticReleaseCheckEdit)
        Me.Controls.Add(Me.AnswerBySuvervisorCheckEdit)
        Me.Controls.Add(Me.AllowCallsCB)
        Me.Controls.Add(Me.IsBusyBTN)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.NameValue)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.DescriptionValue)
        Me.Controls.Add(Me.MaxDuartionLabel)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.MaxDuartionValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ActivityForm"
        Me.ShowIcon = False
        Me.Text = "ActivityForm"
        CType(Me.DescriptionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsBusyBTN.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AllowCallsCB.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AnswerBySuvervisorCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AutomaticReleaseCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MaxDuartionValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkipInEscalationCheckEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents MaxDuartionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DescriptionValue As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents IsBusyBTN As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents MaxDuartionValue As myCCControls.TimeSpanEdit
    Friend WithEvents AllowCallsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AnswerBySuvervisorCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AutomaticReleaseCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SkipInEscalationCheckEdit As DevExpress.XtraEditors.CheckEdit
End Class
