<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WarrantyControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Dim GanttDiagram1 As DevExpress.XtraCharts.GanttDiagram = New DevExpress.XtraCharts.GanttDiagram()
        Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim RangeBarSeriesLabel1 As DevExpress.XtraCharts.RangeBarSeriesLabel = New DevExpress.XtraCharts.RangeBarSeriesLabel()
        Dim OverlappedGanttSeriesView1 As DevExpress.XtraCharts.OverlappedGanttSeriesView = New DevExpress.XtraCharts.OverlappedGanttSeriesView()
        Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series()
        Dim RangeBarSeriesLabel2 As DevExpress.XtraCharts.RangeBarSeriesLabel = New DevExpress.XtraCharts.RangeBarSeriesLabel()
        Dim OverlappedGanttSeriesView2 As DevExpress.XtraCharts.OverlappedGanttSeriesView = New DevExpress.XtraCharts.OverlappedGanttSeriesView()
        Me.TestDateEdit = New DevExpress.XtraEditors.DateEdit()
        Me.TestDateLabel = New DevExpress.XtraEditors.LabelControl()
        Me.CreateOrderButton = New DevExpress.XtraEditors.SimpleButton()
        Me.ChartControl = New DevExpress.XtraCharts.ChartControl()
        CType(Me.TestDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TestDateEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartControl, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(GanttDiagram1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeBarSeriesLabel1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(OverlappedGanttSeriesView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(RangeBarSeriesLabel2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(OverlappedGanttSeriesView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TestDateEdit
        '
        Me.TestDateEdit.EditValue = Nothing
        Me.TestDateEdit.Location = New System.Drawing.Point(175, 4)
        Me.TestDateEdit.Name = "TestDateEdit"
        Me.TestDateEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TestDateEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.TestDateEdit.Size = New System.Drawing.Size(162, 20)
        Me.TestDateEdit.TabIndex = 3
        '
        'TestDateLabel
        '
        Me.TestDateLabel.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.TestDateLabel.Location = New System.Drawing.Point(3, 8)
        Me.TestDateLabel.Name = "TestDateLabel"
        Me.TestDateLabel.Size = New System.Drawing.Size(169, 13)
        Me.TestDateLabel.TabIndex = 4
        Me.TestDateLabel.Text = "Test for date"
        '
        'CreateOrderButton
        '
        Me.CreateOrderButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CreateOrderButton.Location = New System.Drawing.Point(667, 3)
        Me.CreateOrderButton.Name = "CreateOrderButton"
        Me.CreateOrderButton.Size = New System.Drawing.Size(135, 23)
        Me.CreateOrderButton.TabIndex = 5
        Me.CreateOrderButton.Text = "Create Order"
        '
        'ChartControl
        '
        Me.ChartControl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ChartControl.CrosshairEnabled = DevExpress.Utils.DefaultBoolean.[False]
        Me.ChartControl.DataBindings = Nothing
        GanttDiagram1.AxisX.MinorCount = 1
        GanttDiagram1.AxisX.NumericScaleOptions.AutoGrid = False
        GanttDiagram1.AxisX.VisibleInPanesSerializable = "-1"
        GanttDiagram1.AxisX.WholeRange.Auto = False
        GanttDiagram1.AxisX.WholeRange.MaxValueSerializable = "1"
        GanttDiagram1.AxisX.WholeRange.MinValueSerializable = "0"
        GanttDiagram1.AxisY.VisibleInPanesSerializable = "-1"
        GanttDiagram1.EnableAxisXScrolling = True
        GanttDiagram1.EnableAxisXZooming = True
        Me.ChartControl.Diagram = GanttDiagram1
        Me.ChartControl.Legend.Name = "Default Legend"
        Me.ChartControl.Legend.Visibility = DevExpress.Utils.DefaultBoolean.[False]
        Me.ChartControl.Location = New System.Drawing.Point(1, 31)
        Me.ChartControl.Name = "ChartControl"
        RangeBarSeriesLabel1.Kind = DevExpress.XtraCharts.RangeBarLabelKind.MinValueLabel
        RangeBarSeriesLabel1.Position = DevExpress.XtraCharts.RangeBarLabelPosition.Inside
        Series1.Label = RangeBarSeriesLabel1
        Series1.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series1.Name = "AvailableSUS"
        Series1.ValueScaleType = DevExpress.XtraCharts.ScaleType.DateTime
        Series1.View = OverlappedGanttSeriesView1
        RangeBarSeriesLabel2.Kind = DevExpress.XtraCharts.RangeBarLabelKind.MaxValueLabel
        RangeBarSeriesLabel2.Position = DevExpress.XtraCharts.RangeBarLabelPosition.Inside
        Series2.Label = RangeBarSeriesLabel2
        Series2.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[True]
        Series2.Name = "MissingSUS"
        Series2.ValueScaleType = DevExpress.XtraCharts.ScaleType.DateTime
        Series2.View = OverlappedGanttSeriesView2
        Me.ChartControl.SeriesSerializable = New DevExpress.XtraCharts.Series() {Series1, Series2}
        Me.ChartControl.Size = New System.Drawing.Size(802, 466)
        Me.ChartControl.TabIndex = 6
        '
        'WarrantyControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChartControl)
        Me.Controls.Add(Me.CreateOrderButton)
        Me.Controls.Add(Me.TestDateLabel)
        Me.Controls.Add(Me.TestDateEdit)
        Me.Name = "WarrantyControl"
        Me.Size = New System.Drawing.Size(805, 509)
        CType(Me.TestDateEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TestDateEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(GanttDiagram1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeBarSeriesLabel1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(OverlappedGanttSeriesView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(RangeBarSeriesLabel2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(OverlappedGanttSeriesView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Series2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartControl, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TestDateEdit As DevExpress.XtraEditors.DateEdit
    Friend WithEvents TestDateLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CreateOrderButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ChartControl As DevExpress.XtraCharts.ChartControl

End Class
