<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormatPatternControl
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.PatternComboBox = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.TestOutputLabel = New DevExpress.XtraEditors.LabelControl()
        Me.PatternLBL = New DevExpress.XtraEditors.LabelControl()
        CType(Me.PatternComboBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PatternComboBox
        '
        Me.PatternComboBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PatternComboBox.Location = New System.Drawing.Point(156, 3)
        Me.PatternComboBox.Name = "PatternComboBox"
        Me.PatternComboBox.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PatternComboBox.Size = New System.Drawing.Size(299, 20)
        Me.PatternComboBox.TabIndex = 0
        '
        'TestOutputLabel
        '
        Me.TestOutputLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TestOutputLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TestOutputLabel.Location = New System.Drawing.Point(3, 29)
        Me.TestOutputLabel.Name = "TestOutputLabel"
        Me.TestOutputLabel.Size = New System.Drawing.Size(452, 13)
        Me.TestOutputLabel.TabIndex = 1
        '
        'PatternLBL
        '
        Me.PatternLBL.Location = New System.Drawing.Point(4, 6)
        Me.PatternLBL.Name = "PatternLBL"
        Me.PatternLBL.Size = New System.Drawing.Size(36, 13)
        Me.PatternLBL.TabIndex = 2
        Me.PatternLBL.Text = "Pattern"
        '
        'FormatPatternControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PatternLBL)
        Me.Controls.Add(Me.TestOutputLabel)
        Me.Controls.Add(Me.PatternComboBox)
        Me.Name = "FormatPatternControl"
        Me.Size = New System.Drawing.Size(458, 53)
        CType(Me.PatternComboBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PatternComboBox As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents TestOutputLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PatternLBL As DevExpress.XtraEditors.LabelControl

End Class
