<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AgentReportForm
    Inherits DevExpress.XtraEditors.XtraForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.AgentReportControl = New myCCControls.AgentReportControl()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel()
        Me.SuspendLayout()
        '
        'AgentReportControl
        '
        Me.AgentReportControl.API = Nothing
        Me.AgentReportControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AgentReportControl.Location = New System.Drawing.Point(0, 0)
        Me.AgentReportControl.Name = "AgentReportControl"
        Me.AgentReportControl.Size = New System.Drawing.Size(715, 400)
        Me.AgentReportControl.TabIndex = 0
        '
        'AgentReportForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(715, 400)
        Me.Controls.Add(Me.AgentReportControl)
        Me.Name = "AgentReportForm"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AgentReportControl As myCCControls.AgentReportControl
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
End Class
