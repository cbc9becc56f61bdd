<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BoilerplateControl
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
        Me.BoilerplateGridControl = New DevExpress.XtraGrid.GridControl()
        Me.LayoutView = New DevExpress.XtraGrid.Views.Layout.LayoutView()
        Me.ContentsColumn = New DevExpress.XtraGrid.Columns.LayoutViewColumn()
        Me.layoutViewField_LayoutViewColumn1 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField()
        Me.MatchlevelColumn = New DevExpress.XtraGrid.Columns.LayoutViewColumn()
        Me.layoutViewField_LayoutViewColumn2 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField()
        Me.NameColumn = New DevExpress.XtraGrid.Columns.LayoutViewColumn()
        Me.layoutViewField_LayoutViewColumn1_1 = New DevExpress.XtraGrid.Views.Layout.LayoutViewField()
        Me.LayoutViewCard1 = New DevExpress.XtraGrid.Views.Layout.LayoutViewCard()
        Me.FilterTextEdit = New DevExpress.XtraEditors.TextEdit()
        CType(Me.BoilerplateGridControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.layoutViewField_LayoutViewColumn1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LayoutViewCard1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FilterTextEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BoilerplateGridControl
        '
        Me.BoilerplateGridControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.BoilerplateGridControl.Location = New System.Drawing.Point(0, 29)
        Me.BoilerplateGridControl.MainView = Me.LayoutView
        Me.BoilerplateGridControl.Name = "BoilerplateGridControl"
        Me.BoilerplateGridControl.Size = New System.Drawing.Size(227, 493)
        Me.BoilerplateGridControl.TabIndex = 0
        Me.BoilerplateGridControl.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.LayoutView})
        '
        'LayoutView
        '
        Me.LayoutView.CardMinSize = New System.Drawing.Size(200, 100)
        Me.LayoutView.Columns.AddRange(New DevExpress.XtraGrid.Columns.LayoutViewColumn() {Me.ContentsColumn, Me.MatchlevelColumn, Me.NameColumn})
        Me.LayoutView.DetailHeight = 80
        Me.LayoutView.GridControl = Me.BoilerplateGridControl
        Me.LayoutView.Name = "LayoutView"
        Me.LayoutView.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutView.OptionsBehavior.AllowDeleteRows = DevExpress.Utils.DefaultBoolean.[False]
        Me.LayoutView.OptionsBehavior.AllowExpandCollapse = False
        Me.LayoutView.OptionsBehavior.AllowPanCards = False
        Me.LayoutView.OptionsBehavior.AllowRuntimeCustomization = False
        Me.LayoutView.OptionsBehavior.AllowSwitchViewModes = False
        Me.LayoutView.OptionsBehavior.Editable = False
        Me.LayoutView.OptionsBehavior.EditorShowMode = DevExpress.Utils.EditorShowMode.Click
        Me.LayoutView.OptionsBehavior.ReadOnly = True
        Me.LayoutView.OptionsFind.FindDelay = 100
        Me.LayoutView.OptionsFind.FindFilterColumns = "Name"
        Me.LayoutView.OptionsFind.FindMode = DevExpress.XtraEditors.FindMode.Always
        Me.LayoutView.OptionsFind.ShowClearButton = False
        Me.LayoutView.OptionsFind.ShowCloseButton = False
        Me.LayoutView.OptionsFind.ShowFindButton = False
        Me.LayoutView.OptionsItemText.TextToControlDistance = 0
        Me.LayoutView.OptionsView.CardArrangeRule = DevExpress.XtraGrid.Views.Layout.LayoutCardArrangeRule.AllowPartialCards
        Me.LayoutView.OptionsView.ContentAlignment = System.Drawing.ContentAlignment.TopLeft
        Me.LayoutView.OptionsView.ShowCardExpandButton = False
        Me.LayoutView.OptionsView.ShowCardLines = False
        Me.LayoutView.OptionsView.ShowFieldHints = False
        Me.LayoutView.OptionsView.ShowHeaderPanel = False
        Me.LayoutView.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.Column
        Me.LayoutView.SortInfo.AddRange(New DevExpress.XtraGrid.Columns.GridColumnSortInfo() {New DevExpress.XtraGrid.Columns.GridColumnSortInfo(Me.MatchlevelColumn, DevExpress.Data.ColumnSortOrder.Ascending)})
        Me.LayoutView.TemplateCard = Me.LayoutViewCard1
        '
        'ContentsColumn
        '
        Me.ContentsColumn.Caption = "ContentsColumn"
        Me.ContentsColumn.FieldName = "Content"
        Me.ContentsColumn.LayoutViewField = Me.layoutViewField_LayoutViewColumn1
        Me.ContentsColumn.Name = "ContentsColumn"
        Me.ContentsColumn.OptionsColumn.AllowEdit = False
        Me.ContentsColumn.OptionsColumn.AllowMove = False
        Me.ContentsColumn.OptionsColumn.AllowShowHide = False
        Me.ContentsColumn.OptionsColumn.AllowSize = False
        Me.ContentsColumn.OptionsColumn.ShowCaption = False
        Me.ContentsColumn.OptionsColumn.ShowInCustomizationForm = False
        '
        'layoutViewField_LayoutViewColumn1
        '
        Me.layoutViewField_LayoutViewColumn1.EditorPreferredWidth = 178
        Me.layoutViewField_LayoutViewColumn1.Location = New System.Drawing.Point(0, 0)
        Me.layoutViewField_LayoutViewColumn1.Name = "layoutViewField_LayoutViewColumn1"
        Me.layoutViewField_LayoutViewColumn1.Size = New System.Drawing.Size(182, 24)
        Me.layoutViewField_LayoutViewColumn1.TextSize = New System.Drawing.Size(0, 0)
        Me.layoutViewField_LayoutViewColumn1.TextVisible = False
        '
        'MatchlevelColumn
        '
        Me.MatchlevelColumn.Caption = "MatchlevelColumn"
        Me.MatchlevelColumn.FieldName = "MatchLevel"
        Me.MatchlevelColumn.LayoutViewField = Me.layoutViewField_LayoutViewColumn2
        Me.MatchlevelColumn.Name = "MatchlevelColumn"
        Me.MatchlevelColumn.SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
        '
        'layoutViewField_LayoutViewColumn2
        '
        Me.layoutViewField_LayoutViewColumn2.EditorPreferredWidth = 10
        Me.layoutViewField_LayoutViewColumn2.Location = New System.Drawing.Point(0, 24)
        Me.layoutViewField_LayoutViewColumn2.Name = "layoutViewField_LayoutViewColumn2"
        Me.layoutViewField_LayoutViewColumn2.Size = New System.Drawing.Size(182, 20)
        Me.layoutViewField_LayoutViewColumn2.TextSize = New System.Drawing.Size(90, 13)
        '
        'NameColumn
        '
        Me.NameColumn.Caption = "NameColumn"
        Me.NameColumn.FieldName = "Name"
        Me.NameColumn.LayoutViewField = Me.layoutViewField_LayoutViewColumn1_1
        Me.NameColumn.Name = "NameColumn"
        '
        'layoutViewField_LayoutViewColumn1_1
        '
        Me.layoutViewField_LayoutViewColumn1_1.EditorPreferredWidth = 10
        Me.layoutViewField_LayoutViewColumn1_1.Location = New System.Drawing.Point(0, 44)
        Me.layoutViewField_LayoutViewColumn1_1.Name = "layoutViewField_LayoutViewColumn1_1"
        Me.layoutViewField_LayoutViewColumn1_1.Size = New System.Drawing.Size(182, 20)
        Me.layoutViewField_LayoutViewColumn1_1.TextSize = New System.Drawing.Size(90, 13)
        '
        'LayoutViewCard1
        '
        Me.LayoutViewCard1.CustomizationFormText = "TemplateCard"
        Me.LayoutViewCard1.HeaderButtonsLocation = DevExpress.Utils.GroupElementLocation.AfterText
        Me.LayoutViewCard1.Items.AddRange(New DevExpress.XtraLayout.BaseLayoutItem() {Me.layoutViewField_LayoutViewColumn1, Me.layoutViewField_LayoutViewColumn2, Me.layoutViewField_LayoutViewColumn1_1})
        Me.LayoutViewCard1.Name = "layoutViewTemplateCard"
        Me.LayoutViewCard1.OptionsItemText.TextToControlDistance = 0
        Me.LayoutViewCard1.Text = "TemplateCard"
        '
        'FilterTextEdit
        '
        Me.FilterTextEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FilterTextEdit.Location = New System.Drawing.Point(3, 3)
        Me.FilterTextEdit.Name = "FilterTextEdit"
        Me.FilterTextEdit.Size = New System.Drawing.Size(221, 20)
        Me.FilterTextEdit.TabIndex = 1
        '
        'BoilerplateControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.FilterTextEdit)
        Me.Controls.Add(Me.BoilerplateGridControl)
        Me.Name = "BoilerplateControl"
        Me.Size = New System.Drawing.Size(227, 522)
        CType(Me.BoilerplateGridControl, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.layoutViewField_LayoutViewColumn1_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LayoutViewCard1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FilterTextEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BoilerplateGridControl As DevExpress.XtraGrid.GridControl
    Friend WithEvents LayoutView As DevExpress.XtraGrid.Views.Layout.LayoutView
    Friend WithEvents ContentsColumn As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents layoutViewField_LayoutViewColumn1 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents LayoutViewCard1 As DevExpress.XtraGrid.Views.Layout.LayoutViewCard
    Friend WithEvents MatchlevelColumn As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents layoutViewField_LayoutViewColumn2 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents NameColumn As DevExpress.XtraGrid.Columns.LayoutViewColumn
    Friend WithEvents layoutViewField_LayoutViewColumn1_1 As DevExpress.XtraGrid.Views.Layout.LayoutViewField
    Friend WithEvents FilterTextEdit As DevExpress.XtraEditors.TextEdit

End Class
