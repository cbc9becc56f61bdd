Partial Class WallboardLinearGaugeControl

#Region "Fields"

    Private WithEvents LinearScaleLevelComponent1 As DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleLevelComponent
    Private WithEvents LinearScaleEffectLayerComponent1 As DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleEffectLayerComponent
    Private WithEvents LinearScaleComponent1 As DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleComponent
    Private WithEvents LinearScaleBackgroundLayerComponent1 As DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleBackgroundLayerComponent
    Friend WithEvents LinearGauge1 As DevExpress.XtraGauges.Win.Gauges.Linear.LinearGauge

#End Region ' Fields

#Region "Initialize Component"

    Private Sub InitializeComponent()
        Me.GaugeControl = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.LinearGauge1 = New DevExpress.XtraGauges.Win.Gauges.Linear.LinearGauge()
        Me.LinearScaleComponent1 = New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleComponent()
        Me.LinearScaleBackgroundLayerComponent1 = New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleBackgroundLayerComponent()
        Me.LinearScaleLevelComponent1 = New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleLevelComponent()
        Me.LinearScaleEffectLayerComponent1 = New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleEffectLayerComponent()
        CType(Me.LinearGauge1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LinearScaleComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LinearScaleBackgroundLayerComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LinearScaleLevelComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LinearScaleEffectLayerComponent1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GaugeControl
        '
        Me.GaugeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GaugeControl.Gauges.AddRange(New DevExpress.XtraGauges.Base.IGauge() {Me.LinearGauge1})
        Me.GaugeControl.Location = New System.Drawing.Point(0, 0)
        Me.GaugeControl.Name = "GaugeControl1"
        Me.GaugeControl.Size = New System.Drawing.Size(150, 82)
        Me.GaugeControl.TabIndex = 4
        '
        'LinearGauge1
        '
        Me.LinearGauge1.BackgroundLayers.AddRange(New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleBackgroundLayerComponent() {Me.LinearScaleBackgroundLayerComponent1})
        Me.LinearGauge1.Bounds = New System.Drawing.Rectangle(6, 6, 138, 70)
        Me.LinearGauge1.EffectLayers.AddRange(New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleEffectLayerComponent() {Me.LinearScaleEffectLayerComponent1})
        Me.LinearGauge1.Levels.AddRange(New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleLevelComponent() {Me.LinearScaleLevelComponent1})
        Me.LinearGauge1.Name = "LinearGauge1"
        Me.LinearGauge1.Orientation = DevExpress.XtraGauges.Core.Model.ScaleOrientation.Vertical
        Me.LinearGauge1.Scales.AddRange(New DevExpress.XtraGauges.Win.Gauges.Linear.LinearScaleComponent() {Me.LinearScaleComponent1})
        '
        'LinearScaleComponent1
        '
        Me.LinearScaleComponent1.AppearanceTickmarkText.Font = New System.Drawing.Font("Tahoma", 10.0!)
        Me.LinearScaleComponent1.AppearanceTickmarkText.TextBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject("Color:Silver")
        Me.LinearScaleComponent1.EndPoint = New DevExpress.XtraGauges.Core.Base.PointF2D(62.5!, 32.0!)
        Me.LinearScaleComponent1.MajorTickCount = 6
        Me.LinearScaleComponent1.MajorTickmark.FormatString = "{0:F0}"
        Me.LinearScaleComponent1.MajorTickmark.ShapeOffset = 5.0!
        Me.LinearScaleComponent1.MajorTickmark.ShapeType = CType(106, DevExpress.XtraGauges.Core.Model.TickmarkShapeType)
        Me.LinearScaleComponent1.MajorTickmark.TextOffset = 35.0!
        Me.LinearScaleComponent1.MajorTickmark.TextOrientation = CType(4, DevExpress.XtraGauges.Core.Model.LabelOrientation)
        Me.LinearScaleComponent1.MaxValue = 50.0!
        Me.LinearScaleComponent1.MinorTickCount = 4
        Me.LinearScaleComponent1.MinorTickmark.ShapeOffset = 5.0!
        Me.LinearScaleComponent1.MinorTickmark.ShapeType = CType(105, DevExpress.XtraGauges.Core.Model.TickmarkShapeType)
        Me.LinearScaleComponent1.Name = "scale1"
        Me.LinearScaleComponent1.StartPoint = New DevExpress.XtraGauges.Core.Base.PointF2D(62.5!, 218.0!)
        Me.LinearScaleComponent1.Value = 20.0!
        '
        'LinearScaleBackgroundLayerComponent1
        '
        Me.LinearScaleBackgroundLayerComponent1.LinearScale = Me.LinearScaleComponent1
        Me.LinearScaleBackgroundLayerComponent1.Name = "bg1"
        Me.LinearScaleBackgroundLayerComponent1.ScaleEndPos = New DevExpress.XtraGauges.Core.Base.PointF2D(0.497!, 0.125!)
        Me.LinearScaleBackgroundLayerComponent1.ScaleStartPos = New DevExpress.XtraGauges.Core.Base.PointF2D(0.497!, 0.875!)
        Me.LinearScaleBackgroundLayerComponent1.ShapeType = CType(6, DevExpress.XtraGauges.Core.Model.BackgroundLayerShapeType)
        Me.LinearScaleBackgroundLayerComponent1.ZOrder = 1000
        '
        'LinearScaleLevelComponent1
        '
        Me.LinearScaleLevelComponent1.LinearScale = Me.LinearScaleComponent1
        Me.LinearScaleLevelComponent1.Name = "level1"
        Me.LinearScaleLevelComponent1.ShapeType = CType(6, DevExpress.XtraGauges.Core.Model.LevelShapeSetType)
        Me.LinearScaleLevelComponent1.ZOrder = -50
        '
        'LinearScaleEffectLayerComponent1
        '
        Me.LinearScaleEffectLayerComponent1.LinearScale = Me.LinearScaleComponent1
        Me.LinearScaleEffectLayerComponent1.Name = "effect1"
        Me.LinearScaleEffectLayerComponent1.ScaleEndPos = New DevExpress.XtraGauges.Core.Base.PointF2D(0.5!, 2.0!)
        Me.LinearScaleEffectLayerComponent1.ScaleStartPos = New DevExpress.XtraGauges.Core.Base.PointF2D(0.5!, 0.15!)
        Me.LinearScaleEffectLayerComponent1.Shader = New DevExpress.XtraGauges.Core.Drawing.OpacityShader("Opacity[0.5]")
        Me.LinearScaleEffectLayerComponent1.ShapeType = CType(18, DevExpress.XtraGauges.Core.Model.EffectLayerShapeType)
        Me.LinearScaleEffectLayerComponent1.ZOrder = -1000
        '
        'WallboardLinearGaugeControl
        '
        Me.Controls.Add(Me.GaugeControl)
        Me.Name = "WallboardLinearGaugeControl"
        Me.Size = New System.Drawing.Size(150, 82)
        Me.Controls.SetChildIndex(Me.GaugeControl, 0)
        CType(Me.LinearGauge1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LinearScaleComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LinearScaleBackgroundLayerComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LinearScaleLevelComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LinearScaleEffectLayerComponent1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region ' Initialize Component

End Class
