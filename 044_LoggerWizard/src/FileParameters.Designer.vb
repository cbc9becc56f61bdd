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
        MaxStoreTXT = New DevExpress.XtraEditors.TextEdit()
        LogPathTXT = New DevExpress.XtraEditors.TextEdit()
        UserSelectTXT = New DevExpress.XtraEditors.LabelControl()
        LogPathLBL = New DevExpress.XtraEditors.LabelControl()
        LBLStoreSize = New DevExpress.XtraEditors.LabelControl()
        FileParametersLBL = New DevExpress.XtraEditors.LabelControl()
        CType(MaxStoreTXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(LogPathTXT.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' MaxStoreTXT
        ' 
        MaxStoreTXT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        MaxStoreTXT.Location = New System.Drawing.Point(344, 48)
        MaxStoreTXT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        MaxStoreTXT.Name = "MaxStoreTXT"
        MaxStoreTXT.Size = New System.Drawing.Size(284, 28)
        MaxStoreTXT.TabIndex = 1
        ' 
        ' LogPathTXT
        ' 
        LogPathTXT.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LogPathTXT.Location = New System.Drawing.Point(344, 86)
        LogPathTXT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        LogPathTXT.Name = "LogPathTXT"
        LogPathTXT.Size = New System.Drawing.Size(284, 28)
        LogPathTXT.TabIndex = 3
        ' 
        ' UserSelectTXT
        ' 
        UserSelectTXT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        UserSelectTXT.Appearance.ForeColor = System.Drawing.Color.FromArgb(CByte(130), CByte(130), CByte(130))
        UserSelectTXT.Appearance.Options.UseFont = True
        UserSelectTXT.Appearance.Options.UseForeColor = True
        UserSelectTXT.Location = New System.Drawing.Point(628, 62)
        UserSelectTXT.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        UserSelectTXT.Name = "UserSelectTXT"
        UserSelectTXT.Size = New System.Drawing.Size(15, 19)
        UserSelectTXT.TabIndex = 15
        UserSelectTXT.Text = "..."
        ' 
        ' LogPathLBL
        ' 
        LogPathLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CByte(130), CByte(130), CByte(130))
        LogPathLBL.Appearance.Options.UseForeColor = True
        LogPathLBL.Location = New System.Drawing.Point(4, 92)
        LogPathLBL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        LogPathLBL.Name = "LogPathLBL"
        LogPathLBL.Size = New System.Drawing.Size(98, 19)
        LogPathLBL.TabIndex = 18
        LogPathLBL.Text = "LabelControl1"
        ' 
        ' LBLStoreSize
        ' 
        LBLStoreSize.Appearance.ForeColor = System.Drawing.Color.FromArgb(CByte(130), CByte(130), CByte(130))
        LBLStoreSize.Appearance.Options.UseForeColor = True
        LBLStoreSize.Location = New System.Drawing.Point(4, 54)
        LBLStoreSize.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        LBLStoreSize.Name = "LBLStoreSize"
        LBLStoreSize.Size = New System.Drawing.Size(98, 19)
        LBLStoreSize.TabIndex = 17
        LBLStoreSize.Text = "LabelControl1"
        ' 
        ' FileParametersLBL
        ' 
        FileParametersLBL.Appearance.ForeColor = System.Drawing.Color.FromArgb(CByte(130), CByte(130), CByte(130))
        FileParametersLBL.Appearance.Options.UseForeColor = True
        FileParametersLBL.Location = New System.Drawing.Point(4, 5)
        FileParametersLBL.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        FileParametersLBL.Name = "FileParametersLBL"
        FileParametersLBL.Size = New System.Drawing.Size(98, 19)
        FileParametersLBL.TabIndex = 16
        FileParametersLBL.Text = "LabelControl1"
        ' 
        ' FileParameters
        ' 
        AutoScaleDimensions = New System.Drawing.SizeF(9F, 20F)
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Controls.Add(LogPathLBL)
        Controls.Add(LBLStoreSize)
        Controls.Add(FileParametersLBL)
        Controls.Add(LogPathTXT)
        Controls.Add(MaxStoreTXT)
        Controls.Add(UserSelectTXT)
        Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Name = "FileParameters"
        Size = New System.Drawing.Size(704, 132)
        CType(MaxStoreTXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(LogPathTXT.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents MaxStoreTXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogPathTXT As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UserSelectTXT As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LogPathLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LBLStoreSize As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FileParametersLBL As DevExpress.XtraEditors.LabelControl

End Class
