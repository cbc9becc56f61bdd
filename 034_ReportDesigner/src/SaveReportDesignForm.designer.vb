<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaveReportDesignForm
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
        Me.HeaderLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DesignNameEditControl = New DevExpress.XtraEditors.TextEdit()
        Me.DesignDescriptionEditControl = New DevExpress.XtraEditors.MemoEdit()
        Me.BTN_Cancel = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Save = New DevExpress.XtraEditors.SimpleButton()
        Me.DesignNameLabel = New DevExpress.XtraEditors.LabelControl()
        Me.DesignDescriptionLabel = New DevExpress.XtraEditors.LabelControl()
        CType(Me.DesignNameEditControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DesignDescriptionEditControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'HeaderLabel
        '
        Me.HeaderLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HeaderLabel.Appearance.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HeaderLabel.Appearance.Options.UseFont = True
        Me.HeaderLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.HeaderLabel.Location = New System.Drawing.Point(12, 0)
        Me.HeaderLabel.Name = "HeaderLabel"
        Me.HeaderLabel.Size = New System.Drawing.Size(351, 43)
        Me.HeaderLabel.TabIndex = 0
        Me.HeaderLabel.Text = "Describe this design"
        '
        'DesignNameEditControl
        '
        Me.DesignNameEditControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DesignNameEditControl.Location = New System.Drawing.Point(99, 50)
        Me.DesignNameEditControl.Name = "DesignNameEditControl"
        Me.DesignNameEditControl.Size = New System.Drawing.Size(264, 20)
        Me.DesignNameEditControl.TabIndex = 1
        '
        'DesignDescriptionEditControl
        '
        Me.DesignDescriptionEditControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DesignDescriptionEditControl.Location = New System.Drawing.Point(99, 88)
        Me.DesignDescriptionEditControl.Name = "DesignDescriptionEditControl"
        Me.DesignDescriptionEditControl.Size = New System.Drawing.Size(264, 84)
        Me.DesignDescriptionEditControl.TabIndex = 2
        '
        'BTN_Cancel
        '
        Me.BTN_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Cancel.Location = New System.Drawing.Point(177, 178)
        Me.BTN_Cancel.Name = "BTN_Cancel"
        Me.BTN_Cancel.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Cancel.TabIndex = 3
        Me.BTN_Cancel.Text = "Cancel"
        '
        'BTN_Save
        '
        Me.BTN_Save.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BTN_Save.Location = New System.Drawing.Point(273, 178)
        Me.BTN_Save.Name = "BTN_Save"
        Me.BTN_Save.Size = New System.Drawing.Size(90, 23)
        Me.BTN_Save.TabIndex = 4
        Me.BTN_Save.Text = "Save"
        '
        'DesignNameLabel
        '
        Me.DesignNameLabel.Location = New System.Drawing.Point(12, 53)
        Me.DesignNameLabel.Name = "DesignNameLabel"
        Me.DesignNameLabel.Size = New System.Drawing.Size(59, 13)
        Me.DesignNameLabel.TabIndex = 5
        Me.DesignNameLabel.Text = "DesignName"
        '
        'DesignDescriptionLabel
        '
        Me.DesignDescriptionLabel.Location = New System.Drawing.Point(12, 90)
        Me.DesignDescriptionLabel.Name = "DesignDescriptionLabel"
        Me.DesignDescriptionLabel.Size = New System.Drawing.Size(85, 13)
        Me.DesignDescriptionLabel.TabIndex = 6
        Me.DesignDescriptionLabel.Text = "DesignDescription"
        '
        'SaveReportDesignForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(375, 213)
        Me.Controls.Add(Me.DesignDescriptionLabel)
        Me.Controls.Add(Me.DesignNameLabel)
        Me.Controls.Add(Me.BTN_Save)
        Me.Controls.Add(Me.BTN_Cancel)
        Me.Controls.Add(Me.DesignNameEditControl)
        Me.Controls.Add(Me.HeaderLabel)
        Me.Controls.Add(Me.DesignDescriptionEditControl)
        Me.Name = "SaveReportDesignForm"
        Me.Text = "SaveReportDesignForm"
        CType(Me.DesignNameEditControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DesignDescriptionEditControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents HeaderLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DesignNameEditControl As DevExpress.XtraEditors.TextEdit
    Friend WithEvents DesignDescriptionEditControl As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents BTN_Cancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Save As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DesignNameLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents DesignDescriptionLabel As DevExpress.XtraEditors.LabelControl
End Class
