<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BestMatchFilterTable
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
        Me.BestMatchFilterGrid = New DevExpress.XtraGrid.GridControl()
        Me.BestMatchFilterView = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.BestMatchFilterGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BestMatchFilterView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CrossTable
        '
        Me.BestMatchFilterGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BestMatchFilterGrid.Location = New System.Drawing.Point(0, 0)
        Me.BestMatchFilterGrid.MainView = Me.BestMatchFilterView
        Me.BestMatchFilterGrid.Name = "CrossTable"
        Me.BestMatchFilterGrid.Size = New System.Drawing.Size(645, 348)
        Me.BestMatchFilterGrid.TabIndex = 0
        Me.BestMatchFilterGrid.UseEmbeddedNavigator = True
        Me.BestMatchFilterGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.BestMatchFilterView})
        '
        'CrossTableView
        '
        Me.BestMatchFilterView.GridControl = Me.BestMatchFilterGrid
        Me.BestMatchFilterView.Name = "CrossTableView"
        Me.BestMatchFilterView.OptionsView.ShowGroupPanel = False
        '
        'BestMatchFilterTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BestMatchFilterGrid)
        Me.Name = "BestMatchFilterTable"
        Me.Size = New System.Drawing.Size(645, 348)
        CType(Me.BestMatchFilterGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BestMatchFilterView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BestMatchFilterGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents BestMatchFilterView As DevExpress.XtraGrid.Views.Grid.GridView


End Class
