<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AlarmsGridControl
    Inherits myCCLayoutControl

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
        Me.ListViewGrid = New DevExpress.XtraGrid.GridControl()
        Me.ListView = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.ListViewGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ListView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ListViewGrid
        '
        Me.ListViewGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListViewGrid.Location = New System.Drawing.Point(0, 0)
        Me.ListViewGrid.MainView = Me.ListView
        Me.ListViewGrid.Name = "AlarmGrid"
        Me.ListViewGrid.Size = New System.Drawing.Size(369, 206)
        Me.ListViewGrid.TabIndex = 0
        Me.ListViewGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.ListView})
        '
        'ListView
        '
        Me.ListView.GridControl = Me.ListViewGrid
        Me.ListView.Name = "AlarmGridView"
        '
        'AlarmsGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ListViewGrid)
        Me.Name = "AlarmsGrid"
        Me.Size = New System.Drawing.Size(369, 206)
        CType(Me.ListViewGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ListView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ListViewGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents ListView As DevExpress.XtraGrid.Views.Grid.GridView


End Class
