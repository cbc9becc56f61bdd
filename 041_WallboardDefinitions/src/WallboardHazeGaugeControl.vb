' Wraps a DevExpress circular gauge as a wallboard control whose numeric Value lives on the
' gauge's first arc scale. The constructor styles the gauge and names the control from
' WallboardControlGUID. Value reads that scale directly and writes it through InvokeIfRequired.
' ShowWizard opens the DevExpress gauge designer with one page per element collection of
' CircularGauge1, plus a formula page bound to this control. It then copies the edited formula
' into FormulaString and calls CompileExpression. Errors from value writes and from the wizard go
' to Trace.Error, while errors in the constructor are caught and dropped.
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports VellaTo
Imports wellevex.Localization.Localizer

<Serializable()>
Public Class WallboardHazeGaugeControl
    Sub New()
        ' Any exception during setup, including one from InitializeComponent, is caught and
        ' discarded without logging, so construction never throws to the caller.
        Try
            InitializeComponent()
            ' A transparent background with no border lets the gauge show over whatever the
            ' wallboard draws behind the control.
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            ' MyBase.Name is assigned after InitializeComponent, so the name from
            ' WallboardControlGUID replaces whatever name the designer code set.
            MyBase.Name = WallboardControlGUID
        Catch ex As Exception
        End Try
    End Sub

    Public Overrides Property Value() As Double
        Get
            ' Reads the first scale, or zero when Scales is empty.
            If CircularGauge1.Scales.Count = 0 Then Return 0
            ' DirectCast expects the first scale to be an ArcScaleComponent. The read happens on
            ' the calling thread, unlike the setter, which goes through InvokeIfRequired.
            Return DirectCast(CircularGauge1.Scales(0), ArcScaleComponent).Value
        End Get
        Set(ByVal value As Double)
            Try

                ' There are two catch levels. The outer one logs failures of the InvokeIfRequired
                ' call itself. The inner one logs failures inside the lambda, for example when
                ' Scales is empty and Scales(0) throws. Either way the setter returns without
                ' raising.
                Me.InvokeIfRequired(
                    Sub()
                        Try
                            ' The Double is narrowed to Single, which keeps about seven
                            ' significant digits. For example, 1234.56789012 is stored as roughly
                            ' 1234.568, so reading Value back can differ slightly from what was
                            ' assigned.
                            CType(CircularGauge1.Scales(0), ArcScaleComponent).Value = CType(value, Single)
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
            ' The Using block disposes the designer form when the method leaves, including when an
            ' exception jumps to the outer catch.
            Using designerForm As New DevExpress.XtraGauges.Win.Wizard.GaugeDesignerForm(CircularGauge1)
                Dim scalesPage As Object
                ' Each element page is built inside its own Try. If building a page from the
                ' current collection throws, that collection is cleared and the page is rebuilt
                ' from an empty array. The wizard still opens, but all elements of that kind on
                ' the gauge are discarded.
                Try
                    ' The first constructor argument (1 here, then 2 to 11 below) matches the
                    ' page's position in the Pages array built further down, where position 0 is
                    ' the overview page.
                    scalesPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)(1, wellevex.Localization.Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Scales.Clear()
                    scalesPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)(1, wellevex.Localization.Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray(), CircularGauge1)
                End Try
                Dim backgroundsPage As Object
                Try
                    backgroundsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)(2, wellevex.Localization.Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.BackgroundLayers.Clear()
                    backgroundsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)(2, wellevex.Localization.Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray(), CircularGauge1)
                End Try
                Dim needlesPage As Object
                Try
                    needlesPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)(3, wellevex.Localization.Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Needles.Clear()
                    needlesPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)(3, wellevex.Localization.Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray(), CircularGauge1)
                End Try
                Dim rangeBarsPage As Object
                Try
                    rangeBarsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)(4, wellevex.Localization.Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.RangeBars.Clear()
                    rangeBarsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)(4, wellevex.Localization.Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray(), CircularGauge1)
                End Try
                Dim markersPage As Object
                Try
                    markersPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)(5, wellevex.Localization.Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Markers.Clear()
                    markersPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)(5, wellevex.Localization.Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray(), CircularGauge1)
                End Try
                Dim spindleCapsPage As Object
                Try
                    spindleCapsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)(6, wellevex.Localization.Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.SpindleCaps.Clear()
                    spindleCapsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)(6, wellevex.Localization.Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray(), CircularGauge1)
                End Try
                Dim effectLayersPage As Object
                Try
                    ' The first attempt uses an overload with an extra Nothing argument before the
                    ' element array. The retry after clearing EffectLayers uses the same
                    ' four-argument form as the other pages.
                    effectLayersPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)(7, wellevex.Localization.Localizer.Localize("Effects"), Nothing, CircularGauge1.EffectLayers.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.EffectLayers.Clear()
                    effectLayersPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)(7, wellevex.Localization.Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray(), CircularGauge1)
                End Try
                Dim indicatorsPage As Object
                Try
                    indicatorsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)(8, wellevex.Localization.Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Indicators.Clear()
                    indicatorsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)(8, wellevex.Localization.Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray(), CircularGauge1)
                End Try
                Dim labelsPage As Object
                Try
                    labelsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(9, wellevex.Localization.Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Labels.Clear()
                    labelsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(9, wellevex.Localization.Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray(), CircularGauge1)
                End Try
                Dim imagesPage As Object
                Try
                    imagesPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent)(10, wellevex.Localization.Localizer.Localize("Images"), CircularGauge1.Images.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Images.Clear()
                    imagesPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent)(10, wellevex.Localization.Localizer.Localize("Images"), CircularGauge1.Images.ToArray(), CircularGauge1)
                End Try
                Dim imageIndicatorsPage As Object
                Try
                    imageIndicatorsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent)(11, wellevex.Localization.Localizer.Localize("ImageIndicators"), CircularGauge1.ImageIndicators.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.ImageIndicators.Clear()
                    imageIndicatorsPage = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent)(11, wellevex.Localization.Localizer.Localize("ImageIndicators"), CircularGauge1.ImageIndicators.ToArray(), CircularGauge1)
                End Try

                ' The order here fixes the page indices. The overview page is at 0, the eleven
                ' element pages are at 1 to 11, and the formula page is at 12. Inserting or
                ' removing a page shifts the index that ElementAt(12) relies on below. The formula
                ' page receives Me, so it is tied to this control and not to CircularGauge1.
                designerForm.Pages = New DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage() {
                    New DevExpress.XtraGauges.Win.Wizard.CircularGaugeOverviewDesignerPage(wellevex.Localization.Localizer.Localize("CircularGauge")),
                    CType(scalesPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(backgroundsPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(needlesPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(rangeBarsPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(markersPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(spindleCapsPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(effectLayersPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(indicatorsPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(labelsPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(imagesPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    CType(imageIndicatorsPage, DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage),
                    New FormulaDesignerPage(1, 12, wellevex.Localization.Localizer.Localize("Formula"), Me)}
                ' The dialog goes through the shared ShowDialog helper. The block below runs only
                ' when that result is anything other than DialogResult.OK; an OK result skips it.
                If CCAdministrationShared.SharedFunctions.ShowDialog(designerForm) <> DialogResult.OK Then

                    ' Index 12 is the last entry in Pages, and CType requires that entry to be a
                    ' FormulaDesignerPage. If the page order above changes, this cast throws and
                    ' the outer catch logs the error.
                    Dim formulaPage = CType(designerForm.Pages.ElementAt(12), FormulaDesignerPage)
                    ' The formula text comes from the editor's OrgFormula property as it stands
                    ' when the dialog closes.
                    FormulaString = formulaPage.FormulaEditior.OrgFormula
                    ' FormulaString is assigned before CompileExpression is called, so the call
                    ' happens after the new formula text is in place.
                    CompileExpression()
                End If
            End Using
        Catch ex As Exception
            ' Failures from building the pages, showing the dialog or compiling the formula end
            ' here and are logged, so ShowWizard itself never throws.
            Trace.Error(ex)
        End Try
    End Sub
End Class
