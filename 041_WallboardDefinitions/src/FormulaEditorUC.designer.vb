<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormulaEditorUC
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
        Me.LabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.FormulaEdit = New DevExpress.XtraEditors.MemoEdit()
        Me.ErrorLBL = New DevExpress.XtraEditors.LabelControl()
        CType(Me.FormulaEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl
        '
        Me.LabelControl.Location = New System.Drawing.Point(3, 17)
        Me.LabelControl.Name = "LabelControl"
        Me.LabelControl.Size = New System.Drawing.Size(42, 13)
        Me.LabelControl.TabIndex = 0
        Me.LabelControl.Text = "Formula:"
        '
        'FormulaEdit
        '
        Me.FormulaEdit.Location = New System.Drawing.Point(51, 14)
        Me.FormulaEdit.Name = "FormulaEdit"
        Me.FormulaEdit.Size = New System.Drawing.Size(367, 80)
        Me.FormulaEdit.TabIndex = 1
        '
        'ErrorLBL
        '
        Me.ErrorLBL.Location = New System.Drawing.Point(3, 106)
        Me.ErrorLBL.Name = "ErrorLBL"
        Me.ErrorLBL.Size = New System.Drawing.Size(42, 13)
        Me.ErrorLBL.TabIndex = 2
        Me.ErrorLBL.Text = "Formula:"
        '
        'FormulaEditorUC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ErrorLBL)
        Me.Controls.Add(Me.LabelControl)
        Me.Controls.Add(Me.FormulaEdit)
        Me.Name = "FormulaEditorUC"
        Me.Size = New System.Drawing.Size(421, 122)
        CType(Me.FormulaEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FormulaEdit As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents ErrorLBL As DevExpress.XtraEditors.LabelControl

End Class
