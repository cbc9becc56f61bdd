' Supplies the extreme and default values of a type picked by the generic parameter. Each matched
' case boxes the constant with CObj and unboxes it to TResult with CType. An unmatched type makes
' the extreme-value functions throw InvalidOperationException and makes the default-value function
' return Nothing.
Imports wellevex.Tracing.TraceObjects

Public Module ExpressionEvaluationHelper

    Public Function GetMinValue(Of TResult)() As TResult
        Try
            ' Type objects are compared by identity, so Integer? does not match Integer and
            ' reaches the throw below.
            Select Case GetType(TResult)
                Case GetType(Integer) : Return CType(CObj(Integer.MinValue), TResult)
                Case GetType(Long) : Return CType(CObj(Long.MinValue), TResult)
                Case GetType(Single) : Return CType(CObj(Single.MinValue), TResult)
                Case GetType(Double) : Return CType(CObj(Double.MinValue), TResult)
                Case GetType(Date) : Return CType(CObj(Date.MinValue), TResult)
                Case GetType(TimeSpan) : Return CType(CObj(TimeSpan.MinValue), TResult)
                ' String has no ordering extreme here, so both GetMinValue and GetMaxValue yield
                ' the empty string.
                Case GetType(String) : Return CType(CObj(""), TResult)
            End Select
        Catch ex As Exception
            DefaultTrace.Error(ex)
        End Try
        ' Reached both for unsupported types and after a logged conversion failure, so callers see
        ' one exception type either way.
        Throw New InvalidOperationException
    End Function

    Public Function GetMaxValue(Of TResult)() As TResult
        Try
            Select Case GetType(TResult)
                Case GetType(Integer) : Return CType(CObj(Integer.MaxValue), TResult)
                Case GetType(Long) : Return CType(CObj(Long.MaxValue), TResult)
                Case GetType(Single) : Return CType(CObj(Single.MaxValue), TResult)
                Case GetType(Double) : Return CType(CObj(Double.MaxValue), TResult)
                Case GetType(Date) : Return CType(CObj(Date.MaxValue), TResult)
                Case GetType(TimeSpan) : Return CType(CObj(TimeSpan.MaxValue), TResult)
                Case GetType(String) : Return CType(CObj(""), TResult)
            End Select
        Catch ex As Exception
            DefaultTrace.Error(ex)
        End Try
        Throw New InvalidOperationException
    End Function

    Public Function GetDefaultValue(Of TResult)() As TResult
        Try
            Select Case GetType(TResult)
                ' Only String is special-cased, to String.Empty instead of Nothing; any other
                ' TResult gets Nothing, which for value types is the zero value, so
                ' GetDefaultValue(Of Integer) gives 0.
                Case GetType(String) : Return CType(CObj(String.Empty), TResult)
            End Select
        Catch ex As Exception
            DefaultTrace.Error(ex)
        End Try

        Return Nothing
    End Function

End Module
