<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AttachedHeaderDataControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AttachedDataGrid = New DevExpress.XtraGrid.GridControl()
        Me.AttachedDataView = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.AttachedDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AttachedDataView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'AttachedDataGrid
        '
        Me.AttachedDataGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AttachedDataGrid.Location = New System.Drawing.Point(0, 0)
        Me.AttachedDataGrid.MainView = Me.AttachedDataView
        Me.AttachedDataGrid.Name = "AttachedDataGrid"
        Me.AttachedDataGrid.Size = New System.Drawing.Size(522, 445)
        Me.AttachedDataGrid.TabIndex = 0
        Me.AttachedDataGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.AttachedDataView})
        '
        'AttachedDataView
        '
        Me.AttachedDataView.GridControl = Me.AttachedDataGrid
        Me.AttachedDataView.Name = "AttachedDataView"
        Me.AttachedDataView.OptionsView.ShowGroupPanel = False
        '
        'AttachedDataFromHeader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.AttachedDataGrid)
        Me.Name = "AttachedDataFromHeader"
        Me.Size = New System.Drawing.Size(522, 445)
        CType(Me.AttachedDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AttachedDataView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents AttachedDataGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents AttachedDataView As DevExpress.XtraGrid.Views.Grid.GridView

End Class
