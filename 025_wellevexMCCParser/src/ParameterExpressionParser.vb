' Compiles a formula string into a delegate over one typed parameter, using a subclass of the
' System.Linq.Dynamic expression parser. ParameterExpressionParser creates the parameter
' expression in its constructor. Compile runs DynamicExpressionParser on the formula and then
' picks the result type. Listed numeric types, Boolean, DateTime, Bin, enums and types in
' ValidResultTypes are kept, TimeSpan is cut to whole seconds through ParserHelper, and anything
' else is turned into its ToString text. DynamicExpressionParser adds extra types, routes some
' aggregates to VellaTo.Enumerable, binds Now to ServerTime and converts both sides of string
' concatenation with ToString.
Imports System.Linq.Dynamic
Imports wellevex.Tracing
Imports System.Linq.Expressions
Imports VellaTo

Public Module ParserHelper
    ''' <summary>
    ''' Looked up once by name so Compile can embed a call to RemoveMilliseconds in a generated
    ''' expression tree; GetMethod returns Nothing if the method is renamed.
    ''' </summary>
    Public RemoveMillisecondsMethod As System.Reflection.MethodInfo = GetType(ParserHelper).GetMethod("RemoveMilliseconds")

    Public Function RemoveMilliseconds(d As TimeSpan) As TimeSpan
        ' Rebuilding from days, hours, minutes and seconds drops the sub-second ticks: 1:02:03.750
        ' becomes 1:02:03.
        Return New TimeSpan(d.Days, d.Hours, d.Minutes, d.Seconds)
    End Function
End Module

Friend Class DynamicExpressionParser
    Inherits System.Linq.Dynamic.ExpressionParser

    Public Sub New(parameters() As ParameterExpression, expression As String, values() As Object)
        ' These types fill the base constructor's additional-types argument, the same slot the
        ' second constructor fills from its caller.
        MyBase.New(parameters, expression, values, New Type() {GetType(GeneralDefinitions.Struct_ConversationAttachedData),
                                                                GetType(GeneralDefinitions.ContactDataElement),
                                                                GetType(ServerTime),
                                                                GetType(Histogram),
                                                                GetType(GeneralDefinitions.Struct_Language),
                                                                GetType(GeneralDefinitions.Struct_Agent),
                                                                GetType(GeneralDefinitions.Struct_Conversation),
                                                                GetType(GeneralDefinitions.Struct_ACD),
                                                                GetType(GeneralDefinitions.Struct_Campaign),
                                                                GetType(RealtimeConversationOutcomeHistogram),
                                                                GetType(RealtimeConversationStateHistogram),
                                                               GetType(RealtimeConversationStatistics),
                                                               GetType(RealtimeAgentConversationHistogram),
                                                               GetType(RealtimeAgentStatistics)})
    End Sub

    Public Sub New(parameters() As ParameterExpression, expression As String, values() As Object, additionalTypes() As Type)
        MyBase.New(parameters, expression, values, additionalTypes)
    End Sub

    Protected Overrides Function ParseAggregate(instance As System.Linq.Expressions.Expression, elementType As Type, methodName As String, errorPos As Integer) As Linq.Expressions.Expression
        ' Binds it to a fresh parameter of the element type while the arguments are parsed, so an
        ' argument like Duration in Sum(Duration) is read per element.
        Dim outerIt As ParameterExpression = it
        Dim innerIt As ParameterExpression = Expression.Parameter(elementType, "")
        It = innerIt
        Dim args() As Linq.Expressions.Expression = ParseArgumentList()
        ' Restoring the outer it makes the rest of the formula, after the aggregate's parentheses,
        ' bind to the original parameter again.
        It = outerIt

        Dim mb As System.Reflection.MethodBase = Nothing
        ' Exactly one matching signature on IEnumerableSignatures must be found; no match or an
        ' ambiguous one raises a parse error at the aggregate's position.
        If (FindMethod(GetType(IEnumerableSignatures), methodName, False, args, mb) <> 1) Then Throw ParseError(errorPos, Res.NoApplicableAggregate, methodName)
        Dim typeArgs() As Type
        ' Min and Max take the element type and the selector's result type as generic arguments;
        ' the other aggregates take only the element type.
        If (mb.Name = "Min" OrElse mb.Name = "Max") Then
            typeArgs = New Type() {elementType, args(0).Type}
        Else
            typeArgs = New Type() {elementType}
        End If
        ' With no arguments the call gets only the sequence; otherwise the first argument becomes
        ' a lambda over the inner parameter, so Sum(Duration) becomes Sum(sequence, x =>
        ' x.Duration).
        If (args.Length = 0) Then
            args = New Linq.Expressions.Expression() {instance}
        Else
            args = New Linq.Expressions.Expression() {instance, Linq.Expressions.Expression.Lambda(args(0), innerIt)}
        End If
        ' These seven names resolve against VellaTo.Enumerable; every other aggregate is looked up
        ' on System.Linq.Enumerable.
        If mb.Name = "Max" OrElse
            mb.Name = "Min" OrElse
            mb.Name = "Average" OrElse
            mb.Name = "Sum" OrElse
            mb.Name = "Count" OrElse
            mb.Name = "Where" OrElse
            mb.Name = "First" Then
            Return Expression.Call(GetType(VellaTo.Enumerable), mb.Name, typeArgs, args)
        Else
            Return Expression.Call(GetType(System.Linq.Enumerable), mb.Name, typeArgs, args)
        End If
    End Function

    Protected Overrides Function ParseNow() As Expressions.Expression
        ' Consumes the Now token and returns the static ServerTime.Now property in its place.
        NextToken()
        Dim Member As System.Reflection.MemberInfo = FindPropertyOrField(GetType(ServerTime), "Now", True)
        Return Expression.Property(Nothing, DirectCast(Member, System.Reflection.PropertyInfo))
    End Function

    Protected Overrides Function GenerateStringConcat(left As System.Linq.Expressions.Expression, right As System.Linq.Expressions.Expression) As Linq.Expressions.Expression
        ' Both operands pass through GenerateLocalizedString before String.Concat(String, String),
        ' so a non-string operand is turned into text first.
        Return Linq.Expressions.Expression.Call(Nothing, GetType(String).GetMethod("Concat", New Type() {GetType(String), GetType(String)}), New Linq.Expressions.Expression() {GenerateLocalizedString(left), GenerateLocalizedString(right)})
    End Function

    Public Function GenerateLocalizedString(left As System.Linq.Expressions.Expression) As Expressions.Expression
        ' Emits a parameterless ToString call, resolved on the operand's own static type.
        Return Linq.Expressions.Expression.Call(left, left.Type.GetMethod("ToString", New Type() {}))
    End Function


End Class

''' <summary>
''' Holds the formula, symbols and valid result types for one parameter type and, after Compile, the
''' delegate and its result type. Both are Nothing before a successful Compile and are reset to
''' Nothing when a Compile fails.
''' </summary>
Public Class ParameterExpressionParser(Of TParameter)
    Implements IParser

    Protected Property Trace As wellevex.Tracing.Trace
    ''' <summary>
    ''' Created once in the constructor and reused by every Compile, so the lambda's parameter is
    ''' the same instance the parser bound the formula to.
    ''' </summary>
    Public ParamExpr As ParameterExpression
    Public Property FormulaString As String Implements IParser.FormulaString
    Public Property Symbols As Dictionary(Of String, Object) Implements IParser.Symbols
    Public Property ValidResultTypes As IEnumerable(Of Type) Implements IParser.ValidResultTypes

    ''' <summary>
    ''' Empty before any Compile and after a successful one; on failure it holds the full exception
    ''' text.
    ''' </summary>
    Protected _ErrorString As String = String.Empty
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

    Public Sub New(Formula As String, Symbols As Dictionary(Of String, Object), ValidResultTypes As IEnumerable(Of Type), ParameterName As String)
        Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
        FormulaString = Formula
        Me.Symbols = Symbols
        Me.ValidResultTypes = ValidResultTypes
        ParamExpr = Expression.Parameter(GetType(TParameter), ParameterName)
    End Sub

    Public Sub Compile() Implements IParser.Compile
        Try
            _ErrorString = String.Empty
            ' The parameter array holds only ParamExpr, and the symbol dictionary is passed as the
            ' single value.
            Dim Parser As New DynamicExpressionParser(New ParameterExpression() {ParamExpr}, FormulaString, New Object() {Symbols})
            Dim body As Expression = Parser.Parse(ValidResultTypes)
            Dim lambda As Expressions.LambdaExpression = Expression.Lambda(body, New ParameterExpression() {ParamExpr})
            Dim ReturnType As Type = body.Type
            ' The first matching branch wins; these primitive types and Bin are kept unchanged.
            If ReturnType = GetType(Int16) _
                OrElse ReturnType = GetType(Int32) _
                OrElse ReturnType = GetType(Int64) _
                OrElse ReturnType = GetType(Single) _
                OrElse ReturnType = GetType(Double) _
                OrElse ReturnType = GetType(Boolean) _
                OrElse ReturnType = GetType(DateTime) _
                OrElse ReturnType = GetType(Bin) Then
                _ResultType = body.Type
                _LambdaExpression = lambda.Compile
            ElseIf ReturnType = GetType(TimeSpan) Then
                _ResultType = GetType(TimeSpan)
                ' TimeSpan results are wrapped in RemoveMilliseconds, so 00:00:05.400 is reported
                ' as 00:00:05.
                _LambdaExpression = Expression.Lambda(Expression.Call(Nothing, ParserHelper.RemoveMillisecondsMethod, body), New ParameterExpression() {ParamExpr}).Compile()
            ElseIf body.Type.IsEnum Then
                _ResultType = body.Type
                _LambdaExpression = lambda.Compile
            ElseIf ValidResultTypes IsNot Nothing AndAlso ValidResultTypes.Contains(body.Type) Then
                _LambdaExpression = Expression.Lambda(body, New ParameterExpression() {ParamExpr}).Compile
                _ResultType = body.Type
            Else
                ' Everything else, String bodies included, becomes a String result through
                ' ToString.
                _ResultType = GetType(String)
                _LambdaExpression = Expression.Lambda(GenerateLocalizedString(body), New ParameterExpression() {ParamExpr}).Compile()
            End If
            Trace.Info("Compiled expression ", FormulaString, ", ReturnType: ", ResultType)
        Catch ex As Exception
            ' Both outputs are cleared so a failed recompile does not leave a delegate from an
            ' earlier formula in place.
            _LambdaExpression = Nothing
            _ResultType = Nothing
            _ErrorString = ex.ToString
            Trace.Info("Compiling of expression ", FormulaString, " failed. ", ErrorString)
        End Try
    End Sub

    Public Function GenerateLocalizedString(left As System.Linq.Expressions.Expression) As Expressions.Expression
        ' The same ToString call as DynamicExpressionParser's; Compile uses it for the String
        ' fallback.
        Return Linq.Expressions.Expression.Call(left, left.Type.GetMethod("ToString", New Type() {}))
    End Function
End Class
