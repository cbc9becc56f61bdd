Imports DevExpress.XtraEditors
Imports VellaTo

Partial Class WallboardLabelControl
    Inherits WallboardControl

    Public WithEvents LabelControl As RotatingLabelControl

    Private Sub InitializeComponent()
        LabelControl = New RotatingLabelControl()
        SuspendLayout()
        ' 
        ' LabelControl
        ' 
        LabelControl.Appearance.Font = New Font("Tahoma", 29.84165F)
        LabelControl.AutoSizeMode = LabelAutoSizeMode.None
        LabelControl.Dock = DockStyle.Fill
        LabelControl.Location = New Point(0, 0)
        LabelControl.MinimumSize = New Size(1, 1)
        LabelControl.Name = "LabelControl"
        LabelControl.Size = New Size(125, 53)
        LabelControl.TabIndex = 4
        LabelControl.Text = "Label"
        ' 
        ' WallboardLabelControl
        ' 
        Controls.Add(LabelControl)
        Name = "WallboardLabelControl"
        Size = New Size(125, 53)
        Controls.SetChildIndex(LabelControl, 0)
        ResumeLayout(False)
    End Sub

End Class
