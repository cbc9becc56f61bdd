' A wallboard control that shows a number on a digital gauge, colours its digits by configured
' conditions, and opens a designer dialog for appearance, formula, digit count and ranges. Setting
' Value stores it and runs the painting on the control's thread. Painting updates the gauge text
' and swaps the content brush for either the condition colour or the brush captured in
' AfterDeserialization. ShowWizard builds the designer pages. On OK it copies the edited
' conditions back and forces a repaint; on cancel it restores and recompiles the original formula.
Imports System.ComponentModel
Imports DevExpress.XtraGauges.Win.Gauges.Digital
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Wizard
Imports DevExpress.XtraGauges.Core.Base
Imports System.Drawing
Imports CCAdministrationShared
Imports VellaTo
Imports wellevex.Localization

Partial Public Class WallboardDigitalGaugeControl
    ''' <summary>
    ''' Serialized with protobuf tag 100. PaintValueWithConditions reads it through ColorOf, and it
    ''' is replaced by the ranges page's result when the designer closes with OK.
    ''' </summary>
    <ProtoBuf.ProtoMember(100)> Public Property Conditions As VellaTo.Wallboard.Conditions(Of Double)
    ''' <summary>
    ''' Backing store for Value. ShowWizard reassigns it to Value so the stored number is repainted
    ''' under new conditions.
    ''' </summary>
    Private _Value As Double
    ''' <summary>
    ''' Stays Nothing until AfterDeserialization runs. Until then, values without a condition colour
    ''' keep whatever brush the gauge already has.
    ''' </summary>
    Private DefaultBrush As DevExpress.XtraGauges.Core.Drawing.BrushObject

    Sub New()

        ' This call is required by the Windows Form Designer.
        Try
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            Value = 0

            GaugeControl.BackColor = Color.Transparent
            GaugeControl.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
            Name = WallboardControlGUID
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Public Overrides Property Value As Double
        Get
            Return _Value
        End Get
        Set(value As Double)
            Try
                _Value = value
                ' The field is set before this call, so the getter returns the new number even if
                ' painting is still pending on the UI thread.
                Me.InvokeIfRequired(
                    Sub()
                        Try
                            PaintValueWithConditions(value)
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Public Overrides Sub AfterDeserialization()
        ' Captures the deserialized content brush as the fallback for values that no condition
        ' colours.
        DefaultBrush = DigitalGauge1.AppearanceOn.ContentBrush
    End Sub

    Private Sub PaintValueWithConditions(Value As Double)
        Try
            ' Text and colour change only when the rounded text changes. For example, 3.14159
            ' followed by 3.141 both give "3.14", so the second call leaves the brush alone even
            ' if Conditions changed.
            If DigitalGauge1.Text <> Math.Round(Value, 2).ToString Then
                DigitalGauge1.Text = Math.Round(Value, 2).ToString
                Dim colr As Color = Conditions.ColorOf(Value)
                ' Nothing here compares against the default Color value, so a ColorOf result equal
                ' to it restores the default brush instead of painting a solid colour.
                If colr = Nothing Then
                    If DefaultBrush IsNot Nothing Then
                        DigitalGauge1.AppearanceOn.ContentBrush = DefaultBrush
                    End If
                Else
                    DigitalGauge1.AppearanceOn.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(colr)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub ShowWizard()
        Try
            ' This local shadows the DigitalGauge1 field and takes the first gauge in
            ' GaugeControl.
            Dim DigitalGauge1 As DigitalGauge = GaugeControl.Gauges.Item(0)
            Using GaugeDesigner As New DevExpress.XtraGauges.Win.Wizard.GaugeDesignerForm(DigitalGauge1)
                Dim DigitalGaugeOverviewDesignerPage1 As Object
                Try
                    DigitalGaugeOverviewDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.DigitalGaugeOverviewDesignerPage(Localizer.Localize("DigitalGauge"))
                Catch ex As Exception
                    DigitalGaugeOverviewDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.DigitalGaugeOverviewDesignerPage(Localizer.Localize("DigitalGauge"))
                End Try

                Dim BackgroundsDesignerPage1 As Object
                Try
                    BackgroundsDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DigitalBackgroundLayerComponent)(1, Localizer.Localize("Backgrounds"), DigitalGauge1.BackgroundLayers.ToArray, DigitalGauge1)
                Catch ex As Exception
                    ' If building the page from the existing layers throws, the layers are cleared
                    ' and the page is rebuilt with an empty array. The same pattern follows for
                    ' effects and labels.
                    DigitalGauge1.BackgroundLayers.Clear()
                    BackgroundsDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DigitalBackgroundLayerComponent)(1, Localizer.Localize("Backgrounds"), DigitalGauge1.BackgroundLayers.ToArray, DigitalGauge1)
                End Try


                Dim EffectsDesignerPage1 As Object
                Try
                    EffectsDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DigitalEffectLayerComponent)(2, Localizer.Localize("Effects"), DigitalGauge1.EffectLayers.ToArray, DigitalGauge1)
                Catch ex As Exception
                    DigitalGauge1.EffectLayers.Clear()
                    EffectsDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DigitalEffectLayerComponent)(2, Localizer.Localize("Effects"), DigitalGauge1.EffectLayers.ToArray, DigitalGauge1)

                End Try

                Dim LabelsDesignerPage1 As Object
                Try
                    LabelsDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(3, Localizer.Localize("Labels"), DigitalGauge1.Labels.ToArray, DigitalGauge1)
                Catch ex As Exception
                    DigitalGauge1.Labels.Clear()
                    LabelsDesignerPage1 = New DevExpress.XtraGauges.Win.Wizard.PrimitiveCustomizationDesignerPage(Of DevExpress.XtraGauges.Win.Base.LabelComponent)(3, Localizer.Localize("Labels"), DigitalGauge1.Labels.ToArray, DigitalGauge1)

                End Try


                Dim FormulaPage As New FormulaDesignerPage(1, 4, Localizer.Localize("Formula"), Me)
                Dim DesignDigitPage As New DigitCountDesigner(1, 5, Localizer.Localize("DigitDesign"), DigitalGauge1)
                Dim RangeSettingPage As New DigitalGaugeRangesDesigner(1, 6, Localizer.Localize("Ranges"), Conditions)
                ' The order of this array matters: index 4 must be the formula page and index 6
                ' the ranges page, because the result handling below fetches them by position.
                GaugeDesigner.Pages = {DigitalGaugeOverviewDesignerPage1, BackgroundsDesignerPage1, EffectsDesignerPage1, LabelsDesignerPage1, FormulaPage, DesignDigitPage, RangeSettingPage}

                ' On OK the conditions are copied back and the value is repainted with them; on
                ' cancel the formula text the editor started with is restored and recompiled.
                If ShowDialog(GaugeDesigner) = Windows.Forms.DialogResult.OK Then
                    Dim Ranges As DigitalGaugeRangesDesigner = GaugeDesigner.Pages.ElementAt(6)
                    Conditions = Ranges.ConditionsEditor.Conditions
                    ' Clearing the text makes the rounded-text check in PaintValueWithConditions
                    ' see a difference, so the new conditions are applied even though the value is
                    ' unchanged.
                    Me.DigitalGauge1.Text = String.Empty
                    Value = _Value
                Else
                    Dim Formula As FormulaDesignerPage = GaugeDesigner.Pages.ElementAt(4)
                    ' Restores the formula text the editor started with, and CompileExpression
                    ' then rebuilds it so the control runs the original formula again.
                    FormulaString = Formula.FormulaEditior.OrgFormula
                    CompileExpression()
                End If
            End Using

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
End Class
