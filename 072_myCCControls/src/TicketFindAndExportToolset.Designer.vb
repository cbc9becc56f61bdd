<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TicketFindAndExportToolset
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.XtraFolderBrowserDialog = New DevExpress.XtraEditors.XtraFolderBrowserDialog(Me.components)
        Me.ExportSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.FindControl = New myCCControls.FindControl()
        Me.SuspendLayout()
        '
        'XtraFolderBrowserDialog
        '
        Me.XtraFolderBrowserDialog.SelectedPath = "XtraFolderBrowserDialog1"
        '
        'ExportSimpleButton
        '
        Me.ExportSimpleButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportSimpleButton.Location = New System.Drawing.Point(580, 329)
        Me.ExportSimpleButton.Name = "ExportSimpleButton"
        Me.ExportSimpleButton.Size = New System.Drawing.Size(75, 23)
        Me.ExportSimpleButton.TabIndex = 1
        Me.ExportSimpleButton.Text = "Export"
        '
        'FindControl
        '
        Me.FindControl._API = Nothing
        Me.FindControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FindControl.API = Nothing
        Me.FindControl.Location = New System.Drawing.Point(3, 3)
        Me.FindControl.Name = "FindControl"
        Me.FindControl.Size = New System.Drawing.Size(652, 320)
        Me.FindControl.TabIndex = 0
        '
        'GdprToolset
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ExportSimpleButton)
        Me.Controls.Add(Me.FindControl)
        Me.Name = "GdprToolset"
        Me.Size = New System.Drawing.Size(658, 355)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FindControl As FindControl
    Friend WithEvents XtraFolderBrowserDialog As DevExpress.XtraEditors.XtraFolderBrowserDialog
    Friend WithEvents ExportSimpleButton As DevExpress.XtraEditors.SimpleButton

End Class
