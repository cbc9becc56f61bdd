''' <summary>
''' Wraps a SqlClient.SqlCommand so callers use the same members, while the wrapper also counts
''' executions and times them with one Stopwatch. The constructors either create the inner command
''' or take one that is passed in, and Dispose then disposes that command. The synchronous Execute
''' methods start and stop the timer around the call. The asynchronous pair starts the timer in
''' BeginExecuteNonQuery and stops it only in EndExecuteNonQuery, so both must be called, in that
''' order, for the time to be recorded.
''' </summary>
Public Class SQLCommand
    Implements IDisposable

    Private MyCommand As SqlClient.SqlCommand
    ''' <summary>
    ''' This Stopwatch is never reset, so Elapsed adds up over all executions of this instance: runs
    ''' of 30 ms and then 50 ms give an ExecutionTime of 80.
    ''' </summary>
    Private StopWatch As New Stopwatch
    ''' <summary>
    ''' This exposes the inner command; anything executed directly through it is neither counted nor
    ''' timed.
    ''' </summary>
    Public ReadOnly Property Command As SqlClient.SqlCommand
        Get
            Return MyCommand
        End Get
    End Property
    Sub New()
        MyCommand = New SqlClient.SqlCommand
    End Sub
    Sub New(cmdText As String)
        MyCommand = New SqlClient.SqlCommand(cmdText)
    End Sub
    Sub New(cmdText As String, Connection As SqlClient.SqlConnection)
        MyCommand = New SqlClient.SqlCommand(cmdText, Connection)
    End Sub
    Sub New(cmdText As String, Connection As SqlClient.SqlConnection, transaction As SqlClient.SqlTransaction)
        MyCommand = New SqlClient.SqlCommand(cmdText, Connection, transaction)
    End Sub
    Sub New(SQLCommand As SqlClient.SqlCommand)
        Me.MyCommand = SQLCommand
    End Sub
    Property CommandText() As String
        Get
            Return MyCommand.CommandText
        End Get
        Set(value As String)
            MyCommand.CommandText = value
        End Set
    End Property
    ReadOnly Property Parameters As SqlClient.SqlParameterCollection
        Get
            Return MyCommand.Parameters
        End Get
    End Property
    Private _disposed As Boolean = False

    ''' <summary>
    ''' The _disposed flag makes repeated calls do nothing, the inner command is disposed only when
    ''' disposing is True, and any exception is swallowed.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Try
            If Not _disposed Then
                If disposing Then
                    If MyCommand IsNot Nothing Then MyCommand.Dispose()
                End If
                _disposed = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Try
            Dispose(True)
            GC.SuppressFinalize(Me)
        Catch ex As Exception

        End Try
    End Sub
    Function BeginExecuteNonQuery() As IAsyncResult
        ' The count goes up before the inner call, so an execution that throws is still counted.
        _ExecutionCount += 1
        StopWatch.Start()
        BeginExecuteNonQuery = MyCommand.BeginExecuteNonQuery()
    End Function
    Function BeginExecuteNonQuery(callback As AsyncCallback, stateObject As Object) As IAsyncResult
        _ExecutionCount += 1
        StopWatch.Start()
        BeginExecuteNonQuery = MyCommand.BeginExecuteNonQuery(callback, stateObject)
    End Function
    Function ExecuteNonQuery() As Integer
        _ExecutionCount += 1
        StopWatch.Start()
        ExecuteNonQuery = MyCommand.ExecuteNonQuery()
        StopWatch.Stop()
    End Function
    Function ExecuteReader() As SqlClient.SqlDataReader
        _ExecutionCount += 1
        StopWatch.Start()
        ExecuteReader = MyCommand.ExecuteReader()
        StopWatch.Stop()
    End Function
    Public Property CommandType As CommandType
        Get
            Return MyCommand.CommandType
        End Get
        Set(value As CommandType)
            MyCommand.CommandType = value
        End Set
    End Property
    ReadOnly Property ExecutionTime As Double
        Get
            ' ElapsedMilliseconds holds whole milliseconds, so fractions are lost;
            ' ExecutionTimeSpan keeps the full precision.
            Return StopWatch.ElapsedMilliseconds
        End Get
    End Property
    ReadOnly Property ExecutionTimeSpan As TimeSpan
        Get
            Return StopWatch.Elapsed
        End Get
    End Property
    Public Property Connection As SqlClient.SqlConnection
        Get
            Return MyCommand.Connection
        End Get
        Set(value As SqlClient.SqlConnection)
            MyCommand.Connection = value
        End Set

    End Property
    Public Property CommandTimeOut As Integer
        Get
            Return MyCommand.CommandTimeout
        End Get
        Set(value As Integer)
            MyCommand.CommandTimeout = value
        End Set
    End Property
    Sub EndExecuteNonQuery(asyncResult As IAsyncResult)

        ' The affected-row count returned by the inner call is not passed back to the caller.
        MyCommand.EndExecuteNonQuery(asyncResult)
        StopWatch.Stop()

    End Sub
    Private _ExecutionCount As Integer
    ReadOnly Property ExecutionCount As Integer
        Get
            Return _ExecutionCount
        End Get
    End Property
End Class
