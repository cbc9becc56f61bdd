<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ClosedAlarmsFilterForm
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
        Me.RequestNumberEditControl = New DevExpress.XtraEditors.TextEdit()
        Me.RequestNumberLabel = New DevExpress.XtraEditors.LabelControl()
        Me.BTNOK = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.UptoSeverityCombobox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.UptoSeverityLabel = New DevExpress.XtraEditors.LabelControl()
        CType(Me.RequestNumberEditControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UptoSeverityCombobox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RequestNumberEditControl
        '
        Me.RequestNumberEditControl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RequestNumberEditControl.EditValue = "100"
        Me.RequestNumberEditControl.Location = New System.Drawing.Point(249, 9)
        Me.RequestNumberEditControl.Name = "RequestNumberEditControl"
        Me.RequestNumberEditControl.Properties.Mask.EditMask = "d"
        Me.RequestNumberEditControl.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.RequestNumberEditControl.Size = New System.Drawing.Size(47, 20)
        Me.RequestNumberEditControl.TabIndex = 0
        '
        'RequestNumberLabel
        '
        Me.RequestNumberLabel.Location = New System.Drawing.Point(12, 12)
        Me.RequestNumberLabel.Name = "RequestNumberLabel"
        Me.RequestNumberLabel.Size = New System.Drawing.Size(102, 13)
        Me.RequestNumberLabel.TabIndex = 1
        Me.RequestNumberLabel.Text = "RequestNumberLabel"
        '
        'BTNOK
        '
        Me.BTNOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOK.Location = New System.Drawing.Point(206, 61)
        Me.BTNOK.Name = "BTNOK"
        Me.BTNOK.Size = New System.Drawing.Size(90, 23)
        Me.BTNOK.TabIndex = 2
        Me.BTNOK.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(110, 61)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(90, 23)
        Me.BTNCancel.TabIndex = 3
        Me.BTNCancel.Text = "Cancel"
        '
        'UptoSeverityCombobox
        '
        Me.UptoSeverityCombobox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UptoSeverityCombobox.Location = New System.Drawing.Point(206, 35)
        Me.UptoSeverityCombobox.Name = "UptoSeverityCombobox"
        Me.UptoSeverityCombobox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.UptoSeverityCombobox.Size = New System.Drawing.Size(90, 20)
        Me.UptoSeverityCombobox.TabIndex = 4
        '
        'UptoSeverityLabel
        '
        Me.UptoSeverityLabel.Location = New System.Drawing.Point(12, 38)
        Me.UptoSeverityLabel.Name = "UptoSeverityLabel"
        Me.UptoSeverityLabel.Size = New System.Drawing.Size(63, 13)
        Me.UptoSeverityLabel.TabIndex = 5
        Me.UptoSeverityLabel.Text = "UptoSeverity"
        '
        'ClosedAlarmsFilterForm
        '
        Me.AcceptButton = Me.BTNOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(308, 91)
        Me.Controls.Add(Me.UptoSeverityLabel)
        Me.Controls.Add(Me.UptoSeverityCombobox)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOK)
        Me.Controls.Add(Me.RequestNumberLabel)
        Me.Controls.Add(Me.RequestNumberEditControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.Name = "ClosedAlarmsFilterForm"
        Me.Text = "RequestNumberForm"
        CType(Me.RequestNumberEditControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UptoSeverityCombobox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RequestNumberEditControl As DevExpress.XtraEditors.TextEdit
    Friend WithEvents RequestNumberLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents UptoSeverityCombobox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents UptoSeverityLabel As DevExpress.XtraEditors.LabelControl
End Class
