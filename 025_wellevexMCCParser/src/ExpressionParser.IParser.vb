' Turns a formula string and a dictionary of named symbols into a compiled, parameterless delegate
' and records the type of value it returns. Callers supply FormulaString, Symbols,
' ValidResultTypes and optionally AdditionalTypes, either through a constructor or the properties.
' They then call Compile and afterwards GetExpressionEvaluator. Compile fills the shared fields
' _LambdaExpression, _ResultType and _ErrorString. On failure it clears the first two and stores
' the exception text, so GetExpressionEvaluator returns Nothing until a later Compile succeeds.
Imports System.Collections.Generic
Imports System.Linq.Expressions
Imports wellevex.Tracing
Imports wellevex.Versioning

Public Class ExpressionParser : Implements IParser

#Region "Internals"
    Private Property Trace As Trace
#End Region

#Region "IParser Interface"

    ''' <summary>
    ''' Einzulesende Expression. Funktion müssen in Klammern gesetzt sein. bsp. zb nötig - IF, SQRT
    ''' </summary>
    Public Property FormulaString As String Implements IParser.FormulaString

    ''' <summary>
    ''' Namen und Typen der Elemente die genutzt werden können um eine Expression zu berechnen. 
    ''' Formatierung erfolgt als Propertyname oder fieldname zb. VAR1.PROP1 oder VAR1.field1 oder nur VAR1. 
    ''' </summary>
    Public Property Symbols As Dictionary(Of String, Object) Implements IParser.Symbols

    ''' <summary>
    ''' die Erwarteten Datentypen für das Relultat
    ''' </summary>
    Public Property ValidResultTypes As IEnumerable(Of Type) Implements IParser.ValidResultTypes

    ''' <summary>
    ''' Erzeugt den Paser und prüft die Expression Variable.
    ''' On Error hols ErrorString
    ''' </summary>
    Public Sub Compile() Implements IParser.Compile
        Try
            ' Clearing the error first means a successful compile after a failed one no longer
            ' reports the old error.
            _ErrorString = String.Empty
            Dim oParser As DynamicExpressionParser
            ' A Nothing AdditionalTypes selects the parser overload without extra types. The
            ' symbol dictionary is passed as the single element of the values array.
            If AdditionalTypes Is Nothing Then
                oParser = New DynamicExpressionParser(Nothing, FormulaString, New Object() {Symbols})
            Else
                oParser = New DynamicExpressionParser(Nothing, FormulaString, New Object() {Symbols}, AdditionalTypes)
            End If
            Dim oExpresssion As Expression = oParser.Parse(ValidResultTypes)
            ' The parsed type decides how the delegate is built. Integer, floating point, Boolean
            ' and DateTime results are compiled unchanged, and their own type becomes ResultType.
            Select Case oExpresssion.Type
                Case GetType(Int16), GetType(Int32), GetType(Int64), GetType(Single), GetType(Double), GetType(Boolean), GetType(DateTime)
                    _LambdaExpression = Expression.Lambda(oExpresssion).Compile()
                    _ResultType = oExpresssion.Type
                Case GetType(TimeSpan)
                    ' A TimeSpan result is passed as the argument to the static method held in
                    ' ParserHelper.RemoveMillisecondsMethod. The delegate returns that call's
                    ' result, while ResultType still records TimeSpan.
                    Dim oMethod As MethodCallExpression = Expression.Call(Nothing, ParserHelper.RemoveMillisecondsMethod, oExpresssion)
                    _LambdaExpression = Expression.Lambda(oMethod).Compile()
                    _ResultType = oExpresssion.Type

                Case Else
                    ' Enum results, and any type the caller listed in ValidResultTypes, are kept
                    ' as they are.
                    If oExpresssion.Type.IsEnum Then
                        _LambdaExpression = Expression.Lambda(oExpresssion).Compile()
                        _ResultType = oExpresssion.Type
                    Else
                        If ValidResultTypes IsNot Nothing AndAlso ValidResultTypes.Contains(oExpresssion.Type) Then
                            _LambdaExpression = Expression.Lambda(oExpresssion).Compile()
                            _ResultType = oExpresssion.Type
                        Else
                            ' All other results are turned into text. For example, a Decimal
                            ' result not listed in ValidResultTypes yields a delegate returning
                            ' its ToString output, with ResultType String.
                            Dim lResultExpression As Expression = GenerateLocalizedString(oExpresssion)
                            _LambdaExpression = Expression.Lambda(lResultExpression).Compile()
                            _ResultType = GetType(String)
                        End If
                    End If

            End Select
            Trace.Info("Compiled expression ", FormulaString)

        Catch ex As System.Exception
            _ErrorString = ex.ToString
            _LambdaExpression = Nothing
            _ResultType = Nothing
            Trace.Info("Compiling of expression ", FormulaString, " failed. ", ErrorString)
        End Try
    End Sub

    Public Function GenerateLocalizedString(left As Expression) As Expression
        ' The empty type array picks the parameterless ToString overload of the expression's own
        ' static type, called on that expression as instance.
        Return Expression.Call(left, left.Type.GetMethod("ToString", New Type() {}))
    End Function

    ''' <summary>
    ''' Fehler String nach Compile
    ''' </summary>
    Private _ErrorString As String
    Public ReadOnly Property ErrorString As String Implements IParser.ErrorString
        Get
            Return _ErrorString
        End Get
    End Property

    Private _ResultType As Type
    Public ReadOnly Property ResultType As Type Implements IParser.ResultType
        Get
            Return _ResultType
        End Get
    End Property

    Private _LambdaExpression As [Delegate]
    Public ReadOnly Property LambdaExpression As [Delegate] Implements IParser.LambdaExpression
        Get
            Return _LambdaExpression
        End Get
    End Property

    ''' <summary>
    ''' Optional extra types handed to the parser. Leaving this Nothing makes Compile use the
    ''' overload without them.
    ''' </summary>
    Public Property AdditionalTypes As Type() = Nothing
#End Region

    ''' <summary>
    ''' This constructor leaves all inputs unset, so they must be assigned through the properties
    ''' before Compile.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Trace = New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
        _ErrorString = String.Empty
    End Sub

    Public Sub New(ByVal Formula As String, ByVal Symbols As Dictionary(Of String, Object), ByVal ValidResultTypes As IEnumerable(Of Type))
        MyBase.New()
        Me.Trace = New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
        _ErrorString = String.Empty
        Me.FormulaString = Formula
        Me.Symbols = Symbols
        Me.ValidResultTypes = ValidResultTypes
    End Sub

    Public Sub New(ByVal Formula As String, ByVal Symbols As Dictionary(Of String, Object), ByVal ValidResultTypes As IEnumerable(Of Type), ByVal AdditionalTypes() As Type)
        MyBase.New()
        Me.Trace = New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
        _ErrorString = String.Empty
        Me.FormulaString = Formula
        Me.Symbols = Symbols
        Me.ValidResultTypes = ValidResultTypes
        Me.AdditionalTypes = AdditionalTypes
    End Sub

    Public Function GetExpressionEvaluator() As ExpressionEvaluator
        Try
            If LambdaExpression IsNot Nothing AndAlso ResultType IsNot Nothing Then

                ' The open generic ExpressionEvaluator(Of ) is closed over ResultType, for example
                ' Double gives ExpressionEvaluator(Of Double). The compiled delegate is passed as
                ' its only constructor argument.
                Dim EvaluatorType As Type = GetType(ExpressionEvaluator(Of )).MakeGenericType(ResultType)
                Return DirectCast(Activator.CreateInstance(EvaluatorType, New Object() {LambdaExpression}), ExpressionEvaluator)
            End If

        Catch ex As System.Exception
            ' Creation errors are only traced, so callers must check the returned value for
            ' Nothing.
            Me.Trace.Error(ex)
        End Try
        Return Nothing
    End Function
End Class
