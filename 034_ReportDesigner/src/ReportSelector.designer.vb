<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportSelector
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.HearderLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ReportRadioGroup = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.ReportRadioGroup.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HearderLabelControl
        '
        Me.HearderLabelControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HearderLabelControl.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HearderLabelControl.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.HearderLabelControl.Location = New System.Drawing.Point(13, 0)
        Me.HearderLabelControl.Name = "HearderLabelControl"
        Me.HearderLabelControl.Size = New System.Drawing.Size(349, 33)
        Me.HearderLabelControl.TabIndex = 0
        Me.HearderLabelControl.Text = "Select your report type"
        '
        'ReportRadioGroup
        '
        Me.ReportRadioGroup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportRadioGroup.Location = New System.Drawing.Point(13, 52)
        Me.ReportRadioGroup.Name = "ReportRadioGroup"
        Me.ReportRadioGroup.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.ReportRadioGroup.Properties.Appearance.Options.UseBackColor = True
        Me.ReportRadioGroup.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.ReportRadioGroup.Size = New System.Drawing.Size(337, 137)
        Me.ReportRadioGroup.TabIndex = 1
        '
        'ReportSelector
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(362, 201)
        Me.ControlBox = False
        Me.Controls.Add(Me.ReportRadioGroup)
        Me.Controls.Add(Me.HearderLabelControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "ReportSelector"
        Me.Text = "ReportSelector"
        CType(Me.ReportRadioGroup.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HearderLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ReportRadioGroup As DevExpress.XtraEditors.RadioGroup

End Class
