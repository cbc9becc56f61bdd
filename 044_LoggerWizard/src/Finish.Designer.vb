<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Finish
    Inherits DevExpress.XtraEditors.XtraUserControl

    'XtraUserControl1 overrides dispose to clean up the component list.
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
        Me.StateLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.StateLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.StateLBL.Location = New System.Drawing.Point(3, 40)
        Me.StateLBL.Name = "StateLBL"
        Me.StateLBL.Size = New System.Drawing.Size(142, 13)
        Me.StateLBL.TabIndex = 3
        Me.StateLBL.Text = "Label2"
        '
        'ThanksLBL
        '
        Me.ThanksLBL.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ThanksLBL.Appearance.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ThanksLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.ThanksLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.ThanksLBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.ThanksLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.ThanksLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.ThanksLBL.Location = New System.Drawing.Point(3, 0)
        Me.ThanksLBL.Name = "ThanksLBL"
        Me.ThanksLBL.Size = New System.Drawing.Size(142, 34)
        Me.ThanksLBL.TabIndex = 2
        Me.ThanksLBL.Text = "Label1"
        '
        'Finish
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.StateLBL)
        Me.Controls.Add(Me.ThanksLBL)
        Me.Name = "Finish"
        Me.Size = New System.Drawing.Size(148, 53)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents StateLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ThanksLBL As DevExpress.XtraEditors.LabelControl

End Class
