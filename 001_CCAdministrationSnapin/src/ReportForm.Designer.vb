<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReportForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel()
        Me.ReportPrintPreviewControl1 = New CCAdministrationSnapin.ReportPrintPreviewControl()
        Me.SuspendLayout()
        '
        'ReportPrintPreviewControl1
        '
        Me.ReportPrintPreviewControl1.API = Nothing
        Me.ReportPrintPreviewControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportPrintPreviewControl1.Location = New System.Drawing.Point(0, 0)
        Me.ReportPrintPreviewControl1.Name = "ReportPrintPreviewControl1"
        Me.ReportPrintPreviewControl1.Size = New System.Drawing.Size(1024, 640)
        Me.ReportPrintPreviewControl1.TabIndex = 0
        '
        'ReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 640)
        Me.Controls.Add(Me.ReportPrintPreviewControl1)
        Me.Name = "ReportForm"
        Me.Text = "ReportForm"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents ReportPrintPreviewControl1 As CCAdministrationSnapin.ReportPrintPreviewControl
End Class
