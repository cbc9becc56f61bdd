Imports System.Windows.Forms
Imports wellevex
Imports wellevex.MCCParser

Public Class ExpressionTableTests

    Public Class Agent
        Implements IHasStringKey
        Public Property Name As String
        Public Property Calls As Integer
        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                Return Name
            End Get
        End Property
    End Class

    Private ReadOnly Agents As New List(Of Agent) From {New Agent With {.Name = "a", .Calls = 3}, New Agent With {.Name = "b", .Calls = 5}}

    Private Function NewTable() As ExpressionTable(Of Agent)
        Dim symbols As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase) From {{"Agents", Agents}, {"Target", 4}}
        Return New ExpressionTable(Of Agent)(symbols, Agents, "test") With {.Control = New Control()}
    End Function

    Private Shared Function Values(table As ExpressionTable(Of Agent), column As String) As Dictionary(Of String, Object)
        Return table.Rows.Cast(Of ExpressionRow)().ToDictionary(Function(r) r.Key, Function(r) r(column))
    End Function

    <Fact>
    Public Sub FormulaColumnsGiveTheirValues()
        Dim table = NewTable()
        table.AddColumn("Gap", "Agents.Max(Calls) - Row.Calls")
        table.AddColumn("Over", "iif(Row.Calls > Target, ""over"", ""under"")")
        table.Compile()
        table.UpdateData()
        Assert.Equal(GetType(Integer), table.ExprColumn("Gap").DataType)
        Assert.Equal(New Dictionary(Of String, Object) From {{"a", 2}, {"b", 0}}, Values(table, "Gap"))
        Assert.Equal(New Dictionary(Of String, Object) From {{"a", "under"}, {"b", "over"}}, Values(table, "Over"))
    End Sub

    <Fact>
    Public Sub RowFilterFormulaKeepsMatchingRows()
        Dim table = NewTable()
        table.AddColumn("Calls", "Row.Calls")
        table.Compile()
        table.RowFilterFormula = "Row.Calls >= Target"
        table.CompileRowFilterFormula()
        table.UpdateData()
        Assert.Equal("", table.RowFilterFormulaErrorString)
        Assert.Equal(New Dictionary(Of String, Object) From {{"b", 5}}, Values(table, "Calls"))
    End Sub

    <Fact>
    Public Sub SyntaxErrorIsReported()
        Dim table = NewTable()
        table.AddColumn("Bad", "Row.Calls *")
        table.Compile()
        Assert.Contains("Expression expected", table.ExprColumn("Bad").ErrorString)
        table.RowFilterFormula = "Row.Calls > Nobody"
        table.CompileRowFilterFormula()
        Assert.Contains("Nobody", table.RowFilterFormulaErrorString)
    End Sub

End Class
