<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TestDragDropListsForm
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
        Me.DragDrop_HolidayList1 = New myCCControls.DragDrop_HolidayListControl()
        Me.SuspendLayout()
        '
        'DragDrop_HolidayList1
        '
        Me.DragDrop_HolidayList1.Location = New System.Drawing.Point(12, 22)
        Me.DragDrop_HolidayList1.Name = "DragDrop_HolidayList1"
        Me.DragDrop_HolidayList1.Size = New System.Drawing.Size(246, 216)
        Me.DragDrop_HolidayList1.TabIndex = 0
        '
        'TestDragDropLists
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.DragDrop_HolidayList1)
        Me.Name = "TestDragDropLists"
        Me.Text = "TestDragDropLists"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DragDrop_HolidayList1 As DragDrop_HolidayListControl
End Class
