<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LabledTextBox
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TextBoxLabel = New DevExpress.XtraEditors.LabelControl()
        Me.NTextBox1 = New DevExpress.XtraEditors.TextEdit()
        CType(Me.NTextBox1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBoxLabel
        '
        Me.TextBoxLabel.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.TextBoxLabel.Appearance.Options.UseBackColor = True
        Me.TextBoxLabel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TextBoxLabel.Location = New System.Drawing.Point(0, 0)
        Me.TextBoxLabel.Name = "TextBoxLabel"
        Me.TextBoxLabel.Size = New System.Drawing.Size(31, 13)
        Me.TextBoxLabel.TabIndex = 1
        Me.TextBoxLabel.Text = "Label1"
        '
        'NTextBox1
        '
        Me.NTextBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.NTextBox1.EditValue = "NTextBox1"
        Me.NTextBox1.Enabled = False
        Me.NTextBox1.Location = New System.Drawing.Point(0, 15)
        Me.NTextBox1.Name = "NTextBox1"
        Me.NTextBox1.Size = New System.Drawing.Size(150, 20)
        Me.NTextBox1.TabIndex = 2
        '
        'LabledTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NTextBox1)
        Me.Controls.Add(Me.TextBoxLabel)
        Me.Name = "LabledTextBox"
        Me.Size = New System.Drawing.Size(150, 35)
        CType(Me.NTextBox1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents TextBoxLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents NTextBox1 As DevExpress.XtraEditors.TextEdit
End Class
