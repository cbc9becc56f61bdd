' Shows one number on a DevExpress circular gauge and lets the user restyle the gauge and edit its
' formula through the DevExpress gauge designer wizard. The constructor builds the designer-made
' components, makes the gauge control transparent and names the control from WallboardControlGUID.
' Value reads and writes the first arc scale of CircularGauge1. ShowWizard builds one
' customization page per kind of gauge element, plus a formula page. When the dialog returns OK,
' it stores the edited formula in FormulaString and then calls CompileExpression. The constructor,
' the Value setter and ShowWizard log exceptions with Trace.Error instead of letting them escape.
Imports wellevex
Imports VellaTo

<Serializable>
Public Class WallboardQuarterGaugeControl

#Region "RegionC"
    Public Sub New()
        Try
            InitializeComponent()
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Default
            Me.Name = WallboardControlGUID
        Catch ex As Exception
            ' A failure here is only logged, so the caller still gets an instance, possibly with
            ' the transparency or Name step not done.
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Property Value As Double
        Get
            ' Scales(0) is the only scale this property reads or writes. Without a scale the
            ' getter reads zero.
            If CircularGauge1.Scales.Count = 0 Then Return 0
            ' The scale stores a Single, which widens to Double here without loss; the getter has
            ' no Try, unlike the setter.
            Return CircularGauge1.Scales(0).Value
        End Get
        Set(value As Double)
            ' The setter does not check the scale count the way the getter does. With no scales,
            ' Scales(0) throws inside the lambda, the inner Catch logs it, and the value is
            ' dropped.
            Try
                ' The inner Try catches failures while the lambda runs; the outer Try catches
                ' failures from the InvokeIfRequired call itself.
                InvokeIfRequired(Sub()
                                     Try
                                         ' CSng narrows to Single, about 7 significant digits. For
                                         ' example, 1234567.891 is stored as 1234567.875, so
                                         ' reading Value back can differ from what was written.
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
            ' If the control holds no gauges, or the first one is not circular, this throws. The
            ' outer Catch logs it and no wizard is shown.
            Dim Circulargauge As DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge =
           CType(GaugeControl.Gauges(0), DevExpress.XtraGauges.Win.Gauges.Circular.CircularGauge)
            ' Using disposes the designer form only after the formula text has been read from it
            ' below.
            Using GaugeDesignerForm1 As New DevExpress.XtraGauges.Win.Wizard.GaugeDesignerForm(Circulargauge)

                Dim scalePage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)

                ' The first attempt passes the cast gauge and Nothing in the third argument. The
                ' fallback, like every other page, passes the array third and CircularGauge1 last.
                Try
                    scalePage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)(1, Localization.Localizer.Localize("Scales"), Nothing, CType(CircularGauge1.Scales.ToArray, DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()), Circulargauge)
                Catch ex As Exception
                    ' Each fallback clears the element collection and rebuilds the page from the
                    ' now empty array, so that kind of element is lost from the gauge. Losing the
                    ' scales makes the Value getter return 0 and the setter fail until a scale is
                    ' added again.
                    CircularGauge1.Scales.Clear()

                    scalePage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)(1, Localization.Localizer.Localize("Scales"), CType(CircularGauge1.Scales.ToArray, DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent()), CircularGauge1)
                End Try


                Dim backgroundPage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)
                Try
                    ' Every page follows the same pattern: build the page from the current element
                    ' array, or clear and retry. The first number matches the page's position in
                    ' the pages array below.
                    backgroundPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)(2, Localization.Localizer.Localize("Backgrounds"), CType(CircularGauge1.BackgroundLayers.ToArray, DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent()), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.BackgroundLayers.Clear()
                    backgroundPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)(2, Localization.Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray, CircularGauge1)
                End Try

                Dim needlePage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)
                Try
                    ' Needles, range bars, markers, spindle caps and effect layers are passed as
                    ' ToArray without a CType, unlike scales and backgrounds.
                    needlePage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)(3, Localization.Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Needles.Clear()
                    needlePage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)(3, Localization.Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray, CircularGauge1)
                End Try

                Dim rangeBarPage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)
                Try
                    rangeBarPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)(4, Localization.Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.RangeBars.Clear()
                    rangeBarPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)(4, Localization.Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray, CircularGauge1)
                End Try

                Dim markerPage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)
                Try
                    markerPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)(5, Localization.Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Markers.Clear()
                    markerPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)(5, Localization.Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray, CircularGauge1)
                End Try

                Dim spindleCapPage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)
                Try
                    spindleCapPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)(6, Localization.Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.SpindleCaps.Clear()
                    spindleCapPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)(6, Localization.Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray, CircularGauge1)
                End Try

                Dim effectLayerPage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)
                Try
                    effectLayerPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)(7, Localization.Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.EffectLayers.Clear()
                    effectLayerPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)(7, Localization.Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray, CircularGauge1)
                End Try

                Dim StateIndicatorPage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)
                Try
                    ' The Indicators collection feeds the state indicator page, at position 8.
                    StateIndicatorPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)(8, Localization.Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Indicators.Clear()
                    StateIndicatorPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)(8, Localization.Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray, CircularGauge1)
                End Try

                Dim LabelPage As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)
                Try
                    ' Only the first attempt here casts the label array; the fallback passes
                    ' ToArray directly.
                    LabelPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(9, Localization.Localizer.Localize("Labels"), CType(CircularGauge1.Labels.ToArray, DevExpress.XtraGauges.Win.Base.LabelComponent()), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Labels.Clear()
                    LabelPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(9, Localization.Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray, CircularGauge1)
                End Try

                ' The order here fixes the page indexes. The overview page is at 0, and the pages
                ' whose first number runs from 1 to 9 follow it. The formula page sits at 10, the
                ' position read back after OK.
                GaugeDesignerForm1.pages = New DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage() {
                    New DevExpress.XtraGauges.Win.Wizard.CircularGaugeOverviewDesignerPage(Localization.Localizer.Localize("CircularGauge")),
                    scalePage,  'You can add any of the pages available in the Gauge Designer Wizard 
                    backgroundPage,
                    needlePage,
                    rangeBarPage,
                    markerPage,
                    spindleCapPage,
                    effectLayerPage,
                    StateIndicatorPage,
                    LabelPage,
                    New FormulaDesignerPage(1, 10, Localization.Localizer.Localize("Formula"), Me)
                }

                ' Only an OK result updates the formula; any other result leaves FormulaString and
                ' the compiled expression as they were.
                If CCAdministrationShared.SharedFunctions.ShowDialog(GaugeDesignerForm1) = DialogResult.OK Then
                    Dim formulaPage As FormulaDesignerPage
                    ' Index 10 is hard-coded. Inserting, removing or reordering pages above breaks
                    ' this cast or picks up the wrong page.
                    formulaPage = CType(GaugeDesignerForm1.pages(10), FormulaDesignerPage)
                    ' The formula page is given this control as Me, and its editor's OrgFormula is
                    ' taken as the new formula text.
                    FormulaString = formulaPage.FormulaEditior.OrgFormula
                    ' CompileExpression runs after FormulaString is assigned, so it works on the
                    ' newly edited text rather than the previous formula.
                    CompileExpression()
                End If

            End Using
        Catch ex As Exception
            ' Any failure while building pages or showing the dialog ends up here. Collections
            ' cleared by the fallbacks stay cleared.
            Trace.Error(ex)
        End Try
    End Sub

#End Region

End Class
