<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DragDropLayoutControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.LayoutGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.LayoutControl = New DevExpress.XtraLayout.LayoutControl()
        CType(Me.LayoutGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutControl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LayoutGroup
        '
        Me.LayoutGroup.CustomizationFormText = "layoutControlGroup2"
        Me.LayoutGroup.Location = New System.Drawing.Point(0, 0)
        Me.LayoutGroup.Name = "Root"
        Me.LayoutGroup.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.LayoutGroup.ShowInCustomizationForm = False
        Me.LayoutGroup.Size = New System.Drawing.Size(443, 355)
        Me.LayoutGroup.Text = "Wallboard"
        Me.LayoutGroup.TextVisible = False
        '
        'LayoutControl
        '
        Me.LayoutControl.AllowCustomization = False
        Me.LayoutControl.AllowDrop = True
        Me.LayoutControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LayoutControl.ForeColor = System.Drawing.Color.Transparent
        Me.LayoutControl.Location = New System.Drawing.Point(0, 0)
        Me.LayoutControl.Name = "LayoutControl"
        Me.LayoutControl.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Nullable(Of System.Drawing.Rectangle)(New System.Drawing.Rectangle(3251, 155, 250, 350))
        Me.LayoutControl.OptionsView.AllowHotTrack = True
        Me.LayoutControl.OptionsView.HighlightFocusedItem = True
        Me.LayoutControl.Root = Me.LayoutGroup
        Me.LayoutControl.Size = New System.Drawing.Size(443, 355)
        Me.LayoutControl.TabIndex = 6
        Me.LayoutControl.Text = "layoutControl2"
        '
        'DragDropLayoutControl
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LayoutControl)
        Me.Name = "DragDropLayoutControl"
        Me.Size = New System.Drawing.Size(443, 355)
        CType(Me.LayoutGroup, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents LayoutGroup As DevExpress.XtraLayout.LayoutControlGroup
    Public WithEvents LayoutControl As DevExpress.XtraLayout.LayoutControl
End Class
