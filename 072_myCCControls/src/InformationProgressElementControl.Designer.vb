<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InformationProgressElementControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.Text_Count = New DevExpress.XtraEditors.LabelControl()
        Me.Bar_Count = New DevExpress.XtraEditors.ProgressBarControl()
        CType(Me.Bar_Count.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Text_Count
        '
        Me.Text_Count.Location = New System.Drawing.Point(0, 0)
        Me.Text_Count.Margin = New System.Windows.Forms.Padding(0)
        Me.Text_Count.Name = "Text_Count"
        Me.Text_Count.Size = New System.Drawing.Size(66, 13)
        Me.Text_Count.TabIndex = 6
        Me.Text_Count.Text = "LabelControl1"
        '
        'Bar_Count
        '
        Me.Bar_Count.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bar_Count.Location = New System.Drawing.Point(0, 13)
        Me.Bar_Count.Margin = New System.Windows.Forms.Padding(0)
        Me.Bar_Count.Name = "Bar_Count"
        Me.Bar_Count.Properties.ShowTitle = True
        Me.Bar_Count.Size = New System.Drawing.Size(136, 16)
        Me.Bar_Count.TabIndex = 5
        '
        'InformationProgressElement
        '
        Me.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.Appearance.Options.UseBackColor = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Text_Count)
        Me.Controls.Add(Me.Bar_Count)
        Me.Name = "InformationProgressElement"
        Me.Size = New System.Drawing.Size(136, 29)
        CType(Me.Bar_Count.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Text_Count As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Bar_Count As DevExpress.XtraEditors.ProgressBarControl

End Class
