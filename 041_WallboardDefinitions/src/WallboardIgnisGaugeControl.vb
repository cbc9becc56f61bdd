' Wraps a DevExpress circular gauge as a wallboard control that shows a single numeric value and
' can be redesigned at run time. The constructor builds the designer layout and gives the gauge a
' transparent, borderless look. Value reads and writes the value of the first arc scale.
' ShowWizard opens the DevExpress gauge designer with one page per element collection and a
' formula page. When the dialog is accepted, it stores the edited formula and recompiles it, so
' the formula can change only through a confirmed designer session.
Imports System.Drawing.Text
Imports System.Xml.Serialization
Imports DevExpress.Utils.Drawing
Imports DevExpress.XtraGauges.Core.Primitive
Imports DevExpress.XtraGauges.Win.Base
Imports DevExpress.XtraGauges.Win.Gauges
Imports wellevex.Localization
Imports VellaTo

<Serializable>
Partial Public Class WallboardIgnisGaugeControl

    ''' <summary>
    ''' Sets up the designer-built layout first, then adjusts the gauge host. Any exception here is
    ''' swallowed, so a failure partway through leaves the later settings unapplied without raising
    ''' an error.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Try
            ' This call is required by the designer.
            InitializeComponent()
            ' A transparent back color plus no border lets whatever is behind the control show
            ' through around the round gauge face.
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            ' The control's Name is replaced with WallboardControlGUID, so it no longer keeps the
            ' name the designer assigned.
            Name = WallboardControlGUID
        Catch ex As Exception

        End Try
    End Sub

#Region "Runtime Updates"

    ''' <summary>
    ''' Both accessors work on Scales(0) only. Any further scales on the gauge are neither read nor
    ''' written through this property.
    ''' </summary>
    Public Overrides Property Value() As Double

        Get
            ' Reads Scales(0), the same scale the setter writes, or zero when there is no scale.
            ' The getter is not marshalled to the UI thread.
            If CircularGauge1.Scales.Count = 0 Then Return 0
            Return CType(CircularGauge1.Scales(0), DevExpress.XtraGauges.Core.Model.ArcScale).Value
        End Get
        Set(ByVal Value As Double)
            ' The outer Try logs failures from the InvokeIfRequired call itself. The inner Try
            ' logs failures raised while the assignment delegate runs.
            Try

                Me.InvokeIfRequired(Sub()
                                        Try
                                            ' There is no Count check here, unlike the getter.
                                            ' With an empty Scales collection, indexing 0 throws,
                                            ' and the inner catch logs the error instead of
                                            ' setting a value.
                                            Dim instance As DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent = CircularGauge1.Scales(0)
                                            ' The Double is narrowed to Single for the model's
                                            ' Value. For example, 0.1234567891 is stored as about
                                            ' 0.12345679, so a later read through the getter can
                                            ' differ slightly from what was written.
                                            CType(instance, DevExpress.XtraGauges.Core.Model.ArcScale).Value = CSng(Value)
                                        Catch ex As System.Exception
                                            Me.Trace.Error(ex)
                                        End Try
                                    End Sub)

            Catch ex As System.Exception
                Me.Trace.Error(ex)
            End Try
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Each element collection gets its own customization page. The page's first constructor
    ''' argument matches its position in the Pages array: scales 1 through image indicators 11, with
    ''' the overview page at 0 and the formula page at 12.
    ''' </summary>
    Public Overrides Sub ShowWizard()
        Try

            ' Using disposes the designer form on every path, including when a page construction
            ' fails and control jumps to the outer catch.
            Using designer As DevExpress.XtraGauges.Win.Wizard.GaugeDesignerForm = New DevExpress.XtraGauges.Win.Wizard.GaugeDesignerForm(CircularGauge1)
                Dim scales As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)
                ' If building a page from the current elements throws, the collection is cleared
                ' and the page is rebuilt from an empty array. The designer still opens, but every
                ' existing element of that kind is discarded. A second failure is not caught here
                ' and ends the whole method through the outer catch.
                Try
                    scales = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)(1, Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray, CircularGauge1)
                Catch
                    ' Clearing Scales also affects Value: the getter then returns 0, and the
                    ' setter's Scales(0) access fails and is logged.
                    CircularGauge1.Scales.Clear()
                    scales = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleComponent)(1, Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray, CircularGauge1)
                End Try
                'backgrounds
                Dim backgrounds As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)
                ' Same recovery pattern as for scales: on failure, the background layers are
                ' dropped and the page is built again with none.
                Try
                    backgrounds = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.BackgroundLayers.Clear()
                    backgrounds = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray, CircularGauge1)
                End Try

                Dim needles As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)
                Try
                    needles = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)(3, Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.Needles.Clear()
                    needles = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleNeedleComponent)(3, Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray, CircularGauge1)
                End Try

                Dim rangeBars As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)
                Try
                    rangeBars = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)(4, Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.RangeBars.Clear()
                    rangeBars = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleRangeBarComponent)(4, Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray, CircularGauge1)
                End Try

                Dim markers As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)
                Try
                    markers = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)(5, Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.Markers.Clear()
                    markers = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleMarkerComponent)(5, Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray, CircularGauge1)
                End Try

                Dim spindleCaps As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)
                Try
                    spindleCaps = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)(6, Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.SpindleCaps.Clear()
                    spindleCaps = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleSpindleCapComponent)(6, Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray, CircularGauge1)
                End Try

                Dim effects As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)
                Try
                    effects = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)(7, Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.EffectLayers.Clear()
                    effects = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleEffectLayerComponent)(7, Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray, CircularGauge1)
                End Try

                Dim indicators As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)
                Try
                    indicators = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)(8, Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.Indicators.Clear()
                    indicators = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Gauges.Circular.ArcScaleStateIndicatorComponent)(8, Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray, CircularGauge1)
                End Try

                Dim labels As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)
                Try
                    labels = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(9, Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.Labels.Clear()
                    labels = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(9, Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray, CircularGauge1)
                End Try

                Dim images As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent)

                Try
                    images = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent)(10, Localizer.Localize("Images"), CircularGauge1.Images.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.Images.Clear()
                    images = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.ImageIndicatorComponent)(10, Localizer.Localize("Images"), CircularGauge1.Images.ToArray, CircularGauge1)
                End Try

                Dim images2 As DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent)

                Try
                    images2 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent)(11, Localizer.Localize("ImageIndicators"), CircularGauge1.ImageIndicators.ToArray, CircularGauge1)
                Catch
                    CircularGauge1.ImageIndicators.Clear()
                    images2 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.StateImageIndicatorComponent)(11, Localizer.Localize("ImageIndicators"), CircularGauge1.ImageIndicators.ToArray, CircularGauge1)
                End Try

                ' The array order fixes the page order shown in the designer and the indexes used
                ' afterwards. The FormulaDesignerPage must stay at index 12, because the code
                ' after the dialog looks it up by that position and casts it.
                designer.Pages = New DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage() {New DevExpress.XtraGauges.Win.Wizard.CircularGaugeOverviewDesignerPage(Localizer.Localize("CircularGauge")), scales, backgrounds, needles, rangeBars, markers, spindleCaps, effects, indicators, labels, images, images2, New FormulaDesignerPage(1, 12, Localizer.Localize("Formula"), Me)}
                ' Only an OK result applies the formula. Any other result leaves FormulaString and
                ' the compiled expression unchanged, although element collections cleared during
                ' page construction stay cleared.
                If CCAdministrationShared.SharedFunctions.ShowDialog(designer) = DialogResult.OK Then
                    ' ElementAt(12) relies on the formula page being the thirteenth entry of
                    ' Pages. Inserting or removing a page before it would make this cast fail, and
                    ' the outer catch would log the error.
                    Dim pFormula = CType(designer.Pages.ElementAt(12), FormulaDesignerPage)
                    ' The formula is taken from the page's editor after the dialog closes, so
                    ' whatever was last in the editor is what gets stored.
                    FormulaString = pFormula.FormulaEditior.OrgFormula
                    ' Recompiling happens after FormulaString has been replaced and only on OK, so
                    ' the compiled expression follows the newly stored text.
                    CompileExpression()
                End If
            End Using
        Catch ex As System.Exception
            ' Errors from any page construction retry, the dialog, or the formula step are logged
            ' here and not rethrown, so a failed wizard leaves the caller running.
            Me.Trace.Error(ex)
        End Try
    End Sub

End Class
