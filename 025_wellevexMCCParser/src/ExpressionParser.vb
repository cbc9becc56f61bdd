' Turns formula text into compiled delegates and holds the table types that carry their results.
' DoubleExpressionParser parses Formula against the names in Symbols with Dynamic LINQ and stores
' either a Func(Of Double) or the error text. ExpressionEvaluator(Of T) invokes such a delegate,
' keeps the typed result and exposes it boxed through its non-generic base, so evaluators of mixed
' result types can be held together. ExpressionTable is a DataTable whose update, compile and
' binding hooks do nothing unless overridden, and it keeps ExpressionRow objects, DataRows with a
' key and an updated flag, in a concurrent dictionary keyed by string.
#Region "Imports"

Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports System.Linq.Dynamic
Imports System.Linq.Expressions
Imports System.Collections.Concurrent
Imports VellaTo

#End Region ' Imports

Public Class DoubleExpressionParser
#Region "Properties"

    Public Property Formula As String
    Public Property Symbols As Dictionary(Of String, Object)
    Public Property LamdaExpression As Func(Of Double)
    Public Property ErrorString As String = String.Empty

    Private Property Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))

#End Region ' Properties

#Region "Methods"

    Public Sub New(Formula As String,
                   Symbols As Dictionary(Of String, Object))
        Me.Formula = Formula
        Me.Symbols = Symbols
    End Sub

    ''' <summary>
    ''' Call after setting Formula and Symbols; success leaves ErrorString empty and LamdaExpression
    ''' set, failure leaves ErrorString filled and LamdaExpression Nothing, and TracingEnabled only
    ''' controls logging.
    ''' </summary>
    Public Sub Compile(Optional TracingEnabled As Boolean = True)
        Try
            ' Both are cleared first so a recompile never keeps a delegate or error from an
            ' earlier formula.
            ErrorString = String.Empty
            LamdaExpression = Nothing
            ' No lambda parameters are declared; the Symbols dictionary, passed as the only value,
            ' supplies the identifiers the formula may name, so "a*2" with Symbols("a")=3
            ' evaluates to 6.
            Dim ExpressionParser = New DynamicExpressionParser(Nothing, Formula, New Object() {Symbols})
            ' Requesting Double makes the parser convert the formula's result to Double or throw,
            ' so an integer formula is widened while a string result fails.
            Dim Exp = ExpressionParser.Parse(GetType(Double))
            ' The lambda has no parameters, so the compiled delegate is invoked with no arguments.
            Dim GeneratedLE = Expression.Lambda(Exp)
            LamdaExpression = GeneratedLE.Compile()
            If TracingEnabled Then Trace.Info("Compiled expression ", Formula)
        Catch ex As Exception
            ' The full exception text, stack trace included, is kept for the caller to show or
            ' log.
            ErrorString = ex.ToString
            If TracingEnabled Then Trace.Info("Compiling of expression ", Formula, " failed. ",
                        ErrorString)
        End Try
    End Sub

#End Region ' Methods

End Class
''' <summary>
''' The non-generic base lets evaluators of different result types be stored together and read
''' through Value.
''' </summary>
Public MustInherit Class ExpressionEvaluator
#Region "Properties"

    Public Property ResultType As Type

#End Region ' Properties

#Region "Methods"

    Public MustOverride Sub Evaluate()
    Public MustOverride ReadOnly Property Value As Object

#End Region ' Methods

End Class
Public Class ExpressionEvaluator(Of ResultType)
    Inherits ExpressionEvaluator
#Region "Properties"

    Public Property TypedValue As ResultType
    Public Property LamdaExpression As Func(Of ResultType)
    Private Property Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))

#End Region ' Properties

#Region "Methods"

    Public Sub New()
        MyBase.New()
        ' Records the type argument in the base property so code holding only the base still knows
        ' the result type.
        Me.ResultType = GetType(ResultType)
    End Sub
    Public Sub New(LamdaExpression As Func(Of ResultType))
        MyBase.New()
        Me.ResultType = GetType(ResultType)
        Me.LamdaExpression = LamdaExpression
    End Sub
    ''' <summary>
    ''' Boxes TypedValue; before the first Evaluate it holds the default of ResultType.
    ''' </summary>
    Public Overrides ReadOnly Property Value As Object
        Get
            Return TypedValue
        End Get
    End Property

    ''' <summary>
    ''' Invoke failures, including a Nothing delegate, are absorbed in EvaluateExpression, so this
    ''' catch only traces errors thrown by the fallback and then keeps the previous TypedValue.
    ''' </summary>
    Public Overrides Sub Evaluate()

        Try
            TypedValue = EvaluateExpression()

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    Private Function EvaluateExpression() As ResultType
        Try
            Return LamdaExpression.Invoke
        Catch ex As Exception
            ' Any exception from the delegate is swallowed without tracing and replaced by the
            ' helper's default for ResultType.
            Return ExpressionEvaluationHelper.GetDefaultValue(Of ResultType)()
        End Try
    End Function

#End Region ' Methods

End Class
Public Class ExpressionRow
    Inherits DataRow
#Region "Properties"


    Public Property Key As String
    ''' <summary>
    ''' Starts False for every new row.
    ''' </summary>
    Public Property Updated As Boolean = False


#End Region ' Properties

#Region "Methods"

    Public Sub New(builder As DataRowBuilder)
        MyBase.New(builder)
    End Sub

#End Region ' Methods

End Class
Public Class ExpressionTable
    Inherits DataTable
    ''' <summary>
    ''' ConcurrentDictionary permits reads and writes from several threads at once, as the Parallel
    ''' update overrides may perform.
    ''' </summary>
    Protected Data As New ConcurrentDictionary(Of String, ExpressionRow)

#Region "Properties"

    Public Property Symbols As Dictionary(Of String, Object)
    Public Property ValidResultTypes As IEnumerable(Of Type)
    Public Property RowFilterFormula As String = String.Empty
    Public Property RowFilterFormulaErrorString As String = String.Empty


    Protected Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))
    Public Property Control As Control
    Public Property TraceHeader As String = "WBData Table "
    Public Overridable ReadOnly Property TraceString As String
        Get
            Return Trace.CreateString(GeneralFunctions.DataTableToString(Me, TraceHeader))
        End Get
    End Property
    Public Overridable ReadOnly Property ColumnFormulaTraceString As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Returns Nothing for an unknown column name and throws InvalidCastException if the column is
    ''' not an ExpressionColumn.
    ''' </summary>
    Default Public Overridable ReadOnly Property ExprColumn(ColumnName As String) As ExpressionColumn
        Get
            Return DirectCast(Columns(ColumnName), ExpressionColumn)
        End Get
    End Property

#End Region ' Properties

#Region "Methods"

    ''' <summary>
    ''' Every method below is empty in this base, so calling it on a plain ExpressionTable has no
    ''' effect.
    ''' </summary>
    Public Overridable Sub AddColumn(ColumnName As String, Expression As String)
    End Sub
    Public Overridable Sub RemoveColumn(ColumnName As String)
    End Sub
    Public Overridable Sub ParallelUpdateData()
    End Sub
    Public Overridable Sub ParallelUpdateDataByColumn(ColumnsToUpdate As List(Of String))
    End Sub
    Public Overridable Sub UpdateData()
    End Sub
    Public Overridable Sub ParallelUpdateData(RowsToUpdate As ISet(Of String))
    End Sub
    Public Overridable Sub UpdateData(RowsToUpdate As ISet(Of String))
    End Sub
    Public Overridable Sub ParallelUpdateTimespanData()
    End Sub
    Public Overridable Sub UpdateTimespanData()
    End Sub
    Public Overridable Sub ParallelUpdateTimespanData(RowsToUpdate As ISet(Of String))
    End Sub
    Public Overridable Sub UpdateTimespanData(RowsToUpdate As ISet(Of String))
    End Sub
    Public Overridable Sub Compile()
    End Sub
    Public Overridable Sub CompileRowFilterFormula()
    End Sub
    Public Overridable Sub BindData(FilteredWallboardData As wellevex.Client.FilteredWallboardData)
    End Sub
    Public Overridable Sub AddTotalSecondsColumns()
    End Sub
    Public Overridable Sub ResetRowFilter()
    End Sub

#End Region ' Methods

End Class
