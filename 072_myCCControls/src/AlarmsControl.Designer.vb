<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AlarmsControl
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
        Me.AlarmsGrid = New DevExpress.XtraVerticalGrid.VGridControl()
        CType(Me.AlarmsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AlarmsGrid
        '
        Me.AlarmsGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AlarmsGrid.Location = New System.Drawing.Point(0, 0)
        Me.AlarmsGrid.Name = "AlarmsGrid"
        Me.AlarmsGrid.Size = New System.Drawing.Size(445, 280)
        Me.AlarmsGrid.TabIndex = 0
        '
        'AlarmsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AlarmsGrid)
        Me.Name = "AlarmsControl"
        Me.Size = New System.Drawing.Size(445, 280)
        CType(Me.AlarmsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents AlarmsGrid As DevExpress.XtraVerticalGrid.VGridControl
End Class
