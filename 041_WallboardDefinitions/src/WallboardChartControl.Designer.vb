Partial Class WallboardChartControl
    Inherits WallboardControl

    Private Sub InitializeComponent()
        Dim XyDiagram1 As New DevExpress.XtraCharts.XYDiagram
        Dim series1 As New DevExpress.XtraCharts.Series
        Dim SeriesPoint1 As New DevExpress.XtraCharts.SeriesPoint(CType(1.0R, Object), New Object() {CType(5.0R, Object)})
        Dim SeriesPoint2 As New DevExpress.XtraCharts.SeriesPoint(CType(2.0R, Object), New Object() {CType(9.0R, Object)})
        Dim SeriesPoint3 As New DevExpress.XtraCharts.SeriesPoint(CType(3.0R, Object), New Object() {CType(4.0R, Object)})
        Dim SeriesPoint4 As New DevExpress.XtraCharts.SeriesPoint(CType(4.0R, Object), New Object() {CType(1.0R, Object)})
        Me.ChartControl = New DevExpress.XtraCharts.ChartControl()
        CType(Me.ChartControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(series1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'XyDiagram1
        '
        XyDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        XyDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        Me.ChartControl.Diagram = XyDiagram1
        Me.ChartControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartControl.Legend.AlignmentHorizontal = DevExpress.XtraCharts.LegendAlignmentHorizontal.Right
        Me.ChartControl.Legend.Name = "Default Legend"
        Me.ChartControl.Location = New System.Drawing.Point(0, 0)
        Me.ChartControl.Name = "ChartControl"
        series1.LabelsVisibility = DevExpress.Utils.DefaultBoolean.False
        series1.LegendName = "Default Legend"
        series1.Name = "Series 1"
        series1.Points.AddRange(New DevExpress.XtraCharts.SeriesPoint() {SeriesPoint1, SeriesPoint2, SeriesPoint3, SeriesPoint4})
        series1.ShowInLegend = True
        Me.ChartControl.SeriesSerializable = New DevExpress.XtraCharts.Series() {series1}
        Me.ChartControl.Size = New System.Drawing.Size(115, 108)
        Me.ChartControl.TabIndex = 4
        '
        'WallboardChartControl
        '
        Me.Controls.Add(Me.ChartControl)
        Me.Name = "WallboardChartControl"
        Me.Size = New System.Drawing.Size(115, 108)
        Me.Controls.SetChildIndex(Me.ChartControl, 0)
        CType(XyDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ChartControl As DevExpress.XtraCharts.ChartControl

End Class
