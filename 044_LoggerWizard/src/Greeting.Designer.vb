<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Greeting
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.WelcomeLBL = New DevExpress.XtraEditors.LabelControl()
        Me.SuspendLayout()
        '
        'WelcomeLBL
        '
        Me.WelcomeLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.WelcomeLBL.Appearance.Options.UseForeColor = True
        Me.WelcomeLBL.Appearance.Options.UseTextOptions = True
        Me.WelcomeLBL.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.WelcomeLBL.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.WelcomeLBL.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.WelcomeLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.WelcomeLBL.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WelcomeLBL.Location = New System.Drawing.Point(0, 0)
        Me.WelcomeLBL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.WelcomeLBL.Name = "WelcomeLBL"
        Me.WelcomeLBL.Size = New System.Drawing.Size(483, 212)
        Me.WelcomeLBL.TabIndex = 2
        Me.WelcomeLBL.Text = "LabelControl1"
        '
        'Greeting
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.WelcomeLBL)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "Greeting"
        Me.Size = New System.Drawing.Size(483, 212)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WelcomeLBL As DevExpress.XtraEditors.LabelControl

End Class
