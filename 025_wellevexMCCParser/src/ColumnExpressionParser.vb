''' <summary>
''' TParameter is the type to which the viducer function will be applied
''' </summary>
''' <typeparam name="TParameter">Type of the variables to be bound to the Column Expression</typeparam>
Public Class ColumnExpressionParser(Of TParameter)
    Inherits ParameterExpressionParser(Of TParameter)

    Public Sub New(Formula As String, Symbols As Dictionary(Of String, Object), ValidResultTypes As IEnumerable(Of Type), ParameterName As String)
        MyBase.New(Formula, Symbols, ValidResultTypes, ParameterName)
    End Sub

    ''' <summary>
    ''' The result type is known only after Compile, so the closed evaluator type is built by
    ''' reflection and gets the compiled delegate as its Func. Returns Nothing on failure, with
    ''' ErrorString set.
    ''' </summary>
    Public Function CompileToEvaluator() As ColumnExpressionEvaluator(Of TParameter)
        Try
            Compile()
            If ResultType IsNot Nothing AndAlso LambdaExpression IsNot Nothing Then
                Dim EvaluatorType As Type = GetType(ColumnExpressionEvaluator(Of ,)).MakeGenericType(New Type() {GetType(TParameter), ResultType})
                Return Activator.CreateInstance(EvaluatorType, New Object() {LambdaExpression})
            End If
        Catch ex As Exception
            _ErrorString = ex.ToString
            Trace.Info("Compiling of expression ", FormulaString, " failed. ", ErrorString)
        End Try
        Return Nothing
    End Function
End Class
