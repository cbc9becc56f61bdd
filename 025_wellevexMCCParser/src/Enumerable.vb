Namespace Global.VellaTo

    ''' <summary>
    ''' The aggregates formulas call on a sequence (see DynamicExpressionParser.ParseAggregate). Unlike
    ''' System.Linq.Enumerable they do not fail on an empty sequence: Min, Max, Average and First
    ''' then give the default value of the result type.
    ''' </summary>
    Public NotInheritable Class Enumerable

        Private Sub New()
        End Sub

        Public Shared Function Where(Of TSource)(source As IEnumerable(Of TSource), predicate As Func(Of TSource, Boolean)) As IEnumerable(Of TSource)
            Return System.Linq.Enumerable.Where(source, predicate)
        End Function

        Public Shared Function Count(Of TSource)(source As IEnumerable(Of TSource)) As Integer
            Return System.Linq.Enumerable.Count(source)
        End Function

        Public Shared Function Count(Of TSource)(source As IEnumerable(Of TSource), predicate As Func(Of TSource, Boolean)) As Integer
            Return System.Linq.Enumerable.Count(source, predicate)
        End Function

        Public Shared Function First(Of TSource)(source As IEnumerable(Of TSource)) As TSource
            For Each item In source
                Return item
            Next
            Return ExpressionEvaluationHelper.GetDefaultValue(Of TSource)()
        End Function

        Public Shared Function First(Of TSource)(source As IEnumerable(Of TSource), predicate As Func(Of TSource, Boolean)) As TSource
            Return First(System.Linq.Enumerable.Where(source, predicate))
        End Function

        Public Shared Function Max(Of TSource)(source As IEnumerable(Of TSource)) As TSource
            Return Max(source, Function(x) x)
        End Function

        ''' <summary>
        ''' Starts from the type's lowest value (ExpressionEvaluationHelper.GetMinValue) and keeps
        ''' every larger one; an empty sequence gives the default value.
        ''' </summary>
        Public Shared Function Max(Of TSource, TResult)(source As IEnumerable(Of TSource), selector As Func(Of TSource, TResult)) As TResult
            Return Extreme(source, selector, ExpressionEvaluationHelper.GetMinValue(Of TResult)(), 1)
        End Function

        Public Shared Function Min(Of TSource)(source As IEnumerable(Of TSource)) As TSource
            Return Min(source, Function(x) x)
        End Function

        ''' <summary>
        ''' Starts from the type's highest value (ExpressionEvaluationHelper.GetMaxValue) and keeps
        ''' every smaller one; an empty sequence gives the default value.
        ''' </summary>
        Public Shared Function Min(Of TSource, TResult)(source As IEnumerable(Of TSource), selector As Func(Of TSource, TResult)) As TResult
            Return Extreme(source, selector, ExpressionEvaluationHelper.GetMaxValue(Of TResult)(), -1)
        End Function

        Private Shared Function Extreme(Of TSource, TResult)(source As IEnumerable(Of TSource), selector As Func(Of TSource, TResult), seed As TResult, sign As Integer) As TResult
            Dim result As TResult = seed
            Dim any As Boolean = False
            Dim comparer = System.Collections.Generic.Comparer(Of TResult).Default
            For Each item In source
                Dim value As TResult = selector(item)
                If Not any OrElse comparer.Compare(value, result) * sign > 0 Then result = value
                any = True
            Next
            If Not any Then Return ExpressionEvaluationHelper.GetDefaultValue(Of TResult)()
            Return result
        End Function

        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Integer)) As Integer
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Integer?)) As Integer?
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Long)) As Long
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Long?)) As Long?
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Single)) As Single
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Single?)) As Single?
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Double)) As Double
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Double?)) As Double?
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Decimal)) As Decimal
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function
        Public Shared Function Sum(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Decimal?)) As Decimal?
            Return System.Linq.Enumerable.Sum(source, selector)
        End Function

        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Integer)) As Double
            Return If(System.Linq.Enumerable.Any(source), System.Linq.Enumerable.Average(source, selector), 0)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Integer?)) As Double?
            Return System.Linq.Enumerable.Average(source, selector)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Long)) As Double
            Return If(System.Linq.Enumerable.Any(source), System.Linq.Enumerable.Average(source, selector), 0)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Long?)) As Double?
            Return System.Linq.Enumerable.Average(source, selector)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Single)) As Single
            Return If(System.Linq.Enumerable.Any(source), System.Linq.Enumerable.Average(source, selector), 0)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Single?)) As Single?
            Return System.Linq.Enumerable.Average(source, selector)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Double)) As Double
            Return If(System.Linq.Enumerable.Any(source), System.Linq.Enumerable.Average(source, selector), 0)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Double?)) As Double?
            Return System.Linq.Enumerable.Average(source, selector)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Decimal)) As Decimal
            Return If(System.Linq.Enumerable.Any(source), System.Linq.Enumerable.Average(source, selector), 0)
        End Function
        Public Shared Function Average(Of TSource)(source As IEnumerable(Of TSource), selector As Func(Of TSource, Decimal?)) As Decimal?
            Return System.Linq.Enumerable.Average(source, selector)
        End Function

    End Class

End Namespace
