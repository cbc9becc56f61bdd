' Hosts a DevExpress circular gauge as a wallboard gauge control, exposes the first scale's
' reading as the control's Value, and opens a designer wizard for editing the gauge. The
' constructor lays out the designer-built parts and makes the gauge transparent and borderless.
' Value reads the first scale directly, but writes go through InvokeIfRequired with errors logged.
' ShowWizard builds eleven designer pages: an overview page, one page for each gauge element
' collection, and a formula page. It shows them modally and, depending on the dialog result,
' copies the formula back and recompiles it.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Base
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports DevExpress.XtraGauges.Win.Wizard
Imports wellevex.Localization
Imports VellaTo

<System.Serializable()>
Partial Public Class WallboardFullCircularGaugeControl
    Inherits WallboardGaugeControl

    ''' <summary>
    ''' Any exception raised during setup is caught and discarded without logging, so construction
    ''' always returns.
    ''' </summary>
    Sub New()

        Try

            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'InitializeComponent() is required by the Windows Form Designer
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = BorderStyles.NoBorder

            ' The control's Name is set to the WallboardControlGUID value, replacing the name
            ' assigned during InitializeComponent.
            Me.Name = WallboardControlGUID
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads and writes differ on an empty Scales collection: the getter returns 0, while the
    ''' setter's Scales(0) throws inside the delegate, and that exception is logged.
    ''' </summary>
    Public Overrides Property Value() As Double
        Get
            ' The gauge value is read from the first scale, or is zero when there is none.
            If CircularGauge1.Scales.Count = 0 Then Return 0
            Return CircularGauge1.Scales(0).Value
        End Get
        Set(value As Double)
            Try
                ' The inner handler covers failures while the delegate runs; the outer one covers
                ' failures raised by InvokeIfRequired itself.
                CType(Me, Control).InvokeIfRequired(Sub()
                                                        Try
                                                            ' The Double is narrowed to Single, which keeps
                                                            ' about seven significant digits; for example,
                                                            ' 1234567.89 is stored as 1234568.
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
            ' The Using block disposes the designer form once the dialog closes, on every path
            ' through this block.
            Using ultraForm As New GaugeDesignerForm(CircularGauge1)
                Dim listPage, listPage2, listPage3, listPage4, listPage5, listPage6, listPage7, listPage8, listPage9 As BaseGaugeDesignerPage
                Try
                    ' Each page is first built from the current collection. If that fails, the
                    ' collection is cleared and the page is rebuilt from an empty array, which
                    ' drops that collection's elements. A failure on the second attempt is not
                    ' caught here, so it reaches the outer handler and the dialog is never shown.
                    ' The same pattern repeats for each collection below.
                    listPage = New PrimitiveCustomizationDesignerPage(Of ArcScaleComponent)(1, Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Scales.Clear()
                    listPage = New PrimitiveCustomizationDesignerPage(Of ArcScaleComponent)(1, Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage2 = New PrimitiveCustomizationDesignerPage(Of ArcScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.BackgroundLayers.Clear()
                    listPage2 = New PrimitiveCustomizationDesignerPage(Of ArcScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage3 = New PrimitiveCustomizationDesignerPage(Of ArcScaleNeedleComponent)(3, Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Needles.Clear()
                    listPage3 = New PrimitiveCustomizationDesignerPage(Of ArcScaleNeedleComponent)(3, Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage4 = New PrimitiveCustomizationDesignerPage(Of ArcScaleRangeBarComponent)(4, Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.RangeBars.Clear()
                    listPage4 = New PrimitiveCustomizationDesignerPage(Of ArcScaleRangeBarComponent)(4, Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage5 = New PrimitiveCustomizationDesignerPage(Of ArcScaleMarkerComponent)(5, Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Markers.Clear()
                    listPage5 = New PrimitiveCustomizationDesignerPage(Of ArcScaleMarkerComponent)(5, Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage6 = New PrimitiveCustomizationDesignerPage(Of ArcScaleSpindleCapComponent)(6, Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.SpindleCaps.Clear()
                    listPage6 = New PrimitiveCustomizationDesignerPage(Of ArcScaleSpindleCapComponent)(6, Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage7 = New PrimitiveCustomizationDesignerPage(Of ArcScaleEffectLayerComponent)(7, Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.EffectLayers.Clear()
                    listPage7 = New PrimitiveCustomizationDesignerPage(Of ArcScaleEffectLayerComponent)(7, Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage8 = New PrimitiveCustomizationDesignerPage(Of ArcScaleStateIndicatorComponent)(8, Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Indicators.Clear()
                    listPage8 = New PrimitiveCustomizationDesignerPage(Of ArcScaleStateIndicatorComponent)(8, Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray(), CircularGauge1)
                End Try
                Try
                    listPage9 = New PrimitiveCustomizationDesignerPage(Of LabelComponent)(9, Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray(), CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Labels.Clear()
                    listPage9 = New PrimitiveCustomizationDesignerPage(Of LabelComponent)(9, Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray(), CircularGauge1)
                End Try

                ' The array order sets the page indices: 0 is the overview, 1 to 9 are the
                ' collection pages in declaration order, and 10 is the formula page, which
                ' receives this control.
                ultraForm.Pages = New BaseGaugeDesignerPage() {New CircularGaugeOverviewDesignerPage(Localizer.Localize("CircularGauge")), listPage, listPage2, listPage3, listPage4, listPage5, listPage6, listPage7, listPage8, listPage9, New FormulaDesignerPage(1, 10, Localizer.Localize("Formula"), Me)}
                ' When the dialog returns OK, nothing further happens; any other result copies the
                ' formula back from the page.
                If CCAdministrationShared.SharedFunctions.ShowDialog(ultraForm) = System.Windows.Forms.DialogResult.OK Then

                Else
                    ' Index 10 depends on the formula page staying last in the array built above;
                    ' inserting a page earlier would shift it.
                    Dim FormulaPage As DevExpress.XtraGauges.Win.Wizard.BaseGaugeDesignerPage = ultraForm.Pages.ElementAt(10)
                    Me.FormulaString = CType(FormulaPage, FormulaDesignerPage).FormulaEditior.OrgFormula
                    ' CompileExpression follows the assignment, so it is called after
                    ' FormulaString holds the text taken from the page.
                    Me.CompileExpression()
                End If

            End Using
        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller gets a normal return even when the
            ' wizard fails to open.
            Trace.Error(ex)
        End Try
    End Sub

End Class
