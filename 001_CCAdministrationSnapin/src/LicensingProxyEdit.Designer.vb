<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LicensingProxyEdit
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.ProxyLabelControl = New DevExpress.XtraEditors.LabelControl()
        Me.ProxyNameEdit = New DevExpress.XtraEditors.TextEdit()
        Me.SaveSimpleButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ProxyPortEdit = New DevExpress.XtraEditors.TextEdit()
        CType(Me.ProxyNameEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ProxyPortEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProxyLabelControl
        '
        Me.ProxyLabelControl.Location = New System.Drawing.Point(3, 28)
        Me.ProxyLabelControl.Name = "ProxyLabelControl"
        Me.ProxyLabelControl.Size = New System.Drawing.Size(66, 13)
        Me.ProxyLabelControl.TabIndex = 0
        Me.ProxyLabelControl.Text = "LabelControl1"
        '
        'ProxyNameEdit
        '
        Me.ProxyNameEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProxyNameEdit.Location = New System.Drawing.Point(143, 25)
        Me.ProxyNameEdit.Name = "ProxyNameEdit"
        Me.ProxyNameEdit.Size = New System.Drawing.Size(133, 20)
        Me.ProxyNameEdit.TabIndex = 1
        '
        'SaveSimpleButton
        '
        Me.SaveSimpleButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveSimpleButton.Location = New System.Drawing.Point(265, 61)
        Me.SaveSimpleButton.Name = "SaveSimpleButton"
        Me.SaveSimpleButton.Size = New System.Drawing.Size(90, 23)
        Me.SaveSimpleButton.TabIndex = 2
        Me.SaveSimpleButton.Text = "Save"
        '
        'ProxyPortEdit
        '
        Me.ProxyPortEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProxyPortEdit.Location = New System.Drawing.Point(308, 25)
        Me.ProxyPortEdit.Name = "ProxyPortEdit"
        Me.ProxyPortEdit.Properties.Mask.EditMask = "n0"
        Me.ProxyPortEdit.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Me.ProxyPortEdit.Size = New System.Drawing.Size(47, 20)
        Me.ProxyPortEdit.TabIndex = 3
        '
        'LicensingProxyEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ProxyPortEdit)
        Me.Controls.Add(Me.SaveSimpleButton)
        Me.Controls.Add(Me.ProxyNameEdit)
        Me.Controls.Add(Me.ProxyLabelControl)
        Me.Name = "LicensingProxyEdit"
        Me.Size = New System.Drawing.Size(362, 100)
        CType(Me.ProxyNameEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ProxyPortEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ProxyLabelControl As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ProxyNameEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SaveSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ProxyPortEdit As DevExpress.XtraEditors.TextEdit

End Class
