' A vertical linear gauge for a wallboard that keeps its displayed value in the first scale of
' LinearGauge1 and writes that value on the UI thread through InvokeIfRequired. ShowWizard opens
' the gauge designer on the first gauge of GaugeControl. It builds one customization page per
' element collection, and if a page cannot be built it clears that collection and retries. A
' formula page bound to this control comes last. When the dialog result is not OK, the formula
' text on that page is copied into FormulaString and CompileExpression is run.
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Drawing
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Gauges.Linear
Imports DevExpress.XtraGauges.Win.Wizard
Imports CCAdministrationShared
Imports VellaTo
Imports wellevex.Localization
''' <summary>
''' Linear Wallboard Vertical Gauge Control
''' </summary>
<Serializable()>
Public Class WallboardLinearVerticalGaugeControl
    Inherits WallboardGaugeControl

#Region "Methods"

    ''' <summary>
    ''' Value shown by the gauge
    ''' </summary>
    Public Overrides Property Value As Double
        Set(ByVal value As Double)
            ' The outer Try catches failures of InvokeIfRequired itself, while the inner Try
            ' catches scale access once the code is on the UI thread.
            Try
                Me.InvokeIfRequired(Sub()
                                        Try
                                            ' CSng narrows the value to Single, so the getter may
                                            ' return a Double that differs slightly from the one
                                            ' set, for example 0.1 reads back as
                                            ' 0.100000001490116. With no scales, Item(0) throws,
                                            ' the error is traced and the value is dropped.
                                            CType(LinearGauge1.Scales.Item(0), LinearScaleComponent).Value = CSng(value)
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
        Get
            ' Returns the scale's Single value widened to Double, or zero without a scale.
            If LinearGauge1.Scales.Count = 0 Then Return 0
            Return CType(LinearGauge1.Scales.Item(0), LinearScaleComponent).Value
        End Get
    End Property

#End Region

#Region "Gauge Designer"


    Public Overrides Sub ShowWizard()
        Try
            ' The first gauge must be a LinearGauge; otherwise the cast throws and the whole
            ' designer is skipped by the outer handler.
            Dim gauge As LinearGauge = CType(GaugeControl.Gauges(0), LinearGauge)
            ' Using disposes the designer form once the dialog closes or an exception leaves the
            ' block.
            Using form As New GaugeDesignerForm(gauge)
                Dim EffectPage As PrimitiveCustomizationDesignerPage(Of LinearScaleEffectLayerComponent)
                Try
                    ' The first argument is the page position, 1 to 8, matching the order in
                    ' form.Pages after the overview page. If the page cannot be built from the
                    ' current effect layers, they are discarded and the page is rebuilt from an
                    ' empty array. The retry is not guarded, so a second failure reaches the outer
                    ' handler.
                    EffectPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleEffectLayerComponent)(1, Localizer.Localize("Effects"), System.Linq.Enumerable.ToArray(gauge.EffectLayers), gauge)
                Catch ex As Exception
                    gauge.EffectLayers.Clear()
                    EffectPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleEffectLayerComponent)(1, Localizer.Localize("Effects"), System.Linq.Enumerable.ToArray(gauge.EffectLayers), gauge)
                End Try
                ' Each following page repeats the same build, clear and rebuild pattern for its
                ' own collection.
                Dim BackgroundPage As PrimitiveCustomizationDesignerPage(Of LinearScaleBackgroundLayerComponent)
                Try
                    BackgroundPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), System.Linq.Enumerable.ToArray(gauge.BackgroundLayers), gauge)
                Catch ex As Exception
                    gauge.BackgroundLayers.Clear()
                    BackgroundPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), System.Linq.Enumerable.ToArray(gauge.BackgroundLayers), gauge)
                End Try
                Dim LevelPage As PrimitiveCustomizationDesignerPage(Of LinearScaleLevelComponent)
                Try
                    LevelPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleLevelComponent)(3, Localizer.Localize("Levels"), System.Linq.Enumerable.ToArray(gauge.Levels), gauge)
                Catch ex As Exception
                    gauge.Levels.Clear()
                    LevelPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleLevelComponent)(3, Localizer.Localize("Levels"), System.Linq.Enumerable.ToArray(gauge.Levels), gauge)
                End Try
                Dim MarkerPage As PrimitiveCustomizationDesignerPage(Of LinearScaleMarkerComponent)
                Try
                    MarkerPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleMarkerComponent)(4, Localizer.Localize("Markers"), System.Linq.Enumerable.ToArray(gauge.Markers), gauge)
                Catch ex As Exception
                    gauge.Markers.Clear()
                    MarkerPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleMarkerComponent)(4, Localizer.Localize("Markers"), System.Linq.Enumerable.ToArray(gauge.Markers), gauge)
                End Try
                Dim RangePage As PrimitiveCustomizationDesignerPage(Of LinearScaleRangeBarComponent)
                Try
                    RangePage = New PrimitiveCustomizationDesignerPage(Of LinearScaleRangeBarComponent)(5, Localizer.Localize("Ranges"), System.Linq.Enumerable.ToArray(gauge.RangeBars), gauge)
                Catch ex As Exception
                    gauge.RangeBars.Clear()
                    RangePage = New PrimitiveCustomizationDesignerPage(Of LinearScaleRangeBarComponent)(5, Localizer.Localize("Ranges"), System.Linq.Enumerable.ToArray(gauge.RangeBars), gauge)
                End Try
                Dim ScaleStateIndicatorPage As PrimitiveCustomizationDesignerPage(Of LinearScaleStateIndicatorComponent)
                Try
                    ScaleStateIndicatorPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleStateIndicatorComponent)(6, Localizer.Localize("StateIndicators"), System.Linq.Enumerable.ToArray(gauge.Indicators), gauge)
                Catch ex As Exception
                    gauge.Indicators.Clear()
                    ScaleStateIndicatorPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleStateIndicatorComponent)(6, Localizer.Localize("StateIndicators"), System.Linq.Enumerable.ToArray(gauge.Indicators), gauge)
                End Try
                Dim LabelsPage As PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)
                Try
                    LabelsPage = New PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(7, Localizer.Localize("Labels"), System.Linq.Enumerable.ToArray(gauge.Labels), gauge)
                Catch ex As Exception
                    gauge.Labels.Clear()
                    LabelsPage = New PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(7, Localizer.Localize("Labels"), System.Linq.Enumerable.ToArray(gauge.Labels), gauge)
                End Try
                Dim ScalesPage As PrimitiveCustomizationDesignerPage(Of LinearScaleComponent)
                Try
                    ScalesPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleComponent)(8, Localizer.Localize("Scales"), System.Linq.Enumerable.ToArray(gauge.Scales), gauge)
                Catch ex As Exception
                    ' Clearing the scales here also empties the collection that Value reads, so
                    ' the getter returns 0 and the setter traces an error until a scale is added
                    ' again.
                    gauge.Scales.Clear()
                    ScalesPage = New PrimitiveCustomizationDesignerPage(Of LinearScaleComponent)(8, Localizer.Localize("Scales"), System.Linq.Enumerable.ToArray(gauge.Scales), gauge)
                End Try


                ' Order matters because the formula page must stay at index 9, where it is fetched
                ' by position after the dialog. Inserting a page before it would make that cast
                ' fail. The formula page receives Me so it works on this control.
                form.Pages = New BaseGaugeDesignerPage() {
                    New LinearGaugeOverviewDesignerPage(Localizer.Localize("LinearGauge")),
                    EffectPage,
                    BackgroundPage,
                    LevelPage,
                    MarkerPage,
                    RangePage,
                    ScaleStateIndicatorPage,
                    LabelsPage,
                    ScalesPage,
                    New FormulaDesignerPage(1, 9, Localizer.Localize("Formula"), Me)
                    }
                If SharedFunctions.ShowDialog(CType(form, DevExpress.XtraEditors.XtraForm)) <> DialogResult.OK Then
                    ' ElementAt(9) is the tenth page, the FormulaDesignerPage, and its OrgFormula
                    ' becomes the stored formula text.
                    Dim FormulaPage As FormulaDesignerPage = CType(System.Linq.Enumerable.ElementAt(form.Pages, 9), FormulaDesignerPage)
                    FormulaString = FormulaPage.FormulaEditior.OrgFormula
                    ' The expression is recompiled right after FormulaString changes, so the
                    ' compiled form matches the new text.
                    CompileExpression()
                End If
            End Using
        Catch Ex As Exception
            ' Errors are only traced, so the caller gets no sign that the designer failed.
            Trace.Error(Ex)
        End Try
    End Sub

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' A failure anywhere in initialization is traced and the constructor still returns,
        ' possibly leaving a partly set up control.
        Try
            InitializeComponent()
            ' The transparent back color lets whatever is behind the gauge control show through.
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
            ' The control's Name is taken from WallboardControlGUID rather than from a
            ' designer-assigned name.
            Me.Name = WallboardControlGUID
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


#End Region

End Class
