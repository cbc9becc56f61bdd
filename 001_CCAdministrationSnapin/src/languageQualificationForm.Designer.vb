<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanguageQualificationForm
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
        Me.NameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NameValue = New DevExpress.XtraEditors.TextEdit()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNSave = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NameLabel
        '
        Me.NameLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.NameLabel.Appearance.Options.UseBackColor = True
        Me.NameLabel.Location = New System.Drawing.Point(11, 9)
        Me.NameLabel.Name = "NameLabel"
        Me.NameLabel.Size = New System.Drawing.Size(52, 13)
        Me.NameLabel.TabIndex = 82
        Me.NameLabel.Text = "NameLabel"
        '
        'NameValue
        '
        Me.NameValue.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NameValue.Location = New System.Drawing.Point(9, 27)
        Me.NameValue.Name = "NameValue"
        Me.NameValue.Properties.Appearance.Options.UseTextOptions = True
        Me.NameValue.Properties.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.NameValue.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.NameValue.Size = New System.Drawing.Size(193, 20)
        Me.NameValue.TabIndex = 81
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(16, 77)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 84
        Me.BTNCancel.Text = "Cancel"
        '
        'BTNSave
        '
        Me.BTNSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNSave.Location = New System.Drawing.Point(112, 77)
        Me.BTNSave.Name = "BTNSave"
        Me.BTNSave.Size = New System.Drawing.Size(90, 23)
        Me.BTNSave.TabIndex = 83
        Me.BTNSave.Text = "Save"
        '
        'LanguageQualificationForm
        '
        Me.AcceptButton = Me.BTNSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(215, 108)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNSave)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.NameValue)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "LanguageQualificationForm"
        Me.Text = "SkillQualificationFormA"
        CType(Me.NameValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NameValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
End Class
