<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RowFormulaEdit
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.BTNOK = New DevExpress.XtraEditors.SimpleButton()
        Me.BTNCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.ErrorLabel = New DevExpress.XtraEditors.LabelControl()
        Me.FormulaTextEdit = New DevExpress.XtraEditors.TextEdit()
        CType(Me.FormulaTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BTNOK
        '
        Me.BTNOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNOK.Location = New System.Drawing.Point(295, 182)
        Me.BTNOK.Name = "BTNOK"
        Me.BTNOK.Size = New System.Drawing.Size(75, 23)
        Me.BTNOK.TabIndex = 0
        Me.BTNOK.Text = "OK"
        '
        'BTNCancel
        '
        Me.BTNCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BTNCancel.Location = New System.Drawing.Point(214, 182)
        Me.BTNCancel.Name = "BTNCancel"
        Me.BTNCancel.Size = New System.Drawing.Size(75, 23)
        Me.BTNCancel.TabIndex = 1
        Me.BTNCancel.Text = "Cancel"
        '
        'ErrorLabel
        '
        Me.ErrorLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ErrorLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.ErrorLabel.Location = New System.Drawing.Point(13, 105)
        Me.ErrorLabel.Name = "ErrorLabel"
        Me.ErrorLabel.Size = New System.Drawing.Size(357, 71)
        Me.ErrorLabel.TabIndex = 2
        Me.ErrorLabel.Text = "ErrorCode"
        '
        'FormulaTextEdit
        '
        Me.FormulaTextEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FormulaTextEdit.Location = New System.Drawing.Point(15, 18)
        Me.FormulaTextEdit.Name = "FormulaTextEdit"
        Me.FormulaTextEdit.Properties.Appearance.Options.UseTextOptions = True
        Me.FormulaTextEdit.Properties.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.FormulaTextEdit.Properties.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.FormulaTextEdit.Properties.AutoHeight = False
        Me.FormulaTextEdit.Size = New System.Drawing.Size(355, 81)
        Me.FormulaTextEdit.TabIndex = 3
        '
        'RowFormulaEdit
        '
        Me.AcceptButton = Me.BTNOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BTNCancel
        Me.ClientSize = New System.Drawing.Size(382, 217)
        Me.Controls.Add(Me.FormulaTextEdit)
        Me.Controls.Add(Me.ErrorLabel)
        Me.Controls.Add(Me.BTNCancel)
        Me.Controls.Add(Me.BTNOK)
        Me.Name = "RowFormulaEdit"
        Me.Text = "RowFormulaEdit"
        CType(Me.FormulaTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ErrorLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FormulaTextEdit As DevExpress.XtraEditors.TextEdit
End Class
