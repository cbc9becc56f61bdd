' Defines DataColumn subclasses whose cell values are computed from an expression instead of
' stored directly. A column is built in one of two ways: from an expression string plus a symbol
' table, or directly from a ready evaluator. In the first case, Compile must run to turn the
' string into an evaluator through ColumnExpressionParser and to retype the column. Update then
' passes a value of type T through the evaluator into the row's cell at this column's ordinal.
Imports System.Windows.Forms
Imports wellevex.Tracing
Imports VellaTo

Public Class ExpressionColumn
    Inherits DataColumn

    Protected Sub New(ColumnName As String, type As Type)
        MyBase.New(ColumnName, type)
        ExpressionString = String.Empty
        ErrorString = String.Empty
    End Sub

    Public Property ExpressionString As String
    Public Property Symbols As Dictionary(Of String, Object)
    Public Property ErrorString As String

    Public Overridable Sub Compile(ByVal InvalidResultTypes As IEnumerable(Of Type))
    End Sub
End Class

Public Class ExpressionColumn(Of T)
    Inherits ExpressionColumn
    Private Evaluator As ColumnExpressionEvaluator(Of T)
    Public Property Parser As ColumnExpressionParser(Of T)

    Public Sub New(ColumnName As String, Expression As String, Symbols As Dictionary(Of String, Object))
        ' Starts as a String column; Compile replaces DataType with the evaluator's result type
        ' once compiling succeeds.
        MyBase.New(ColumnName, GetType(String))
        Me.ExpressionString = Expression
        Me.Symbols = Symbols
    End Sub

    Public Sub New(ColumnName As String, Evaluator As ColumnExpressionEvaluator(Of T))
        MyBase.New(ColumnName, Evaluator.ResultType)
        Me.Evaluator = Evaluator
    End Sub

    Public Overrides Sub Compile(ValidResultTypes As IEnumerable(Of Type))
        Try
            ErrorString = String.Empty
            If Not String.IsNullOrEmpty(ExpressionString) AndAlso Symbols IsNot Nothing Then
                ' The parameter is named Row, so formulas can refer to the bound value by that
                ' name.
                Parser = New ColumnExpressionParser(Of T)(ExpressionString, Symbols, ValidResultTypes, "Row")
                Evaluator = Parser.CompileToEvaluator()
                ErrorString = Parser.ErrorString
                If Evaluator IsNot Nothing Then
                    ' Setting DataType on a DataColumn that already holds data throws; the catch
                    ' then clears the evaluator and records the message.
                    DataType = Evaluator.ResultType
                End If
            End If
        Catch ex As Exception
            Evaluator = Nothing
            ErrorString = ex.Message
        End Try
    End Sub

    Public Sub Update(ByVal Control As System.Windows.Forms.Control, Row As ExpressionRow, Value As T)
        ' A column that was never compiled, or failed to compile, leaves the cell untouched.
        If Evaluator IsNot Nothing Then
            Evaluator.Update(Control, Row, Ordinal, Value)
        End If
    End Sub

    Public Function GetTotalSecondsColumn() As ExpressionColumn
        Try
            ' A Nothing evaluator throws here and, like a non-TimeSpan result, ends in Nothing. A
            ' column named Wait yields a column named Wait#TotalSeconds.
            Dim Eval As ColumnExpressionEvaluator(Of T, Double) = Evaluator.GetTotalSecondsEvaluator
            If Eval IsNot Nothing Then
                Return New ExpressionColumn(Of T)(ColumnName & "#TotalSeconds", Eval)
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function
End Class
