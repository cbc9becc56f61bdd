<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InfoForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.InfoText = New DevExpress.XtraEditors.LabelControl()
        Me.BTNOK = New DevExpress.XtraEditors.SimpleButton()
        Me.SuspendLayout()
        '
        'InfoText
        '
        Me.InfoText.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoText.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.InfoText.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
        Me.InfoText.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Me.InfoText.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.InfoText.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.InfoText.Location = New System.Drawing.Point(12, 12)
        Me.InfoText.Name = "InfoText"
        Me.InfoText.Size = New System.Drawing.Size(275, 121)
        Me.InfoText.TabIndex = 5
        Me.InfoText.Text = "Label1"
        '
        'BTNOK
        '
        Me.BTNOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTNOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BTNOK.Location = New System.Drawing.Point(220, 139)
        Me.BTNOK.Name = "BTNOK"
        Me.BTNOK.Size = New System.Drawing.Size(67, 23)
        Me.BTNOK.TabIndex = 0
        Me.BTNOK.Text = "OK"
        '
        'InfoForm
        '
        Me.AcceptButton = Me.BTNOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(299, 174)
        Me.Controls.Add(Me.InfoText)
        Me.Controls.Add(Me.BTNOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "InfoForm"
        Me.ShowIcon = False
        Me.Text = "InfoForm"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents InfoText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BTNOK As DevExpress.XtraEditors.SimpleButton
End Class
