''' <summary>
''' State indicator showing a traffic light, in the pattern of WallboardCurrencyIndicatorControl: the
''' formula's value picks the state through the configured ranges.
''' </summary>
<Serializable()>
Public Class WallboardTrafficlightIndicatorControl
    Inherits WallboardStateIndicatorControl

    Public Sub New()
        InitializeComponent()
        MyBase.Name = WallboardControlGUID
    End Sub

    Friend Overrides Sub InitializeComponent()
        Me.GaugeControl1 = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.StateIndicatorGauge1 = New DevExpress.XtraGauges.Win.Gauges.State.StateIndicatorGauge()
        Me.StateIndicatorComponent1 = New DevExpress.XtraGauges.Win.Gauges.State.StateIndicatorComponent()
        CType(Me.StateIndicatorGauge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StateIndicatorComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.GaugeControl1.BackColor = System.Drawing.Color.Transparent
        Me.GaugeControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.GaugeControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GaugeControl1.Gauges.AddRange(New DevExpress.XtraGauges.Base.IGauge() {Me.StateIndicatorGauge1})
        Me.GaugeControl1.Name = "GaugeControl1"
        Me.GaugeControl1.Size = New System.Drawing.Size(54, 55)
        Me.StateIndicatorGauge1.Bounds = New System.Drawing.Rectangle(6, 6, 42, 43)
        Me.StateIndicatorGauge1.Indicators.AddRange(New DevExpress.XtraGauges.Win.Gauges.State.StateIndicatorComponent() {Me.StateIndicatorComponent1})
        Me.StateIndicatorGauge1.Name = "StateIndicatorGauge1"
        Me.StateIndicatorComponent1.Center = New DevExpress.XtraGauges.Core.Base.PointF2D(124.0!, 124.0!)
        Me.StateIndicatorComponent1.Name = "stateIndicatorComponent1"
        Me.StateIndicatorComponent1.Size = New System.Drawing.SizeF(200.0!, 200.0!)
        Me.StateIndicatorComponent1.StateIndex = 0
        Me.StateIndicatorComponent1.States.AddRange(New DevExpress.XtraGauges.Core.Model.IIndicatorState() {New DevExpress.XtraGauges.Core.Model.IndicatorState With {.Name = "Off", .ShapeType = DevExpress.XtraGauges.Core.Model.StateIndicatorShapeType.TrafficLight1}, New DevExpress.XtraGauges.Core.Model.IndicatorState With {.Name = "Red", .ShapeType = DevExpress.XtraGauges.Core.Model.StateIndicatorShapeType.TrafficLight2}, New DevExpress.XtraGauges.Core.Model.IndicatorState With {.Name = "Yellow", .ShapeType = DevExpress.XtraGauges.Core.Model.StateIndicatorShapeType.TrafficLight3}, New DevExpress.XtraGauges.Core.Model.IndicatorState With {.Name = "Green", .ShapeType = DevExpress.XtraGauges.Core.Model.StateIndicatorShapeType.TrafficLight4}})
        Me.Controls.Add(Me.GaugeControl1)
        Me.Name = "WallboardTrafficlightIndicatorControl"
        Me.Size = New System.Drawing.Size(54, 55)
        Me.Controls.SetChildIndex(Me.GaugeControl1, 0)
        CType(Me.StateIndicatorGauge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StateIndicatorComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

End Class
