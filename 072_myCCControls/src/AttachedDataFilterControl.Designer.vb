<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachedDataFilterControl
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
        Me.FilterGridView = New DevExpress.XtraGrid.Views.Grid.GridView
        Me.FilterDataGrid = New DevExpress.XtraGrid.GridControl
        CType(Me.FilterGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'FilterGridView
        '
        Me.FilterGridView.GridControl = Me.FilterDataGrid
        Me.FilterGridView.Name = "FilterGridView"
        Me.FilterGridView.OptionsView.ShowGroupPanel = False
        '
        'FilterDataGrid
        '
        Me.FilterDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FilterDataGrid.Location = New System.Drawing.Point(0, 0)
        Me.FilterDataGrid.MainView = Me.FilterGridView
        Me.FilterDataGrid.Name = "FilterDataGrid"
        Me.FilterDataGrid.Size = New System.Drawing.Size(387, 273)
        Me.FilterDataGrid.TabIndex = 2
        Me.FilterDataGrid.UseEmbeddedNavigator = True
        Me.FilterDataGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.FilterGridView})
        '
        'AttachedDataFilterControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FilterDataGrid)
        Me.Name = "AttachedDataFilter"
        Me.Size = New System.Drawing.Size(387, 273)
        CType(Me.FilterGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FilterGridView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents FilterDataGrid As DevExpress.XtraGrid.GridControl

End Class
