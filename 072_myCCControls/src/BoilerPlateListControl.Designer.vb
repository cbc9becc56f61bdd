<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BoilerPlateListControl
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
        Me.components = New System.ComponentModel.Container()
        Me.ToolTipController = New DevExpress.Utils.ToolTipController(Me.components)
        Me.BoilerPlateGrid = New DevExpress.XtraGrid.GridControl()
        Me.BoilerPlateView = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SearchTextBox = New DevExpress.XtraEditors.TextEdit()
        CType(Me.BoilerPlateGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BoilerPlateView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SearchTextBox.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BoilerPlateGrid
        '
        Me.BoilerPlateGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BoilerPlateGrid.Location = New System.Drawing.Point(0, 26)
        Me.BoilerPlateGrid.MainView = Me.BoilerPlateView
        Me.BoilerPlateGrid.Name = "BoilerPlateGrid"
        Me.BoilerPlateGrid.Size = New System.Drawing.Size(137, 126)
        Me.BoilerPlateGrid.TabIndex = 0
        Me.BoilerPlateGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.BoilerPlateView})
        '
        'BoilerPlateView
        '
        Me.BoilerPlateView.GridControl = Me.BoilerPlateGrid
        Me.BoilerPlateView.Name = "BoilerPlateView"
        Me.BoilerPlateView.OptionsView.ShowGroupPanel = False
        '
        'SearchTextBox
        '
        Me.SearchTextBox.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SearchTextBox.Location = New System.Drawing.Point(0, 0)
        Me.SearchTextBox.Name = "SearchTextBox"
        Me.SearchTextBox.Size = New System.Drawing.Size(137, 20)
        Me.SearchTextBox.TabIndex = 1
        '
        'BoilerPlateListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SearchTextBox)
        Me.Controls.Add(Me.BoilerPlateGrid)
        Me.Name = "BoilerPlateListControl"
        Me.Size = New System.Drawing.Size(137, 152)
        CType(Me.BoilerPlateGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BoilerPlateView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SearchTextBox.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolTipController As DevExpress.Utils.ToolTipController
    Friend WithEvents BoilerPlateGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents BoilerPlateView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents SearchTextBox As DevExpress.XtraEditors.TextEdit
End Class
