<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Welcome
    Inherits System.Windows.Forms.UserControl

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
        Me.WelcomeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'WelcomeLBL
        '
        Me.WelcomeLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.WelcomeLBL.Appearance.Options.UseForeColor = True
        Me.WelcomeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.WelcomeLBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.WelcomeLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.WelcomeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.WelcomeLBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WelcomeLBL.Location = New System.Drawing.Point(0, 0)
        Me.WelcomeLBL.Name = "WelcomeLBL"
        Me.WelcomeLBL.Size = New System.Drawing.Size(290, 128)
        Me.WelcomeLBL.TabIndex = 1
        Me.WelcomeLBL.Text = "LabelControl1"
        '
        'Welcome
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.WelcomeLBL)
        Me.Name = "Welcome"
        Me.Size = New System.Drawing.Size(290, 128)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WelcomeLBL As DevExpress.XtraEditors.LabelControl

End Class
