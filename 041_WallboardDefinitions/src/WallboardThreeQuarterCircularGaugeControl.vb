Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGauges.Win.Base
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports DevExpress.XtraGauges.Win.Wizard
Imports VellaTo
Imports wellevex.Localization

''' <summary>
''' Three-quarter dial with one arc scale, swept from -225 to 45 degrees over 0 to 10, in the
''' pattern of the full and half circular gauges.
''' </summary>
<Serializable>
Public Class WallboardThreeQuarterCircularGaugeControl
    Inherits WallboardGaugeControl

    Friend WithEvents CircularGauge1 As CircularGauge
    Private ArcScaleComponent1 As ArcScaleComponent
    Private ArcScaleNeedleComponent1 As ArcScaleNeedleComponent

    Public Sub New()
        MyBase.New()
        Try
            InitializeComponent()
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = BorderStyles.NoBorder
            Name = WallboardControlGUID
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub InitializeComponent()
        Me.GaugeControl = New DevExpress.XtraGauges.Win.GaugeControl()
        Me.CircularGauge1 = New CircularGauge()
        Me.ArcScaleComponent1 = New ArcScaleComponent()
        Me.ArcScaleNeedleComponent1 = New ArcScaleNeedleComponent()
        Me.SuspendLayout()
        Me.GaugeControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GaugeControl.Gauges.AddRange(New DevExpress.XtraGauges.Base.IGauge() {Me.CircularGauge1})
        Me.GaugeControl.Name = "GaugeControl"
        Me.GaugeControl.Size = New System.Drawing.Size(113, 109)
        Me.CircularGauge1.Name = "CircularGauge1"
        Me.CircularGauge1.Bounds = New System.Drawing.Rectangle(6, 6, 101, 97)
        Me.CircularGauge1.Scales.AddRange(New ArcScaleComponent() {Me.ArcScaleComponent1})
        Me.CircularGauge1.Needles.AddRange(New ArcScaleNeedleComponent() {Me.ArcScaleNeedleComponent1})
        Me.ArcScaleComponent1.Name = "scale1"
        Me.ArcScaleComponent1.Center = New DevExpress.XtraGauges.Core.Base.PointF2D(125.0!, 125.0!)
        Me.ArcScaleComponent1.StartAngle = -225.0!
        Me.ArcScaleComponent1.EndAngle = 45.0!
        Me.ArcScaleComponent1.MaxValue = 10.0!
        Me.ArcScaleComponent1.MajorTickmark.FormatString = "{0:F0}"
        Me.ArcScaleComponent1.RadiusX = 98.0!
        Me.ArcScaleComponent1.RadiusY = 98.0!
        Me.ArcScaleNeedleComponent1.Name = "needle1"
        Me.ArcScaleNeedleComponent1.ArcScale = Me.ArcScaleComponent1
        Me.Controls.Add(Me.GaugeControl)
        Me.Name = "WallboardThreeQuarterCircularGaugeControl"
        Me.Size = New System.Drawing.Size(113, 109)
        Me.Controls.SetChildIndex(Me.GaugeControl, 0)
        Me.ResumeLayout(False)
    End Sub

    Public Overrides Property Value As Double
        Get
            Return CircularGauge1.Scales(0).Value
        End Get
        Set(value As Double)
            Try
                Me.InvokeIfRequired(Sub()
                                        Try
                                            CircularGauge1.Scales(0).Value = CSng(value)
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Public Overrides Sub ShowWizard()
        Try
            Using f As New GaugeDesignerForm(CircularGauge1)
                f.Pages = New BaseGaugeDesignerPage() {New CircularGaugeOverviewDesignerPage(Localizer.Localize("CircularGauge")),
                    New PrimitiveCustomizationDesignerPage(Of ArcScaleComponent)(1, Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray(), CircularGauge1),
                    New PrimitiveCustomizationDesignerPage(Of ArcScaleNeedleComponent)(2, Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray(), CircularGauge1),
                    New PrimitiveCustomizationDesignerPage(Of LabelComponent)(3, Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray(), CircularGauge1),
                    New FormulaDesignerPage(1, 4, Localizer.Localize("Formula"), Me)}
                ' As in the other gauges, anything but OK puts the formula back.
                If CCAdministrationShared.SharedFunctions.ShowDialog(f) <> System.Windows.Forms.DialogResult.OK Then
                    FormulaString = CType(f.Pages.Last(), FormulaDesignerPage).FormulaEditior.OrgFormula
                    CompileExpression()
                End If
            End Using
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
