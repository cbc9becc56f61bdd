Partial Public Class WallboardIgnisGaugeControl
    Inherits WallboardGaugeControl

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim ScaleLabel1 As DevExpress.XtraGauges.Core.Model.ScaleLabel = New DevExpress.XtraGauges.Core.Model.ScaleLabel()
        Dim ImageIndicatorState1 As DevExpress.XtraGauges.Core.Model.ImageIndicatorState = New DevExpress.XtraGauges.Core.Model.ImageIndicatorState()
        Me.GaugeControl = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.CircularGauge1 = New DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge()
        Me.StateImageIndicatorComponent1 = New DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent()
        Me.ArcScaleComponent1 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()
        Me.ImageIndicatorComponent1 = New DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent()
        Me.LabelComponent1 = New DevExpress.XtraGauges.Win.Base.LabelComponent()
        Me.ArcScaleRangeBarComponent1 = New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent()
        CType(Me.CircularGauge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StateImageIndicatorComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ArcScaleComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageIndicatorComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ArcScaleRangeBarComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GaugeControl
        '
        Me.GaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GaugeControl.ColorScheme.Color = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.GaugeControl.ColorScheme.TargetElements = CType(7, DevExpress.XtraGauges.Core.Base.TargetElement)
        Me.GaugeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GaugeControl.Gauges.AddRange(New DevExpress.XtraGauges.Base.IGauge() {Me.CircularGauge1})
        Me.GaugeControl.Location = New System.Drawing.Point(0, 0)
        Me.GaugeControl.Name = "GaugeControl"
        Me.GaugeControl.Size = New System.Drawing.Size(113, 109)
        Me.GaugeControl.TabIndex = 0
        '
        'CircularGauge1
        '
        Me.CircularGauge1.Bounds = New System.Drawing.Rectangle(6, 6, 101, 97)
        Me.CircularGauge1.ImageIndicators.AddRange(New DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent() {Me.StateImageIndicatorComponent1})
        Me.CircularGauge1.Images.AddRange(New DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent() {Me.ImageIndicatorComponent1})
        Me.CircularGauge1.Labels.AddRange(New DevExpress.XtraGauges.Win.Base.LabelComponent() {Me.LabelComponent1})
        Me.CircularGauge1.Name = "CircularGauge1"
        Me.CircularGauge1.RangeBars.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent() {Me.ArcScaleRangeBarComponent1})
        Me.CircularGauge1.Scales.AddRange(New DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent() {Me.ArcScaleComponent1})
        '
        'StateImageIndicatorComponent1
        '
        ImageIndicatorState1.Name = "State1"
        Me.StateImageIndicatorComponent1.ImageStateCollection.AddRange(New DevExpress.XtraGauges.Core.Model.ImageIndicatorState() {ImageIndicatorState1})
        Me.StateImageIndicatorComponent1.IndicatorScale = Me.ArcScaleComponent1
        Me.StateImageIndicatorComponent1.Name = "CircularGauge1_StateImageIndicator1"
        Me.StateImageIndicatorComponent1.StateIndex = CType(0, System.Nullable(Of Integer))
        '
        'ArcScaleComponent1
        '
        Me.ArcScaleComponent1.AppearanceTickmarkText.Font = New System.Drawing.Font("Tahoma", 8.5!)
        Me.ArcScaleComponent1.AppearanceTickmarkText.TextBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject("Color:#484E5A")
        Me.ArcScaleComponent1.Center = New DevExpress.XtraGauges.Core.Base.PointF2D(125.0!, 125.0!)
        Me.ArcScaleComponent1.EndAngle = -45.0!
        ScaleLabel1.FormatString = "{1:F0}"
        ScaleLabel1.Name = "Label0"
        ScaleLabel1.Position = New DevExpress.XtraGauges.Core.Base.PointF2D(205.0!, 93.0!)
        ScaleLabel1.Text = ""
        Me.ArcScaleComponent1.Labels.AddRange(New DevExpress.XtraGauges.Core.Model.ILabel() {ScaleLabel1})
        Me.ArcScaleComponent1.MajorTickCount = 0
        Me.ArcScaleComponent1.MajorTickmark.FormatString = "{0:F0}"
        Me.ArcScaleComponent1.MajorTickmark.ShapeOffset = -14.0!
        Me.ArcScaleComponent1.MajorTickmark.ShapeType = CType(67, DevExpress.XtraGauges.Core.Model.TickmarkShapeType)
        Me.ArcScaleComponent1.MajorTickmark.TextOrientation = CType(3, DevExpress.XtraGauges.Core.Model.LabelOrientation)
        Me.ArcScaleComponent1.MaxValue = 100.0!
        Me.ArcScaleComponent1.MinorTickCount = 0
        Me.ArcScaleComponent1.MinorTickmark.ShapeOffset = -7.0!
        Me.ArcScaleComponent1.MinorTickmark.ShapeType = CType(68, DevExpress.XtraGauges.Core.Model.TickmarkShapeType)
        Me.ArcScaleComponent1.Name = "scale1"
        Me.ArcScaleComponent1.StartAngle = -270.0!
        Me.ArcScaleComponent1.Value = 40.0!
        '
        'ImageIndicatorComponent1
        '
        Me.ImageIndicatorComponent1.Name = "circularGauge1_ImageIndicator1"
        Me.ImageIndicatorComponent1.Position = New DevExpress.XtraGauges.Core.Base.PointF2D(123.0!, 125.0!)
        Me.ImageIndicatorComponent1.ZOrder = -1001
        '
        'LabelComponent1
        '
        Me.LabelComponent1.AppearanceText.TextBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject("Color:Black")
        Me.LabelComponent1.Name = "CircularGauge1_Label1"
        Me.LabelComponent1.Text = ""
        Me.LabelComponent1.ZOrder = -1001
        '
        'ArcScaleRangeBarComponent1
        '
        Me.ArcScaleRangeBarComponent1.ArcScale = Me.ArcScaleComponent1
        Me.ArcScaleRangeBarComponent1.Name = "circularGauge3_RangeBar2"
        Me.ArcScaleRangeBarComponent1.RoundedCaps = True
        Me.ArcScaleRangeBarComponent1.ShowBackground = True
        Me.ArcScaleRangeBarComponent1.StartOffset = 79.0!
        Me.ArcScaleRangeBarComponent1.ZOrder = -10
        '
        'WallboardIgnisGaugeControl
        '
        Me.Controls.Add(Me.GaugeControl)
        Me.Name = "WallboardIgnisGaugeControl"
        Me.Size = New System.Drawing.Size(113, 109)
        Me.Controls.SetChildIndex(Me.GaugeControl, 0)
        CType(Me.CircularGauge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StateImageIndicatorComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ArcScaleComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageIndicatorComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ArcScaleRangeBarComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents ArcScaleComponent1 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent
    Private WithEvents ArcScaleRangeBarComponent1 As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent
    Private WithEvents ImageIndicatorComponent1 As DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent
    Private WithEvents LabelComponent1 As DevExpress.XtraGauges.Win.Base.LabelComponent
    Friend WithEvents CircularGauge1 As DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge
    Private WithEvents StateImageIndicatorComponent1 As DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent

End Class
