<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileParameters
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Dispatcher1 = New DevExpress.XtraEditors.TextEdit()
        Me.Dispatcher2 = New DevExpress.XtraEditors.TextEdit()
        Me.ParametersLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PBXMasterLBL = New DevExpress.XtraEditors.LabelControl()
        Me.PBXStandbyLBL = New DevExpress.XtraEditors.LabelControl()
        CType(Me.Dispatcher1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dispatcher2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Dispatcher1
        '
        Me.Dispatcher1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dispatcher1.Location = New System.Drawing.Point(344, 48)
        Me.Dispatcher1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dispatcher1.Name = "Dispatcher1"
        Me.Dispatcher1.Size = New System.Drawing.Size(286, 28)
        Me.Dispatcher1.TabIndex = 1
        '
        'Dispatcher2
        '
        Me.Dispatcher2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dispatcher2.Location = New System.Drawing.Point(344, 86)
        Me.Dispatcher2.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Dispatcher2.Name = "Dispatcher2"
        Me.Dispatcher2.Size = New System.Drawing.Size(286, 28)
        Me.Dispatcher2.TabIndex = 3
        '
        'ParametersLBL
        '
        Me.ParametersLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.ParametersLBL.Appearance.Options.UseForeColor = True
        Me.ParametersLBL.Location = New System.Drawing.Point(12, 5)
        Me.ParametersLBL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.ParametersLBL.Name = "ParametersLBL"
        Me.ParametersLBL.Size = New System.Drawing.Size(98, 19)
        Me.ParametersLBL.TabIndex = 5
        Me.ParametersLBL.Text = "LabelControl1"
        '
        'PBXMasterLBL
        '
        Me.PBXMasterLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.PBXMasterLBL.Appearance.Options.UseForeColor = True
        Me.PBXMasterLBL.Location = New System.Drawing.Point(12, 54)
        Me.PBXMasterLBL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PBXMasterLBL.Name = "PBXMasterLBL"
        Me.PBXMasterLBL.Size = New System.Drawing.Size(98, 19)
        Me.PBXMasterLBL.TabIndex = 6
        Me.PBXMasterLBL.Text = "LabelControl1"
        '
        'PBXStandbyLBL
        '
        Me.PBXStandbyLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(130, Byte), Integer))
        Me.PBXStandbyLBL.Appearance.Options.UseForeColor = True
        Me.PBXStandbyLBL.Location = New System.Drawing.Point(12, 92)
        Me.PBXStandbyLBL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.PBXStandbyLBL.Name = "PBXStandbyLBL"
        Me.PBXStandbyLBL.Size = New System.Drawing.Size(98, 19)
        Me.PBXStandbyLBL.TabIndex = 7
        Me.PBXStandbyLBL.Text = "LabelControl1"
        '
        'FileParameters
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PBXStandbyLBL)
        Me.Controls.Add(Me.PBXMasterLBL)
        Me.Controls.Add(Me.ParametersLBL)
        Me.Controls.Add(Me.Dispatcher2)
        Me.Controls.Add(Me.Dispatcher1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "FileParameters"
        Me.Size = New System.Drawing.Size(704, 132)
        CType(Me.Dispatcher1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dispatcher2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Dispatcher1 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Dispatcher2 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ParametersLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PBXMasterLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PBXStandbyLBL As DevExpress.XtraEditors.LabelControl

End Class
