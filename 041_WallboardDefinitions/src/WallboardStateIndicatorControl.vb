' Drives a DevExpress state-indicator gauge from a user formula. Setting FormulaString compiles it
' against the symbols of filteredWallboardData, and UpdateData evaluates the compiled expression
' into Value, which Conditions turns into the indicator's state index. ShowWizard opens the gauge
' designer with added formula and range pages and copies the results back. For saving,
' BeforeSerialization writes the gauge layout into ByteArray, which protobuf stores with the
' formula and conditions, and AfterDeserialization replays that layout onto the gauge. Mouse and
' drag-feedback events from the inner gauge are raised again as this control's own events.
Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms.Design
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Base
Imports DevExpress.XtraGauges.Win.Gauges.State
Imports DevExpress.XtraGauges.Win.Wizard
Imports wellevex.MCCParser
Imports wellevex.Tracing
Imports VellaTo
Imports VellaTo.Wallboard
Imports CCAdministrationShared
Imports ProtoBuf
''' <summary>
''' The ProtoInclude tags 1300 to 1305 let protobuf-net read and write the six listed subclasses
''' through this type; each tag must stay unique and unchanged, or stored wallboards no longer come
''' back as the right subclass.
''' </summary>
<Serializable>
<ProtoContract>
<ProtoInclude(1300, GetType(WallboardTrafficlightIndicatorControl))>
<ProtoInclude(1301, GetType(WallboardSmilieIndicatorControl))>
<ProtoInclude(1302, GetType(WallboardArrowIndicatorControl))>
<ProtoInclude(1303, GetType(WallboardCurrencyIndicatorControl))>
<ProtoInclude(1304, GetType(WallboardElectricLightIndicatorControl))>
<ProtoInclude(1305, GetType(WallboardFlagIndicatorControl))>
Public Class WallboardStateIndicatorControl
    Implements IFormula
    Public Sub New()
        ' Assigning the gauge host wires the Handles clauses below to it; layout save and restore,
        ' size sync and the wizard all work on this one instance.
        GaugeControl1 = New GaugeControl()
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides ReadOnly Property TraceString As String
        Get
            ' The error part is added only when the parser reports a non-empty ErrorString, so a
            ' healthy gauge traces just its GUID, formula and value.
            Return Trace.CreateString("Gauge ", WallboardControlGUID, ", ", FormulaString, If(String.IsNullOrEmpty(ErrorString), "", ", Error: " & ErrorString), ", Value: ", Value)
        End Get
    End Property
    Private _Formula As String = String.Empty
    <ProtoMember(100)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FormulaString As String Implements IFormula.FormulaString
        Get
            Return _Formula
        End Get
        Set(ByVal value As String)
            ' The field is stored before compiling because CompileExpression reads FormulaString;
            ' a null or empty formula is kept but leaves any earlier Parser in place.
            _Formula = value
            If Not String.IsNullOrEmpty(Me.FormulaString) Then
                CompileExpression()
            End If
        End Set
    End Property


    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <ProtoMember(101)>
    Public Property ByteArray As Byte()

    <ProtoMember(102)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Conditions As StateConditions
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Parser As DoubleExpressionParser
    Public Overrides Sub CompileExpression() Implements IFormula.Compile
        Try
            ' Compiling needs both a formula and the symbol table from filteredWallboardData; if
            ' either is missing the call does nothing.
            If Not String.IsNullOrEmpty(FormulaString) AndAlso filteredWallboardData IsNot Nothing Then
                Parser = New DoubleExpressionParser(FormulaString, filteredWallboardData.Symbols)
                Parser.Compile(True)
                ' Evaluating at once shows the new formula's result without waiting for the next
                ' data update.
                UpdateData()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ErrorString As String Implements IFormula.ErrorString
        Get
            ' With no parser there is nothing to report, so the empty string is returned.
            Return If(Parser IsNot Nothing, Parser.ErrorString, String.Empty)
        End Get
    End Property
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Value As Double
    Public Overrides Sub UpdateData()
        Try
            ' Evaluation runs only once a compile has produced a lambda; the result stays in Value
            ' for TraceString and is mapped to a state index by Conditions.IndexOf.
            If Parser IsNot Nothing AndAlso Parser.LamdaExpression IsNot Nothing Then
                Value = Parser.LamdaExpression.Invoke()

                StateIndicatorComponent1.StateIndex = Conditions.IndexOf(Value)
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub GaugeControl1_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles GaugeControl1.GiveFeedback
        OnGiveFeedback(e)
    End Sub
    Private Sub GaugeControl1_MouseDown(sender As Object, e As MouseEventArgs) Handles GaugeControl1.MouseDown
        OnMouseDown(e)
    End Sub
    Private Sub GaugeControl1_MouseUp(sender As Object, e As MouseEventArgs) Handles GaugeControl1.MouseUp
        OnMouseUp(e)
    End Sub
    Private Sub GaugeControl1_SizeChanged(sender As Object, e As EventArgs) Handles GaugeControl1.SizeChanged
        ' Keeps the state-indicator gauge covering the whole host control after every resize.
        StateIndicatorGauge1.Bounds = GaugeControl1.Bounds
    End Sub

    Public Overrides Sub ShowWizard()
        Try
            Dim StateIndicatorGauge As StateIndicatorGauge = StateIndicatorGauge1
            Using form As GaugeDesignerForm = New GaugeDesignerForm(StateIndicatorGauge)
                Dim First As Object
                Dim IndicatorPage As Object
                Dim LabelPage As Object
                Dim Formulapage As FormulaDesignerPage
                Dim StateIndicatorRangeDesigner As StateIndicatorRangeDesigner
                Try
                    First = New StateIndicatorGaugeOverviewDesignerPage(wellevex.Localization.Localizer.Localize("StateIndicators"))
                Catch ex As Exception
                    First = New StateIndicatorGaugeOverviewDesignerPage(wellevex.Localization.Localizer.Localize("StateIndicators"))
                End Try


                Try
                    IndicatorPage = New PrimitiveCustomizationDesignerPage(Of StateIndicatorComponent)(1, wellevex.Localization.Localizer.Localize("StateIndicators"), StateIndicatorGauge.Indicators.ToArray(), StateIndicatorGauge)
                Catch ex As Exception
                    ' If the page cannot be built from the existing indicators, the list is
                    ' cleared and the page is built again from an empty collection, so the wizard
                    ' still opens.
                    StateIndicatorGauge.Indicators.Clear()
                    IndicatorPage = New PrimitiveCustomizationDesignerPage(Of StateIndicatorComponent)(1, wellevex.Localization.Localizer.Localize("StateIndicators"), StateIndicatorGauge.Indicators.ToArray(), StateIndicatorGauge)
                End Try

                Try
                    LabelPage = New PrimitiveCustomizationDesignerPage(Of LabelComponent)(2, wellevex.Localization.Localizer.Localize("Labels"), StateIndicatorGauge.Labels.ToArray(), StateIndicatorGauge)
                Catch ex As Exception
                    ' Same recovery as for indicators: clearing the labels lets the label page be
                    ' built from an empty list.
                    StateIndicatorGauge.Labels.Clear()
                    LabelPage = New PrimitiveCustomizationDesignerPage(Of LabelComponent)(2, wellevex.Localization.Localizer.Localize("Labels"), StateIndicatorGauge.Labels.ToArray(), StateIndicatorGauge)
                End Try


                Formulapage = New FormulaDesignerPage(1, 4, wellevex.Localization.Localizer.Localize("Formula"), Me)
                StateIndicatorRangeDesigner = New StateIndicatorRangeDesigner(1, 5, wellevex.Localization.Localizer.Localize("Ranges"), Me)
                ' The formula and range pages receive Me so they can work on this control; their
                ' positions 3 and 4 in this array are relied on when reading results below.
                form.Pages = New BaseGaugeDesignerPage() {First, IndicatorPage, LabelPage, Formulapage, StateIndicatorRangeDesigner}
                If SharedFunctions.ShowDialog(form) <> Windows.Forms.DialogResult.OK Then
                    ' Index 3 is the formula page; its OrgFormula text is written back through
                    ' FormulaString and compiled.
                    Dim FormulaDesignerPage As FormulaDesignerPage = CType(form.Pages.ElementAt(3), FormulaDesignerPage)
                    FormulaString = FormulaDesignerPage.FormulaEditior.OrgFormula
                    CompileExpression()
                Else
                    ' Index 4 is the range page; its edited conditions replace Conditions, which
                    ' UpdateData uses for the state index.
                    Dim StateIndicatorRangeDesigneri As StateIndicatorRangeDesigner = CType(form.Pages.ElementAt(4), StateIndicatorRangeDesigner)
                    Conditions = StateIndicatorRangeDesigneri.ConditionsEditor.Conditions

                End If

            End Using

        Catch ex As Exception
            Trace.Error(ex)
        End Try


    End Sub


    Public Overrides Sub BeforeSerialization()
        Try
            ' The save is wrapped in InvokeIfRequired so the gauge is touched from the thread that
            ' owns the control.
            Me.InvokeIfRequired(Sub()
                                    Using ms = New MemoryStream With {.Position = 0}
                                        GaugeControl1.SaveLayoutToStream(ms)
                                        ' ToArray copies the whole buffer whatever the stream
                                        ' position is, giving the bytes stored as protobuf member
                                        ' 101.
                                        ByteArray = ms.ToArray()
                                    End Using
                                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reads ByteArray as protobuf filled it and restores that layout onto the gauge created in the
    ''' constructor.
    ''' </summary>
    Public Overrides Sub AfterDeserialization()
        Try
            Me.InvokeIfRequired(Sub()
                                    ' An empty or null array skips the restore and keeps the
                                    ' current layout.
                                    If ByteArray IsNot Nothing AndAlso ByteArray.Length > 0 Then
                                        ' The stream starts at position zero, so a layout written
                                        ' by BeforeSerialization is read back from its first byte.
                                        GaugeControl1.RestoreLayoutFromStream(New MemoryStream(ByteArray) With {.Position = 0})
                                    End If
                                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
