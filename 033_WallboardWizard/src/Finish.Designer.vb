<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Finish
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
        Me.StateLBL = New DevExpress.XtraEditors.LabelControl()
        Me.ThanksLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'StateLBL
        '
        Me.StateLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.StateLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.StateLBL.Appearance.Options.UseForeColor = True
        Me.StateLBL.Appearance.Options.UseTextOptions = True
        Me.StateLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.StateLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.StateLBL.Location = New System.Drawing.Point(4, 58)
        Me.StateLBL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.StateLBL.Name = "StateLBL"
        Me.StateLBL.Size = New System.Drawing.Size(213, 19)
        Me.StateLBL.TabIndex = 3
        Me.StateLBL.Text = "Label2"
        '
        'ThanksLBL
        '
        Me.ThanksLBL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ThanksLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.ThanksLBL.Appearance.Options.UseForeColor = True
        Me.ThanksLBL.Appearance.Options.UseTextOptions = True
        Me.ThanksLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ThanksLBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.ThanksLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.ThanksLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.ThanksLBL.Location = New System.Drawing.Point(4, 0)
        Me.ThanksLBL.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.ThanksLBL.Name = "ThanksLBL"
        Me.ThanksLBL.Size = New System.Drawing.Size(213, 50)
        Me.ThanksLBL.TabIndex = 2
        Me.ThanksLBL.Text = "Label1"
        '
        'Finish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StateLBL)
        Me.Controls.Add(Me.ThanksLBL)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Finish"
        Me.Size = New System.Drawing.Size(222, 77)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StateLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ThanksLBL As DevExpress.XtraEditors.LabelControl

End Class
