<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindForm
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
        FindControl = New FindControl()
        SuspendLayout()
        ' 
        ' FindControl
        ' 
        FindControl._API = Nothing
        FindControl.API = Nothing
        FindControl.Dock = DockStyle.Fill
        FindControl.Location = New Point(0, 0)
        FindControl.Margin = New Padding(5)
        FindControl.Name = "FindControl"
        FindControl.Size = New Size(967, 501)
        FindControl.TabIndex = 0
        ' 
        ' FindForm
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(967, 501)
        Controls.Add(FindControl)
        Name = "FindForm"
        Text = "FindForm"
        ResumeLayout(False)
    End Sub

    Friend WithEvents FindControl As FindControl
End Class
