<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ActivitySelect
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
        Me.BTN_Cancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_OK = New DevExpress.XtraEditors.SimpleButton()
        Me.ActivitiesComboBoxEdit = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.SelectActivityLabelControl = New DevExpress.XtraEditors.LabelControl()
        CType(Me.ActivitiesComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTN_Cancel.Location = New System.Drawing.Point(128, 80)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Cancel.TabIndex = 0
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_OK
        '
        Me.BTN_OK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_OK.Location = New System.Drawing.Point(224, 79)
        Me.BTN_OK.Name = "BTN_OK"
        Me.BTN_OK.Size = New System.Drawing.Size(90, 23)
        Me.BTN_OK.TabIndex = 1
        Me.BTN_OK.Text = "OK"
        '
        'ActivitiesComboBoxEdit
        '
        Me.ActivitiesComboBoxEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ActivitiesComboBoxEdit.Location = New System.Drawing.Point(12, 53)
        Me.ActivitiesComboBoxEdit.Name = "ActivitiesComboBoxEdit"
        Me.ActivitiesComboBoxEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.ActivitiesComboBoxEdit.Size = New System.Drawing.Size(302, 20)
        Me.ActivitiesComboBoxEdit.TabIndex = 2
        '
        'SelectActivityLabelControl
        '
        Me.SelectActivityLabelControl.Location = New System.Drawing.Point(13, 13)
        Me.SelectActivityLabelControl.Name = "SelectActivityLabelControl"
        Me.SelectActivityLabelControl.Size = New System.Drawing.Size(67, 13)
        Me.SelectActivityLabelControl.TabIndex = 3
        Me.SelectActivityLabelControl.Text = "Select activity"
        '
        'ActivitySelect
        '
        Me.AcceptButton = Me.BTN_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTN_Cancel
        Me.ClientSize = New System.Drawing.Size(326, 115)
        Me.Controls.Add(Me.SelectActivityLabelControl)
        Me.Controls.Add(Me.ActivitiesComboBoxEdit)
        Me.Controls.Add(Me.BTN_OK)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ActivitySelect"
        Me.Text = "ActivitySelect"
        CType(Me.ActivitiesComboBoxEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents BTN_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_OK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ActivitiesComboBoxEdit As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents SelectActivityLabelControl As DevExpress.XtraEditors.LabelControl
End Class
