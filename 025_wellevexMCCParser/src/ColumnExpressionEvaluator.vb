' Wraps a compiled delegate from a parameter value to a typed result and writes that result into
' one cell of an ExpressionRow. The non-generic base exposes the result type so callers can hold
' evaluators of any result type. The generic subclass records GetType(TResult) in its
' constructors, evaluates the delegate in Update, and makes the cell write on the control's thread
' through InvokeIfRequired. GetTotalSecondsEvaluator builds a Double evaluator from a TimeSpan
' one.
Imports System.Windows.Forms
Imports wellevex.Tracing
Imports VellaTo

Public MustInherit Class ColumnExpressionEvaluator(Of TParameter)
    Protected _ResultType As Type

    Public ReadOnly Property ResultType As Type
        Get
            Return _ResultType
        End Get
    End Property

    Public MustOverride Sub Update(ByVal Control As System.Windows.Forms.Control, ByVal Row As ExpressionRow, ByVal ColumnIndex As Integer, ByVal Parameter As TParameter)
    Public MustOverride Function GetTotalSecondsEvaluator() As ColumnExpressionEvaluator(Of TParameter, Double)
End Class
Public Class ColumnExpressionEvaluator(Of TParameter, TResult)
    Inherits ColumnExpressionEvaluator(Of TParameter)

    Public Property LamdaExpression As System.Func(Of TParameter, TResult)

    Public Sub New()
        _ResultType = GetType(TResult)
    End Sub
    Public Sub New(LamdaExpression As System.Func(Of TParameter, TResult))
        _ResultType = GetType(TResult)
        Me.LamdaExpression = LamdaExpression
    End Sub

    Public Overrides Sub Update(Control As System.Windows.Forms.Control, Row As ExpressionRow, ColumnIndex As Integer, Parameter As TParameter)
        Try
            Dim Value As TResult = Evaluate(Parameter)
            ' The cell is written only when it is DBNull or differs from the new value. OrElse
            ' means the comparison is never reached for a DBNull cell.
            If Row(ColumnIndex).GetType = GetType(System.DBNull) OrElse Value <> Row(ColumnIndex) Then
                Control.InvokeIfRequired(Sub()
                    Try
                        Row(ColumnIndex) = Value
                    Catch ex As Exception
                        GeneralTrace.Trace.Error(ex)
                    End Try
                End Sub)
            End If
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    Public Function Evaluate(Parameter As TParameter) As TResult
        Try
            ' Any exception from the delegate is swallowed, including a Nothing delegate, and the
            ' default from ExpressionEvaluationHelper is returned.
            Return LamdaExpression.Invoke(Parameter)
        Catch ex As Exception
        End Try
        Return ExpressionEvaluationHelper.GetDefaultValue(Of TResult)
    End Function

    Public Overrides Function GetTotalSecondsEvaluator() As ColumnExpressionEvaluator(Of TParameter, Double)
        If LamdaExpression IsNot Nothing AndAlso ResultType = GetType(TimeSpan) Then
            ' The CObj step lets the cast from Func(Of TParameter, TResult) compile. It succeeds
            ' only because ResultType was checked to be TimeSpan, which means TResult is TimeSpan.
            Dim TimeSpanLambda As Func(Of TParameter, TimeSpan) = DirectCast(CObj(LamdaExpression), Func(Of TParameter, TimeSpan))
            Return New ColumnExpressionEvaluator(Of TParameter, Double)(Function(p As TParameter) TimeSpanLambda.Invoke(p).TotalSeconds)
        End If
        ' Nothing means there is no delegate or the result is not a TimeSpan.
        Return Nothing
    End Function
End Class
