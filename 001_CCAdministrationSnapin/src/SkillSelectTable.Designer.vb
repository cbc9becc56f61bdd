<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SkillSelectTable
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
        Me.CrossTable = New DevExpress.XtraGrid.GridControl()
        Me.CrossTableView = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.CrossTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CrossTableView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CrossTable
        '
        Me.CrossTable.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CrossTable.Location = New System.Drawing.Point(0, 0)
        Me.CrossTable.MainView = Me.CrossTableView
        Me.CrossTable.Name = "CrossTable"
        Me.CrossTable.Size = New System.Drawing.Size(645, 348)
        Me.CrossTable.TabIndex = 0
        Me.CrossTable.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.CrossTableView})
        '
        'CrossTableView
        '
        Me.CrossTableView.GridControl = Me.CrossTable
        Me.CrossTableView.Name = "CrossTableView"
        Me.CrossTableView.OptionsView.ShowGroupPanel = False
        '
        'SkillLanguageCrossTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CrossTable)
        Me.Name = "SkillLanguageCrossTable"
        Me.Size = New System.Drawing.Size(645, 348)
        CType(Me.CrossTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CrossTableView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CrossTable As DevExpress.XtraGrid.GridControl
    Friend WithEvents CrossTableView As DevExpress.XtraGrid.Views.Grid.GridView


End Class
