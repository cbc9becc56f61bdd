<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConversationVisibilityEdit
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
        Me.Label = New DevExpress.XtraEditors.LabelControl
        Me.IsQualifiedVisible = New DevExpress.XtraEditors.CheckEdit
        Me.IsPrivateVisible = New DevExpress.XtraEditors.CheckEdit
        CType(Me.IsQualifiedVisible.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.IsPrivateVisible.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label
        '
        Me.Label.Location = New System.Drawing.Point(36, 3)
        Me.Label.Name = "Label"
        Me.Label.Size = New System.Drawing.Size(66, 13)
        Me.Label.TabIndex = 0
        Me.Label.Text = "LabelControl1"
        '
        'IsQualifiedVisible
        '
        Me.IsQualifiedVisible.Location = New System.Drawing.Point(0, 0)
        Me.IsQualifiedVisible.Name = "IsQualifiedVisible"
        Me.IsQualifiedVisible.Properties.Caption = ""
        Me.IsQualifiedVisible.Size = New System.Drawing.Size(19, 19)
        Me.IsQualifiedVisible.TabIndex = 1
        '
        'IsPrivateVisible
        '
        Me.IsPrivateVisible.Location = New System.Drawing.Point(17, 0)
        Me.IsPrivateVisible.Name = "IsPrivateVisible"
        Me.IsPrivateVisible.Properties.Caption = ""
        Me.IsPrivateVisible.Size = New System.Drawing.Size(19, 19)
        Me.IsPrivateVisible.TabIndex = 2
        '
        'ConversationVisibilityEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.IsPrivateVisible)
        Me.Controls.Add(Me.IsQualifiedVisible)
        Me.Controls.Add(Me.Label)
        Me.Name = "ConversationVisibilityEdit"
        Me.Size = New System.Drawing.Size(300, 19)
        CType(Me.IsQualifiedVisible.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.IsPrivateVisible.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents Label As DevExpress.XtraEditors.LabelControl
    Private WithEvents IsQualifiedVisible As DevExpress.XtraEditors.CheckEdit
    Private WithEvents IsPrivateVisible As DevExpress.XtraEditors.CheckEdit
End Class
