Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports wellevex.Localization
Imports VellaTo
Imports wellevex.EMail.MailClasses

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LanguageFilterControl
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
        Me.FilterGridView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.FilterDataGrid = New DevExpress.XtraGrid.GridControl()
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
        Me.FilterDataGrid.Size = New System.Drawing.Size(258, 151)
        Me.FilterDataGrid.TabIndex = 2
        Me.FilterDataGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.FilterGridView})
        '
        'LanguageFilter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FilterDataGrid)
        Me.Name = "LanguageFilter"
        Me.Size = New System.Drawing.Size(258, 151)
        CType(Me.FilterGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FilterGridView As GridView
    Friend WithEvents FilterDataGrid As GridControl
End Class
