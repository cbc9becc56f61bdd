Imports CCServer

''' <summary>The server's command wrapper run asynchronously on the SQL Server stand-in.</summary>
Partial Public Class ServerTests

    ''' <summary>A command started without a callback is ended with its own result, and its time stops then.</summary>
    <Fact>
    Public Sub AnAsynchronousCommandStartedWithoutACallbackIsEndedAndItsTimeStops()
        Using connection As New Data.SqlClient.SqlConnection(_db.ConnectionString)
            connection.Open()
            Using command As New SQLCommand("INSERT INTO Languages (ID, Language, Deleted) VALUES (4741, 'Async', 0)", connection)
                command.EndExecuteNonQuery(command.BeginExecuteNonQuery())
                Dim spent = command.ExecutionTimeSpan
                Threading.Thread.Sleep(50)
                Assert.Equal(spent, command.ExecutionTimeSpan)
            End Using
        End Using
        Assert.Equal({"Async"}, _db.Rows("SELECT Language FROM Languages WHERE ID = 4741"))
    End Sub
End Class
