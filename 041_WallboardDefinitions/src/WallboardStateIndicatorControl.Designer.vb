Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Gauges.State
Partial Class WallboardStateIndicatorControl
    Inherits WallboardControl

    Friend WithEvents GaugeControl1 As GaugeControl
    Friend WithEvents StateIndicatorGauge1 As StateIndicatorGauge
    Public WithEvents StateIndicatorComponent1 As StateIndicatorComponent

    Friend Overridable Sub InitializeComponent()
    End Sub
End Class
