<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Wallboard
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
        Me.HintLBL = New WallboardDefinitions.RotatingLabelControl()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel()
        Me.SuspendLayout()
        '
        'HintLBL
        '
        Me.HintLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HintLBL.Appearance.Options.UseFont = True
        Me.HintLBL.AutoEllipsis = True
        Me.HintLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.HintLBL.Location = New System.Drawing.Point(0, 0)
        Me.HintLBL.MinimumSize = New System.Drawing.Size(1, 1)
        Me.HintLBL.Name = "HintLBL"
        Me.HintLBL.Size = New System.Drawing.Size(200, 100)
        Me.HintLBL.TabIndex = 0
        Me.HintLBL.Text = "Loading displays and filters"
        '
        'Wallboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 19.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(246, 90)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "Wallboard"
        Me.Text = "Wallboard"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HintLBL As WallboardDefinitions.RotatingLabelControl
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
End Class
