<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SeverityMappingViewControl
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
        Me.components = New System.ComponentModel.Container
        Me.MappingGrid = New DevExpress.XtraGrid.GridControl
        Me.MappingView = New DevExpress.XtraGrid.Views.Grid.GridView
        CType(Me.MappingGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MappingView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MappingGrid
        '
        Me.MappingGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MappingGrid.Location = New System.Drawing.Point(0, 0)
        Me.MappingGrid.MainView = Me.MappingView
        Me.MappingGrid.Name = "MappingGrid"
        Me.MappingGrid.Size = New System.Drawing.Size(794, 462)
        Me.MappingGrid.TabIndex = 1
        Me.MappingGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.MappingView})
        '
        'MappingView
        '
        Me.MappingView.GridControl = Me.MappingGrid
        Me.MappingView.Name = "MappingView"
        Me.MappingView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.MappingView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[True]
        Me.MappingView.OptionsCustomization.AllowColumnMoving = False
        Me.MappingView.OptionsView.EnableAppearanceEvenRow = True
        Me.MappingView.OptionsView.EnableAppearanceOddRow = True
        Me.MappingView.OptionsView.ShowGroupPanel = False
        '
        'SeverityMappingViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MappingGrid)
        Me.Name = "SeverityMappingViewControl"
        Me.Size = New System.Drawing.Size(794, 462)
        CType(Me.MappingGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MappingView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MappingGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents MappingView As DevExpress.XtraGrid.Views.Grid.GridView
End Class
