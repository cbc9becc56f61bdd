<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ReportDesignerForm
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
        Me.components = New System.ComponentModel.Container()
        Me.ReportDesignerControl = New ReportDesigner.myCCReporting.ReportDesignerControl()
        Me.ReportDesignListBoxControl = New DevExpress.XtraEditors.ListBoxControl()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel(Me.components)
        CType(Me.ReportDesignListBoxControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ReportDesignerControl
        '
        Me.ReportDesignerControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ReportDesignerControl.DesignerMode = ReportDesigner.DesignerMode.viewer
        Me.ReportDesignerControl.Location = New System.Drawing.Point(347, 0)
        Me.ReportDesignerControl.Margin = New System.Windows.Forms.Padding(8, 9, 8, 9)
        Me.ReportDesignerControl.Name = "ReportDesignerControl"
        Me.ReportDesignerControl.Size = New System.Drawing.Size(1383, 759)
        Me.ReportDesignerControl.TabIndex = 0
        '
        'ReportDesignListBoxControl
        '
        Me.ReportDesignListBoxControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ReportDesignListBoxControl.Appearance.Font = New System.Drawing.Font("Tahoma", 9.857143!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReportDesignListBoxControl.Appearance.Options.UseFont = True
        Me.ReportDesignListBoxControl.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReportDesignListBoxControl.Location = New System.Drawing.Point(0, 0)
        Me.ReportDesignListBoxControl.Margin = New System.Windows.Forms.Padding(5)
        Me.ReportDesignListBoxControl.Name = "ReportDesignListBoxControl"
        Me.ReportDesignListBoxControl.Size = New System.Drawing.Size(348, 759)
        Me.ReportDesignListBoxControl.TabIndex = 1
        '
        'ReportDesignerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 23.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1731, 757)
        Me.Controls.Add(Me.ReportDesignListBoxControl)
        Me.Controls.Add(Me.ReportDesignerControl)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "ReportDesignerForm"
        Me.Text = "ReportDesignerForm"
        CType(Me.ReportDesignListBoxControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReportDesignerControl As ReportDesigner.myCCReporting.ReportDesignerControl
    Friend WithEvents ReportDesignListBoxControl As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel
End Class
