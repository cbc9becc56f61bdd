' A wallboard control that shows a DevExpress gauge driven by a formula. Setting FormulaString
' compiles it against the symbols of filteredWallboardData into a DoubleExpressionParser, and
' UpdateData evaluates that into Value. Value falls back to 0 when the result is infinite or NaN,
' when there is no compiled expression, or when evaluation throws. For protobuf, the gauge layout
' travels in ByteArray: BeforeSerialization must run before saving and AfterDeserialization after
' loading. The ProtoInclude tags let each gauge subclass round-trip as its own type.
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.XtraGauges.Base
Imports DevExpress.XtraGauges.Core.Base
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Current
Imports DevExpress.XtraGauges.Win
Imports wellevex.MCCParser
Imports ProtoBuf
Imports Trace = wellevex.Tracing.Trace

<ProtoContract()>
<ProtoInclude(1100, GetType(WallboardFullCircularGaugeControl))>
<ProtoInclude(1101, GetType(WallboardDigitalGaugeControl))>
<ProtoInclude(1102, GetType(WallboardHalfCircularGaugeControl))>
<ProtoInclude(1103, GetType(WallboardLinearGaugeControl))>
<ProtoInclude(1104, GetType(WallboardLinearVerticalGaugeControl))>
<ProtoInclude(1105, GetType(WallboardQuarterGaugeControl))>
<ProtoInclude(1106, GetType(WallboardThreeQuarterCircularGaugeControl))>
<ProtoInclude(1107, GetType(WallboardIgnisGaugeControl))>
<ProtoInclude(1108, GetType(WallboardHazeGaugeControl))>
Partial Public Class WallboardGaugeControl
    Inherits WallboardControl
    Implements IFormula

    Private _Gauge As IGauge
    Private _Formula As String = String.Empty

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overrides ReadOnly Property TraceString As String
        Get
            Return Trace.CreateString("Gauge ", WallboardControlGUID, ", ",
                                FormulaString, If(String.IsNullOrEmpty(ErrorString), "", ", Error: " & ErrorString), ", Value: ", Value)
        End Get
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Gauge As IGauge
        Get
            Return _Gauge
        End Get
        Set(value As IGauge)
            Try
                ' Nothing is ignored, so the current gauge stays displayed.
                If value Is Nothing Then Exit Property
                GaugeControl.Gauges.Clear()
                GaugeControl.Gauges.AddRange(New IGauge() {value})
                ' The backing field is updated only after the gauge collection accepted the value.
                _Gauge = value
            Catch ex As Exception
                Trace.[Error](ex)
            End Try
        End Set
    End Property

    <ProtoMember(100)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property FormulaString As String Implements IFormula.FormulaString
        Get
            Return _Formula
        End Get
        Set(value As String)
            _Formula = value
            ' An empty formula skips compilation, so any earlier Parser stays in place.
            If Not String.IsNullOrEmpty(FormulaString) Then CompileExpression()
        End Set
    End Property

    <ProtoMember(101)>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ByteArray As Byte()

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Parser As DoubleExpressionParser

    Public Overrides Sub CompileExpression() Implements IFormula.Compile
        Try
            ' Nothing is built until both a formula and data exist, so compilation must be run
            ' again once data is available.
            If Not String.IsNullOrEmpty(FormulaString) AndAlso filteredWallboardData IsNot Nothing Then
                Parser = New DoubleExpressionParser(FormulaString, filteredWallboardData.Symbols)
                Parser.Compile(True)
                ' Evaluates straight away so Value reflects the new formula.
                UpdateData()
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property ErrorString As String Implements IFormula.ErrorString
        Get
            Return If(Parser IsNot Nothing, Parser.ErrorString, String.Empty)
        End Get
    End Property

    Public Overrides Sub UpdateData()
        Try
            If Parser IsNot Nothing AndAlso Parser.LamdaExpression IsNot Nothing Then
                Dim result As Double = Parser.LamdaExpression.Invoke()

                ' Select Case True takes the first matching case. For example, a formula 1/0
                ' yields +Infinity, which matches here and sets Value to 0.
                Select Case True
                    Case Double.IsInfinity(result), Double.IsNaN(result), Double.IsNegativeInfinity(result), Double.IsPositiveInfinity(result)
                        If Value <> 0 Then Value = 0
                    Case Else
                        ' Assigns only on an actual change, so an overridden Value setter is not
                        ' run for identical numbers.
                        If Value <> result Then Value = result
                End Select
            Else
                If Value <> 0 Then Value = 0
            End If
        Catch ex As Exception
            If Value <> 0 Then Value = 0
        End Try
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overridable Property Value As Double

    ''' <summary>
    ''' The gauge child covers this control, so its drag and mouse events are re-raised on the base
    ''' as if they happened here.
    ''' </summary>
    Private Sub GaugeControl1_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles GaugeControl.GiveFeedback
        MyBase.OnGiveFeedback(e)
    End Sub

    Private Sub GaugeControl1_MouseDown(sender As Object, e As MouseEventArgs) Handles GaugeControl.MouseDown
        MyBase.OnMouseDown(e)
    End Sub

    Private Sub GaugeControl1_MouseUp(sender As Object, e As MouseEventArgs) Handles GaugeControl.MouseUp
        MyBase.OnMouseUp(e)
    End Sub

    Public Overrides Sub BeforeSerialization()
        Try
            Using ms As New MemoryStream()
                ms.Position = 0
                GaugeControl.SaveLayoutToStream(ms)
                ' ToArray copies the whole buffer, independent of the stream position.
                ByteArray = ms.ToArray
            End Using
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Public Overrides Sub AfterDeserialization()
        Try
            ' A missing or empty array leaves the gauge's current layout untouched.
            If ByteArray IsNot Nothing AndAlso ByteArray.Length > 0 Then GaugeControl.RestoreLayoutFromStream(New MemoryStream(ByteArray) With {.Position = 0})
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
End Class
