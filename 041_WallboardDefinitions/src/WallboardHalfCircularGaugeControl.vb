' Wraps a DevExpress circular gauge as a half-circle wallboard control whose displayed number is
' the value of its first arc scale. The constructor makes the gauge transparent and borderless and
' names the control after WallboardControlGUID. The Value setter hands its write to
' InvokeIfRequired, so callers on any thread go through the same path. ShowWizard builds a
' designer form with an overview page, one page per gauge element collection and a formula page.
' When the dialog does not return OK, it reloads FormulaString from that formula page and
' recompiles it.
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Gauges.Circular
Imports DevExpress.Utils.Extensions
Imports DevExpress.XtraEditors.Controls
Imports System.Drawing
Imports DevExpress.XtraGauges.Core.Model
Imports wellevex.Localization
Imports Reporting
Imports VellaTo

<Serializable>
Public Class WallboardHalfCircularGaugeControl
    Inherits WallboardGaugeControl

    Public Sub New()
        MyBase.New()

        ' Any failure during setup is logged and swallowed, so construction still succeeds but may
        ' leave the gauge with its default background, border or name.
        Try
            'This call is required by the Windows Form Designer.
            InitializeComponent()

            'Add any initialization after the InitializeComponent() call.
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = BorderStyles.NoBorder
            ' The control's Name is taken from the base class's WallboardControlGUID rather than
            ' left as the designer default.
            Name = WallboardControlGUID
        Catch ex As Exception
            Trace.Error(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Both accessors work on the first scale only. ShowWizard can empty Scales when its scale
    ''' page fails to build; the getter then reads zero.
    ''' </summary>
    Public Overrides Property Value As Double
        Get
            If CircularGauge1.Scales.Count = 0 Then Return 0
            Return CType(CircularGauge1.Scales(0), ArcScaleComponent).Value
        End Get
        Set(value As Double)
            ' The write is wrapped in an Action that captures the incoming value, so
            ' InvokeIfRequired can run it on the control's own thread when the caller is on
            ' another one.
            Dim f As Action

            f = Sub()
                    ' When Scales is empty, Scales(0) throws and the error is only logged, so
                    ' setting Value then does nothing. The same happens when the first scale is
                    ' not an ArcScaleComponent.
                    Try
                        CType(CircularGauge1.Scales(0), ArcScaleComponent).Value = value
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub
            ' This outer handler logs errors raised by the marshalling call itself, separately
            ' from errors raised inside the delegate.
            Try
                Me.InvokeIfRequired(f)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Public Overrides Sub ShowWizard()
        Try
            Dim g = CircularGauge1

            ' The Using block disposes the designer form once the dialog closes, after the formula
            ' page has been read below.
            Using f As Wizard.GaugeDesignerForm = New Wizard.GaugeDesignerForm(g)

                ' Each page is built from a ToArray snapshot of its collection. If building fails,
                ' the collection is cleared and the page is rebuilt from an empty array, so the
                ' wizard still opens, but every element of that kind is discarded. The same
                ' pattern repeats for each collection below.
                Dim scales As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleComponent) = Nothing
                Try
                    ' The first argument runs from 1 for Scales to 9 for Labels, matching each
                    ' page's index in f.Pages, where index 0 is the overview page.
                    scales = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleComponent)(1, Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Scales.Clear()
                    scales = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleComponent)(1, Localizer.Localize("Scales"), CircularGauge1.Scales.ToArray, CircularGauge1)

                End Try
                Dim backgroundLayers As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleBackgroundLayerComponent) = Nothing
                Try
                    backgroundLayers = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.BackgroundLayers.Clear()
                    backgroundLayers = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleBackgroundLayerComponent)(2, Localizer.Localize("Backgrounds"), CircularGauge1.BackgroundLayers.ToArray, CircularGauge1)

                End Try
                Dim needles As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleNeedleComponent) = Nothing
                Try
                    needles = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleNeedleComponent)(3, Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Needles.Clear()
                    needles = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleNeedleComponent)(3, Localizer.Localize("Needles"), CircularGauge1.Needles.ToArray, CircularGauge1)

                End Try
                Dim rangeBars As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleRangeBarComponent) = Nothing
                Try
                    rangeBars = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleRangeBarComponent)(4, Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.RangeBars.Clear()
                    rangeBars = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleRangeBarComponent)(4, Localizer.Localize("RangeBars"), CircularGauge1.RangeBars.ToArray, CircularGauge1)

                End Try
                Dim markers As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleMarkerComponent) = Nothing
                Try
                    markers = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleMarkerComponent)(5, Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Markers.Clear()
                    markers = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleMarkerComponent)(5, Localizer.Localize("Markers"), CircularGauge1.Markers.ToArray, CircularGauge1)

                End Try
                Dim caps As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleSpindleCapComponent) = Nothing
                Try
                    caps = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleSpindleCapComponent)(6, Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.SpindleCaps.Clear()
                    caps = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleSpindleCapComponent)(6, Localizer.Localize("SpindleCaps"), CircularGauge1.SpindleCaps.ToArray, CircularGauge1)

                End Try
                Dim effectLayers As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleEffectLayerComponent) = Nothing
                Try
                    effectLayers = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleEffectLayerComponent)(7, Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.EffectLayers.Clear()
                    effectLayers = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleEffectLayerComponent)(7, Localizer.Localize("Effects"), CircularGauge1.EffectLayers.ToArray, CircularGauge1)

                End Try
                Dim indicators As Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleStateIndicatorComponent) = Nothing
                Try
                    indicators = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleStateIndicatorComponent)(8, Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Indicators.Clear()
                    indicators = New Wizard.PrimitiveCustomizationDesignerPage(Of ArcScaleStateIndicatorComponent)(8, Localizer.Localize("StateIndicators"), CircularGauge1.Indicators.ToArray, CircularGauge1)

                End Try
                ' Labels are customised through the generic Base.LabelComponent type, unlike the
                ' arc-specific component types of the other pages.
                Dim labels As Wizard.PrimitiveCustomizationDesignerPage(Of Base.LabelComponent) = Nothing
                Try
                    labels = New Wizard.PrimitiveCustomizationDesignerPage(Of Base.LabelComponent)(9, Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray, CircularGauge1)
                Catch ex As Exception
                    CircularGauge1.Labels.Clear()
                    labels = New Wizard.PrimitiveCustomizationDesignerPage(Of Base.LabelComponent)(9, Localizer.Localize("Labels"), CircularGauge1.Labels.ToArray, CircularGauge1)

                End Try


                ' The order of this array is relied on below: the formula page must sit at index
                ' 10, matching both its second constructor argument and ElementAt(10). Inserting
                ' or removing a page shifts it and breaks that lookup.
                f.Pages = {New Wizard.CircularGaugeOverviewDesignerPage(Localizer.Localize("CircularGauge")), scales, backgroundLayers, needles, rangeBars, markers, caps, effectLayers, indicators, labels, New FormulaDesignerPage(1, 10, Localizer.Localize("Formula"), Me)}

                ' Only a result other than OK triggers this block. It sets FormulaString back to
                ' the formula editor's OrgFormula and recompiles it, so the expression in use
                ' matches the restored text. On OK nothing further is done here.
                If Not (CCAdministrationShared.SharedFunctions.ShowDialog(f) = DialogResult.OK) Then
                    ' ElementAt(10) is assigned to a FormulaDesignerPage variable, so the
                    ' conversion fails at run time if the page order above changes.
                    Dim page As FormulaDesignerPage = f.Pages.ElementAt(10)
                    FormulaString = page.FormulaEditior.OrgFormula
                    CompileExpression()
                End If
            End Using

        Catch ex As Exception
            ' Errors from building or showing the wizard are logged, and the method returns
            ' without telling the caller.
            Trace.Error(ex)
        End Try
    End Sub

End Class
