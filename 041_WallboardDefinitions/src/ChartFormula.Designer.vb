Partial Class ChartFormula

    Friend WithEvents ResultLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SeriesFormulaGrid As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents Chart As DevExpress.XtraCharts.ChartControl

    Private Sub InitializeComponent()
        Dim XyDiagram1 As DevExpress.XtraCharts.XYDiagram = New DevExpress.XtraCharts.XYDiagram()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel1 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim SideBySideBarSeriesLabel2 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Dim SideBySideBarSeriesLabel3 As DevExpress.XtraCharts.SideBySideBarSeriesLabel = New DevExpress.XtraCharts.SideBySideBarSeriesLabel()
        Me.ResultLBL = New DevExpress.XtraEditors.LabelControl()
        Me.Chart = New DevExpress.XtraCharts.ChartControl()
        Me.SeriesFormulaGrid = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.Chart, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(SideBySideBarSeriesLabel3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SeriesFormulaGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ResultLBL
        '
        Me.ResultLBL.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ResultLBL.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
        Me.ResultLBL.Location = New System.Drawing.Point(3, 143)
        Me.ResultLBL.Name = "ResultLBL"
        Me.ResultLBL.Size = New System.Drawing.Size(816, 130)
        Me.ResultLBL.TabIndex = 1
        Me.ResultLBL.Text = "LabelControl1"
        '
        'Chart
        '
        XyDiagram1.AxisX.WholeRange.AutoSideMargins = True
        XyDiagram1.AxisX.VisualRange.AutoSideMargins = True
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.WholeRange.AutoSideMargins = True
        XyDiagram1.AxisY.VisualRange.AutoSideMargins = True
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        Me.Chart.Diagram = XyDiagram1
        Me.Chart.Enabled = False
        Me.Chart.Location = New System.Drawing.Point(524, 113)
        Me.Chart.Name = "ChartControl1"
        SideBySideBarSeriesLabel1.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series1.Label = SideBySideBarSeriesLabel1
        Series1.Name = "Series 1"
        SideBySideBarSeriesLabel2.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series2.Label = SideBySideBarSeriesLabel2
        Series2.Name = "Series 2"
        Me.Chart.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2}
        SideBySideBarSeriesLabel3.LineVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Me.Chart.SeriesTemplate.Label = SideBySideBarSeriesLabel3
        Me.Chart.Size = New System.Drawing.Size(154, 74)
        Me.Chart.TabIndex = 2
        Me.Chart.Visible = False
        '
        'SeriesFormulaGrid
        '
        Me.SeriesFormulaGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SeriesFormulaGrid.Location = New System.Drawing.Point(3, 0)
        Me.SeriesFormulaGrid.MainView = Me.GridView1
        Me.SeriesFormulaGrid.Name = "SeriesFormulaTable"
        Me.SeriesFormulaGrid.Size = New System.Drawing.Size(816, 137)
        Me.SeriesFormulaGrid.TabIndex = 3
        Me.SeriesFormulaGrid.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.SeriesFormulaGrid
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsView.ShowGroupPanel = False
        '
        'ChartFormula
        '
        Me.Controls.Add(Me.SeriesFormulaGrid)
        Me.Controls.Add(Me.ResultLBL)
        Me.Controls.Add(Me.Chart)
        Me.Name = "ChartFormula"
        Me.Size = New System.Drawing.Size(822, 276)
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(SideBySideBarSeriesLabel3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Chart, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SeriesFormulaGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
