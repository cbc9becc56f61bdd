<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SwitchBoardItemControl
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
        Icon = New PictureBox()
        Target = New DevExpress.XtraEditors.LabelControl()
        CType(Icon, ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' Icon
        ' 
        Icon.Location = New Point(0, 0)
        Icon.Margin = New Padding(0)
        Icon.Name = "Icon"
        Icon.Size = New Size(32, 32)
        Icon.TabIndex = 1
        Icon.TabStop = False
        ' 
        ' Target
        ' 
        Target.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Target.Appearance.Options.UseTextOptions = True
        Target.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        Target.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Target.Location = New Point(37, 0)
        Target.Margin = New Padding(0)
        Target.Name = "Target"
        Target.Size = New Size(208, 32)
        Target.TabIndex = 0
        Target.Text = "LabelControl1"
        ' 
        ' SwitchBoardItemControl
        ' 
        AutoScaleDimensions = New SizeF(10F, 23F)
        AutoScaleMode = AutoScaleMode.Font
        Controls.Add(Icon)
        Controls.Add(Target)
        Margin = New Padding(5, 5, 5, 5)
        Name = "SwitchBoardItemControl"
        Size = New Size(250, 30)
        CType(Icon, ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub

    Private WithEvents Icon As PictureBox
    Private WithEvents Target As DevExpress.XtraEditors.LabelControl
End Class
