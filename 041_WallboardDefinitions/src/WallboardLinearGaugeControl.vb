' Wraps a DevExpress linear gauge as a wallboard gauge control. Value reads and writes the first
' scale of LinearGauge1. ShowWizard opens the DevExpress gauge designer on the first gauge of
' GaugeControl, with one customization page per element collection and a final formula page. When
' that dialog returns OK, the edited formula is copied into FormulaString and recompiled. The
' Value setter, ShowWizard and the constructor log exceptions through Trace.Error instead of
' letting them escape; the Value getter has no such guard.
#Region "Imports"

Imports DevExpress.Utils
Imports DevExpress.XtraGauges.Base
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Customization
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Base
Imports DevExpress.XtraGauges.Win.Gauges.Linear
Imports DevExpress.XtraGauges.Win.Wizard
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports CCAdministrationShared
Imports wellevex.Localization
Imports VellaTo

#End Region ' Imports

#Region "WallboardLinearGaugeControl"

<Serializable>
Partial Public Class WallboardLinearGaugeControl : Inherits WallboardGaugeControl

#Region "Overridden Properties"

    ''' <summary>
    ''' The getter reads the Single Value of the first scale and widens it to Double. The setter
    ''' narrows with CSng, so 12.3456789 is stored as the nearest Single, about 12.345679. The
    ''' getter casts the scale to LinearScale, so a different scale type throws to the caller.
    ''' </summary>
    Public Overrides Property Value() As Double
        Get
            ' With no scales the getter reports 0 rather than indexing an empty collection; the
            ' setter has no such check.
            If LinearGauge1.Scales.Count = 0 Then Return 0
            Return DirectCast(LinearGauge1.Scales(0), LinearScale).Value
        End Get
        Set(value As Double)
            Try
                ' The write goes through InvokeIfRequired. The inner Try catches failures raised
                ' inside the delegate, such as an empty Scales collection. The outer Try catches
                ' failures of the call itself.
                Me.InvokeIfRequired(Sub()
                                        Try
                                            DirectCast(LinearGauge1.Scales(0), LinearScale).Value = CSng(value)
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

#End Region ' Overridden Properties

#Region "Overriden Methods"

    ''' <summary>
    ''' Shows the gauge designer in order to edit the linear gauge instance
    ''' </summary>
    Public Overrides Sub ShowWizard()
        Try
            ' This throws if GaugeControl has no gauges or its first gauge is not a LinearGauge;
            ' the outer handler logs it and no dialog is shown.
            Dim gauge = CType(GaugeControl.Gauges(0), LinearGauge)
            ' The Using block keeps the dialog alive until the formula page has been read back
            ' after ShowDialog, and disposes it afterwards.
            Using dlg = New GaugeDesignerForm(gauge)
                ' Create a page to customize the effect layers of the gauge
                Dim effectLayersPage As PrimitiveCustomizationDesignerPage(Of LinearScaleEffectLayerComponent)
                ' Each page is built from an array snapshot of one gauge collection. If building
                ' it throws, that collection is cleared on the gauge itself and the page is
                ' rebuilt empty. The elements are lost even if the dialog is later cancelled. A
                ' second failure is not caught here and aborts the whole wizard.
                Try
                    effectLayersPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleEffectLayerComponent)(
                            1, Localizer.Localize("Effects"), Nothing, gauge.EffectLayers.ToArray(), gauge)
                Catch
                    gauge.EffectLayers.Clear()
                    effectLayersPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleEffectLayerComponent)(
                            1, Localizer.Localize("Effects"), Nothing, gauge.EffectLayers.ToArray(), gauge)
                End Try

                ' Create a page to customize the background layers of the gauge
                Dim backLayersPage As PrimitiveCustomizationDesignerPage(Of LinearScaleBackgroundLayerComponent)
                ' Same rebuild-on-failure pattern, page number 2, for background layers.
                Try
                    backLayersPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleBackgroundLayerComponent)(
                            2, Localizer.Localize("Backgrounds"), Nothing, gauge.BackgroundLayers.ToArray(), gauge)
                Catch
                    gauge.BackgroundLayers.Clear()
                    backLayersPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleBackgroundLayerComponent)(
                            2, Localizer.Localize("Backgrounds"), Nothing, gauge.BackgroundLayers.ToArray(), gauge)
                End Try

                ' Create a page to customize the levels of the gauge
                Dim levelsPage As PrimitiveCustomizationDesignerPage(Of LinearScaleLevelComponent)
                ' Same pattern, page number 3, for levels.
                Try
                    levelsPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleLevelComponent)(
                            3, Localizer.Localize("Levels"), Nothing, gauge.Levels.ToArray(), gauge)
                Catch
                    gauge.Levels.Clear()
                    levelsPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleLevelComponent)(
                            3, Localizer.Localize("Levels"), Nothing, gauge.Levels.ToArray(), gauge)
                End Try

                ' Create a page to customize the markers of the gauge
                Dim markPage As PrimitiveCustomizationDesignerPage(Of LinearScaleMarkerComponent)
                ' Same pattern, page number 4, for markers.
                Try
                    markPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleMarkerComponent)(
                            4, Localizer.Localize("Markers"), Nothing, gauge.Markers.ToArray(), gauge)
                Catch
                    gauge.Markers.Clear()
                    markPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleMarkerComponent)(
                            4, Localizer.Localize("Markers"), Nothing, gauge.Markers.ToArray(), gauge)
                End Try

                ' Create a page to customize the ranges of the gauge
                Dim ranges As PrimitiveCustomizationDesignerPage(Of LinearScaleRangeBarComponent)
                ' Same pattern, page number 5, for range bars.
                Try
                    ranges =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleRangeBarComponent)(
                            5, Localizer.Localize("Ranges"), Nothing, gauge.RangeBars.ToArray(), gauge)
                Catch
                    gauge.RangeBars.Clear()
                    ranges =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleRangeBarComponent)(
                            5, Localizer.Localize("Ranges"), Nothing, gauge.RangeBars.ToArray(), gauge)
                End Try

                ' Create a page to customize the state indicators of the gauge
                Dim stateIndicators As PrimitiveCustomizationDesignerPage(Of LinearScaleStateIndicatorComponent)
                ' Same pattern, page number 6, for state indicators.
                Try
                    stateIndicators =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleStateIndicatorComponent)(
                            6, Localizer.Localize("StateIndicators"), Nothing, gauge.Indicators.ToArray(), gauge)
                Catch
                    gauge.Indicators.Clear()
                    stateIndicators =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleStateIndicatorComponent)(
                            6, Localizer.Localize("StateIndicators"), Nothing, gauge.Indicators.ToArray(), gauge)
                End Try

                ' Create a page to customize the labels of the gauge
                Dim labels As PrimitiveCustomizationDesignerPage(Of LabelComponent)
                ' Same pattern, page number 7, for labels.
                Try
                    labels =
                        New PrimitiveCustomizationDesignerPage(Of LabelComponent)(
                            7, Localizer.Localize("Labels"), Nothing, gauge.Labels.ToArray(), gauge)
                Catch
                    gauge.Labels.Clear()
                    labels =
                        New PrimitiveCustomizationDesignerPage(Of LabelComponent)(
                            7, Localizer.Localize("Labels"), Nothing, gauge.Labels.ToArray(), gauge)
                End Try

                ' Create a page to customize the scales of the gauge
                Dim scalesPage As PrimitiveCustomizationDesignerPage(Of LinearScaleComponent)
                ' Same pattern, page number 8, for scales. Clearing here also empties the
                ' collection that Value relies on.
                Try
                    scalesPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleComponent)(8,
                                                                                        Localizer.Localize(
                                                                                            "Scales"), Nothing,
                                                                                        gauge.Scales.ToArray(),
                                                                                        gauge)
                Catch
                    gauge.Scales.Clear()
                    scalesPage =
                        New PrimitiveCustomizationDesignerPage(Of LinearScaleComponent)(8,
                                                                                        Localizer.Localize(
                                                                                            "Scales"), Nothing,
                                                                                        gauge.Scales.ToArray(),
                                                                                        gauge)
                End Try

                ' Array order matters. The overview page sits at index 0, the eight collection
                ' pages at 1 through 8, and the formula page at index 9, which the OK branch reads
                ' back by position.
                dlg.Pages = New BaseGaugeDesignerPage() _
                    {New LinearGaugeOverviewDesignerPage(Localizer.Localize("LinearGauge")),
                     effectLayersPage,
                     backLayersPage,
                     levelsPage,
                     markPage,
                     ranges,
                     stateIndicators,
                     labels,
                     scalesPage,
                     New FormulaDesignerPage(1, 9, Localizer.Localize("Formula"), Me)}

                ' Only an OK result updates the formula. Any other result leaves FormulaString and
                ' the compiled expression unchanged.
                If SharedFunctions.ShowDialog(CType(dlg, Global.DevExpress.XtraEditors.XtraForm)) = DialogResult.OK Then
                    ' Index 9 must stay the FormulaDesignerPage. Inserting or reordering pages
                    ' makes the cast on the next line throw, which is logged, and the edited
                    ' formula is dropped.
                    Dim page = dlg.Pages.ElementAt(9)
                    Dim formulaPage = CType(page, FormulaDesignerPage)
                    ' OrgFormula is taken as the stored formula text.
                    FormulaString = formulaPage.FormulaEditior.OrgFormula
                    ' Recompiles immediately so the compiled expression matches the FormulaString
                    ' just assigned.
                    CompileExpression()
                End If
            End Using
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region ' Overriden Methods

#Region "Constructor"

    ''' <summary>
    ''' InitializeComponent must run first because the following lines use GaugeControl. A failure
    ''' at any step is logged and leaves the control only partly set up.
    ''' </summary>
    Public Sub New()
        Try
            InitializeComponent()
            ' A transparent, borderless gauge lets the wallboard background show through around
            ' the gauge.
            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            ' The control's Name is set to the WallboardControlGUID value.
            Name = WallboardControlGUID
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region ' Constructor

End Class

#End Region ' WallboardLinearGaugeControl
