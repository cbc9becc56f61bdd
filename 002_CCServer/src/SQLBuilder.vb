' Builds parameterized INSERT, UPDATE or DELETE statements for one table from column/value pairs,
' or takes whole statements, and hands them to a single background writer thread that runs them in
' queue order on one shared SqlConnection. Callers fill entries with Add and AddWhere, then call
' Run, which generates the text when entries changed, enqueues the command and, if a peer server
' is set, sends it the text and parameter values as strings. The writer thread is started by the
' first instance. It waits on a shared auto-reset event, which enqueues, a successful reconnect
' and StopSQLWriter set. Each time it wakes, it drains the queue while the connection is open and
' requeues some failed commands until a rerun limit is passed. The queue, connection, events and
' notification timestamps are Shared, so every instance feeds the same writer, while dictionaries
' and the command under construction belong to each instance.
Imports System.Data.SqlClient
Imports System.Threading
''' <summary>
''' Instance members are changed without locking; the shared ConcurrentQueue is the only hand-off
''' between callers and the writer thread.
''' </summary>
Public Class SQLBuilder
    Public Enum SQLType 'das zutreffende SQL Statement ausgeben
        Insert
        Update
        Delete
    End Enum

    ''' <summary>
    ''' The Logic of a where entry is written after its own condition, so it joins that condition to
    ''' the next one, or to the terminator appended by AddWhereToCommand.
    ''' </summary>
    Public Enum SQLLogic 'bei der WhereClause den dan entsprechenden Operator ausgeben
        SQL_AND
        SQL_OR
    End Enum

    ''' <summary>
    ''' WhereClause records which dictionary an entry belongs to; Logic only affects entries added
    ''' through AddWhere.
    ''' </summary>
    Private Structure struct_SQLParameter 'Define Parameters
        Dim Parameter As String
        Dim Val As Object
        Dim WhereClause As Boolean
        Dim Logic As SQLLogic

        Public Overrides Function ToString() As String
            Return $"SQLParameter: {Parameter} Value: {Val} Where: {WhereClause} Logic: {Logic}"
        End Function
    End Structure

    Private _Table As String
    Private _SQLType As SQLType

    ''' <summary>
    ''' Keyed by column name, so adding a column again replaces its value instead of duplicating it;
    ''' the enumeration order of this dictionary gives the column order in the generated text.
    ''' </summary>
    Private _SQLParameters As New Dictionary(Of String, struct_SQLParameter)
    Private _SQLWhereParameters As New Dictionary(Of String, struct_SQLParameter)

    ''' <summary>
    ''' Run enqueues this object and then replaces it with a new one, so the queued command is not
    ''' reused by this builder.
    ''' </summary>
    Private _SQLCommand As New SQLCommand
    ''' <summary>
    ''' Set by Add and AddWhere; Run regenerates text only when it is True. Run does not clear it or
    ''' the dictionaries, so a later Run rebuilds the same statement into the fresh command.
    ''' </summary>
    Private CMDChanged As Boolean = False

    Public Event QueueLengthChanged As EventHandler(Of Integer)
    ''' <summary>
    ''' One connection for all instances; it is created and opened only in ConnectToSQL and assigned
    ''' to each command just before execution.
    ''' </summary>
    Private Shared Connection As SqlConnection
    Private SQLCommandGUID As String = Guid.NewGuid.ToString()
    ''' <summary>
    ''' Shared FIFO drained by the single writer thread; commands requeued after a failure go to the
    ''' back.
    ''' </summary>
    Private Shared MessageQueue As New Collections.Concurrent.ConcurrentQueue(Of SQLCommand)
    ''' <summary>
    ''' Only the instance whose constructor started the writer thread has its HandlingWait and
    ''' Handling counter consulted by the loop.
    ''' </summary>
    Private HandlingWait As New AutoResetEvent(False)
    ''' <summary>
    ''' Queue length at which Response_SQLPerformance is triggered on enqueue.
    ''' </summary>
    Private Const WarningLevel As Integer = 3000
    ''' <summary>
    ''' Used both as the queue length cap, beyond which commands are not enqueued, and by the writer
    ''' loop as a 30000 ms wait for HandlingWait.
    ''' </summary>
    Private Const FailureLevel As Integer = 30000
    ''' <summary>
    ''' The writer loop ends only when this, GlobalElements.ServerStopped and an empty queue hold
    ''' together.
    ''' </summary>
    Public Shared SQLWriterStopped As Boolean = False
    ''' <summary>
    ''' Auto-reset, so several Set calls before one WaitOne release it once; the writer therefore
    ''' drains the whole queue per wake-up.
    ''' </summary>
    Private Shared WaitMessage As New AutoResetEvent(False)
    Private Shared ConnectToSQLLock As New Object
    ''' <summary>
    ''' Starting a day in the past lets the first notification of each kind go out at once.
    ''' </summary>
    Private Shared LastPerformanceSend As DateTime = wellevex.ServerTime.Now.AddDays(-1)
    Private Shared LastFailureSend As DateTime = wellevex.ServerTime.Now.AddDays(-1)
    Private Shared LastStopMessageSend As DateTime = wellevex.ServerTime.Now.AddDays(-1)
    ''' <summary>
    ''' Read and written only inside the SyncLock in StartSQLWriter and never reset, so at most one
    ''' writer thread is started per process.
    ''' </summary>
    Private Shared Running As Boolean = False
    ''' <summary>
    ''' Any value other than SQL_AND maps to OR.
    ''' </summary>
    Private Function SQL_Logic(ByVal Logic As SQLLogic) As String 'gib das entsprechende Logic String aus
        Select Case Logic
            Case SQLLogic.SQL_AND : Return "AND"
            Case Else : Return "OR"
        End Select
    End Function

    ''' <summary>
    ''' The table name is concatenated into the SQL text rather than passed as a parameter, so it
    ''' must already be a valid table reference.
    ''' </summary>
    Public Sub New(ByVal Table As String, Optional ByVal SQLType As SQLType = SQLType.Insert) 'Liste initialisieren
        _Table = Table.Trim
        _SQLType = SQLType
        StartSQLWriter()
    End Sub

    ''' <summary>
    ''' Leaves table and type unset (the type field holds Insert, the enum's zero value);
    ''' CreatCommand runs only after Add or AddWhere, so this form suits AddSQLStatement or the Run
    ''' overloads that take a command.
    ''' </summary>
    Public Sub New()
        StartSQLWriter()
    End Sub

    ''' <summary>
    ''' Locking on the queue object makes the Running check and set atomic across constructors. The
    ''' new thread is a foreground thread, so it keeps the process alive until its loop ends.
    ''' </summary>
    Private Sub StartSQLWriter()
        SyncLock MessageQueue
            If Not Running Then
                Running = True
                Dim T As New Threading.Thread(AddressOf RunSQLWriterLoop)
                T.Name = "SQL writer"
                T.Start()
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Sets the text directly with no parameters; if Add or AddWhere were also called, CreatCommand
    ''' in Run overwrites this text.
    ''' </summary>
    Public Sub AddSQLStatement(ByVal SQL As String) 'Komplettes SQL Statement
        Me._SQLCommand.CommandText = SQL
    End Sub

    ''' <summary>
    ''' A Nothing value is ignored entirely, so the column is left out of INSERT or SET. To write
    ''' NULL, pass DBNull.Value: it is not Nothing, MatchSQLType maps its type name DBNull to
    ''' String, and the value reaches the server as NULL.
    ''' </summary>
    Public Sub Add(ByVal Parameter As String, ByVal Value As Object) 'Parameter Values setzen

        Try
            If Value IsNot Nothing Then
                Dim ParameterToAdd As New struct_SQLParameter

                ParameterToAdd.Parameter = Parameter
                ParameterToAdd.Val = Value
                ParameterToAdd.WhereClause = False
                ParameterToAdd.Logic = SQLLogic.SQL_AND

                ' Adding the same column again replaces the earlier entry in place.
                If Not _SQLParameters.ContainsKey(Parameter) Then
                    Me._SQLParameters.Add(Parameter, ParameterToAdd) 'Eintrag anlegen
                    GlobalElements.StatisticsTrace.Verbose("Inserted ", ParameterToAdd)
                Else
                    Me._SQLParameters(Parameter) = ParameterToAdd 'Eintrag updaten
                    GlobalElements.StatisticsTrace.Verbose("Updated ", ParameterToAdd)
                End If

                CMDChanged = True

            End If
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike Add, a Nothing value is kept and becomes an IS NULL condition in AddWhereToCommand.
    ''' </summary>
    Public Sub AddWhere(ByVal Parameter As String, ByVal Value As Object, ByVal Logic As SQLLogic) 'Parameter Values setzen mit WhereClause

        Try
            Dim ParameterToAdd As New struct_SQLParameter

            ParameterToAdd.Parameter = Parameter
            ParameterToAdd.Val = Value
            ParameterToAdd.WhereClause = True
            ParameterToAdd.Logic = Logic

            If Not _SQLWhereParameters.ContainsKey(Parameter) Then
                Me._SQLWhereParameters.Add(Parameter, ParameterToAdd) 'Eintrag anlegen
                GlobalElements.StatisticsTrace.Verbose("Inserted ", ParameterToAdd)
            Else
                Me._SQLWhereParameters(Parameter) = ParameterToAdd 'Eintrag updaten
                GlobalElements.StatisticsTrace.Verbose("Updated ", ParameterToAdd)
            End If

            CMDChanged = True

        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parameters are added to the current command's collection; Run supplies a new command after
    ''' each execution, so each statement gets one set of parameters.
    ''' </summary>
    Private Sub CreatCommand()
        Dim DataCommand As SqlClient.SqlParameterCollection 'collection of SQL Parameters

        Try
            GlobalElements.StatisticsTrace.Verbose("Create SQL Staement of SQLParameters")
            '---------------------------------------------------------------------------------------------------------------------------
            If _SQLType = SQLType.Insert Then 'INSERT Command  ---------------------------------------------------------------------
                ' Example: Add("A", 1) and Add("B", "x") on table T give INSERT INTO T (A,B)
                ' VALUES (@A,@B); both lists come from the same dictionary, so columns and
                ' placeholders line up.
                Me._SQLCommand.CommandText = "INSERT INTO " & _Table & " ("
                For Each I As struct_SQLParameter In _SQLParameters.Values
                    If I.Val IsNot Nothing Then Me._SQLCommand.CommandText &= I.Parameter & ","
                Next
                ' Left drops the trailing comma left by the loop.
                Me._SQLCommand.CommandText = Left(Me._SQLCommand.CommandText, Me._SQLCommand.CommandText.Length - 1) & ") "

                Me._SQLCommand.CommandText &= "VALUES ("
                For Each I As struct_SQLParameter In _SQLParameters.Values
                    If I.Val IsNot Nothing Then Me._SQLCommand.CommandText &= "@" & I.Parameter & ","
                Next
                Me._SQLCommand.CommandText = Left(Me._SQLCommand.CommandText, Me._SQLCommand.CommandText.Length - 1) & ")"

                DataCommand = Me._SQLCommand.Parameters

                For Each I As struct_SQLParameter In _SQLParameters.Values
                    If I.Val IsNot Nothing Then
                        ' The parameter name has no @ prefix while the text uses @A; TraceCommand
                        ' handles names with and without the prefix.
                        Dim cell As New Data.SqlClient.SqlParameter
                        With cell
                            .ParameterName = I.Parameter
                            If I.Val Is Nothing Then
                                .DbType = Data.DbType.Object
                                .Value = DBNull.Value
                            Else
                                ' The DbType comes from the runtime type of the value via
                                ' MatchSQLType.
                                .DbType = MatchSQLType(I.Val.GetType)
                                .Value = I.Val
                            End If

                            .Value = I.Val
                        End With
                        Me._SQLCommand.Parameters.Add(cell)
                    End If
                Next

                '---------------------------------------------------------------------------------------------------------------------------
            End If

            'UPDATE Command   ---------------------------------------------------------------------------------------------------------
            If _SQLType = SQLType.Update Then
                ' Example: Add("Name", "x") and AddWhere("Id", 5, SQL_AND) on table T give UPDATE
                ' T SET Name=@Name WHERE Id=@WId AND  1 = 1.
                Me._SQLCommand.CommandText = "UPDATE " & _Table & " SET "

                For Each I As struct_SQLParameter In _SQLParameters.Values
                    If I.Val IsNot Nothing Then
                        If Not I.WhereClause Then 'Nur die Spalten zur Updaterung zuweisen, die Where Klausel wird in der WhereClause() zugewiesen
                            Me._SQLCommand.CommandText &= I.Parameter & "=@" & I.Parameter & ","
                        End If
                    End If
                Next
                ' Removes the trailing comma of the last SET assignment.
                Me._SQLCommand.CommandText = Left(Me._SQLCommand.CommandText, Me._SQLCommand.CommandText.Length - 1)

                'Hier kennen wir keine Where Klausel, deshalb einfach eine weitere Prozedur dafür verwenden
                AddWhereToCommand()
                '---------------------------------------------------------------------------------------------------------------------------
            End If

            'DELETE Command     -------------------------------------------------------------------------------------------------------
            If _SQLType = SQLType.Delete Then
                ' Without any AddWhere entry, no WHERE is appended and the statement applies to
                ' every row of the table.
                Me._SQLCommand.CommandText = "DELETE FROM " & _Table

                'Hier kennen wir keine Where Klausel, deshalb einfach eine weitere Prozedur dafür verwenden
                AddWhereToCommand()
                '---------------------------------------------------------------------------------------------------------------------------
            End If

        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by Update and Delete. It appends the WHERE clause, then adds the SET parameters under
    ''' their own names and the where parameters with the W prefix.
    ''' </summary>
    Private Sub AddWhereToCommand() '...wird falls ein neues Kommando kreiert wird einfach angehängt.
        Dim DataCommand As SqlClient.SqlParameterCollection 'collection of SQL Parameters

        Try
            'Jetzt, da die Updatecolumns zugewiesen sind, kann noch die Where Klausel zusammengebastelt werden
            Dim Condition As String = String.Empty
            ' Each condition ends with its own AND or OR, so a term is appended after the last
            ' one: 1 = 1 after AND and 1 = 0 after OR, which leave the result of the preceding
            ' conditions unchanged. Example: A OR-ed with B gives A=@WA OR B=@WB OR  1 = 0.
            Dim Terminator As String = " 1 = 1"
            For Each I As struct_SQLParameter In _SQLWhereParameters.Values
                If I.WhereClause Then
                    If I.Val IsNot Nothing Then
                        Condition = Condition & I.Parameter & "=@W" & I.Parameter & " " & SQL_Logic(I.Logic) & " "
                    Else
                        ' A Nothing value is tested with IS NULL; its W parameter is still added
                        ' as DBNull below, though the text does not reference it.
                        Condition = Condition & I.Parameter & " is null " & SQL_Logic(I.Logic) & " "
                    End If
                    ' Only the last entry's Logic decides the terminator, matching the operator
                    ' left at the end of Condition.
                    Terminator = If(I.Logic = SQLLogic.SQL_OR, " 1 = 0", " 1 = 1")
                End If
            Next

            'Saubere Condition zusammenbauen
            If Condition.Length > 0 Then Me._SQLCommand.CommandText = Me._SQLCommand.CommandText & " WHERE " & Condition & Terminator

            'Jetzt werden noch die normalen Parameter zugewiesen
            DataCommand = Me._SQLCommand.Parameters

            For Each I As struct_SQLParameter In _SQLParameters.Values
                If I.Val IsNot Nothing Then
                    Dim cell As New Data.SqlClient.SqlParameter
                    With cell
                        .ParameterName = I.Parameter
                        If I.Val Is Nothing Then
                            .DbType = Data.DbType.Object
                            .Value = DBNull.Value
                        Else
                            .DbType = MatchSQLType(I.Val.GetType)
                            .Value = I.Val
                        End If

                    End With
                    Me._SQLCommand.Parameters.Add(cell)
                End If
            Next

            'Jetzt kommen noch die WhereParameters
            For Each I As struct_SQLParameter In _SQLWhereParameters.Values
                Dim cell As New Data.SqlClient.SqlParameter
                With cell
                    ' The W prefix matches the @W placeholders written into Condition.
                    .ParameterName = "W" & I.Parameter
                    If I.Val Is Nothing Then
                        .DbType = Data.DbType.Object
                        .Value = DBNull.Value
                    Else
                        .DbType = MatchSQLType(I.Val.GetType)
                        .Value = I.Val
                    End If
                End With
                Me._SQLCommand.Parameters.Add(cell)
            Next
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Matches on the type's full name without the System. prefix; e.g. System.Int32 becomes Int32,
    ''' giving DbType.Int32. Types not listed, such as System.Decimal or System.Boolean, fall to
    ''' Case Else and are sent as DbType.String.
    ''' </summary>
    Private Function MatchSQLType(ByVal T As Type) As Data.DbType
        Select Case T.ToString.Replace("System.", "")
            Case "Integer" : Return Data.DbType.Int32
            Case "Int16" : Return Data.DbType.Int16
            Case "Int32" : Return Data.DbType.Int32
            Case "Long" : Return Data.DbType.Int64
            Case "Int64" : Return Data.DbType.Int64
            Case "Byte[]" : Return Data.DbType.Binary
            Case "Object" : Return Data.DbType.Binary
            Case "Char" : Return Data.DbType.String
            Case "DateTime" : Return Data.DbType.DateTime
            Case "Date" : Return Data.DbType.DateTime
            Case "Byte" : Return Data.DbType.Byte
            Case "Double" : Return Data.DbType.Double
            Case "Single" : Return Data.DbType.Single
            Case "String" : Return Data.DbType.String
            Case Else : Return Data.DbType.String
        End Select
    End Function

    ''' <summary>
    ''' Runs the build, enqueue and optional peer replication for this builder's command, then
    ''' starts a new command for the next statement.
    ''' </summary>
    Public Sub Run() 'Ausführen des SQL Kommandos ---------------------------------------------------------------------------
        Dim NewCommand As SQLCommand

        Try
            ' CreatCommand runs only when Add or AddWhere marked a change, so a statement given
            ' whole through AddSQLStatement goes out as set.
            If CMDChanged Then CreatCommand()  'Kommando anlegen (not for a statement given whole by AddSQLStatement)

            NewCommand = Me._SQLCommand
            ' Replaces any timeout the command already had with the configured value.
            NewCommand.CommandTimeOut = GlobalElements.SQLCommandTimeout

            ' Local queueing happens before the peer message, so a failing peer send does not keep
            ' the statement from being executed here.
            EnqueueCommand(NewCommand) 'New set Command to Queue

            If GlobalElements.MasterStandby_PeerServer IsNot Nothing Then

                Dim SyncMessage As New VellaTo.Synchronisation.MSG_Sync_SQLStatement

                With NewCommand
                    SyncMessage.SQLCommand = .CommandText
                    For Each p As SqlParameter In .Parameters
                        Dim sp As New VellaTo.GeneralDefinitions.Struct_SQLParameter
                        sp.Name = p.ParameterName
                        ' SqlDbType follows from the DbType set earlier (DateTime to DateTime,
                        ' Double to Float, Single to Real), so these branches turn values into
                        ' text that does not depend on the local culture.
                        If (p.SqlDbType = SqlDbType.Date) Or (p.SqlDbType = SqlDbType.DateTime) Or (p.SqlDbType = SqlDbType.DateTime2) Then
                            sp.Value = GeneralFunctions.IndependentSQLTimeFormat(CDate(p.Value))
                        ElseIf p.SqlDbType = SqlDbType.Float Then
                            ' Example: 1.5 becomes "1.5" under the invariant culture, even where
                            ' the local culture would write "1,5".
                            sp.Value = Convert.ToDouble(p.Value).ToString(Globalization.CultureInfo.InvariantCulture) 'auch Double kann Kommata oder Punkte als Trennungszeichen haben. Daher standartisieren
                        ElseIf p.SqlDbType = SqlDbType.Real Then
                            sp.Value = Convert.ToSingle(p.Value).ToString(Globalization.CultureInfo.InvariantCulture) ' Single = Real
                        Else
                            ' For DBNull values, ToString gives an empty string, so null where
                            ' parameters travel as empty text together with their DataType.
                            sp.Value = p.Value.ToString
                        End If
                        sp.DataType = p.SqlDbType.ToString
                        ' Keyed by parameter name, matching the unique names of SET parameters and
                        ' W-prefixed where parameters.
                        SyncMessage.SQLParameters.Add(sp.Name, sp)
                    Next
                End With

                GlobalElements.MasterStandby_PeerServer.Send_Message(SyncMessage, True)

            End If

            ' A new command keeps later Add calls from altering the object now in the queue.
            Me._SQLCommand = New SQLCommand 'reinit command
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Executes a prepared command as given: no text is built and nothing is sent to the peer
    ''' server.
    ''' </summary>
    Public Sub Run(ByVal Command As SQLCommand)
        Command.CommandTimeOut = GlobalElements.SQLCommandTimeout
        EnqueueCommand(Command)
    End Sub

    ''' <summary>
    ''' Wraps a plain SqlCommand in the queue's command type, then queues it like the other
    ''' overload, without peer replication.
    ''' </summary>
    Public Sub Run(ByVal Command As SqlClient.SqlCommand)
        Dim NewCommand As New SQLCommand(Command)
        NewCommand.CommandTimeOut = GlobalElements.SQLCommandTimeout
        EnqueueCommand(NewCommand) 'New set Command to Queue
    End Sub

    ''' <summary>
    ''' Example: with 2999 queued, enqueueing makes 3000, which reaches WarningLevel and calls
    ''' Response_SQLPerformance. Going from 29999 to 30000 calls Response_SQLStopWriting. From 30000
    ''' on, the command is not enqueued at all.
    ''' </summary>
    Private Sub EnqueueCommand(ByVal Command As SQLCommand)
        Dim NewLength As Integer
        Dim Length As Integer
        Try
            If MessageQueue.Count < FailureLevel Then 'So lange die Queue noch nicht komplett voll ist, können die Commands immer enqueued werden
                Length = MessageQueue.Count
                MessageQueue.Enqueue(Command)
                NewLength = MessageQueue.Count
                ' Checks fire only if the count observed after enqueueing grew; a concurrent
                ' dequeue by the writer can hide the growth.
                If Length < NewLength Then
                    If NewLength >= FailureLevel Then
                        Response_SQLStopWriting()
                    Else
                        If NewLength >= WarningLevel Then Response_SQLPerformance()
                    End If
                End If
                TraceCommand("En-Queued (" & MessageQueue.Count.ToString.PadLeft(4) & ")", Command)
            Else
                ' The command is dropped here: only the notification and trace happen.
                Response_SQLStopWriting()
            End If
            ' Signals even when the command was dropped, so the writer wakes and works down the
            ' backlog.
            WaitMessage.Set()

        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only wakes the writer and sets the flag; the loop keeps running until the server is stopped
    ''' and the queue is empty.
    ''' </summary>
    Public Shared Sub StopSQLWriter()
        SQLWriterStopped = True 'interupts the task at the next display.
        WaitMessage.Set()
    End Sub


    Public Shared Function StatementCount() As Integer
        Return MessageQueue.Count
    End Function

    Private Handling As Integer = 0
    ''' <summary>
    ''' Counter of callers that want the writer to pause. Setting True increments it and setting
    ''' False decrements it; reaching zero signals HandlingWait. ForceHandling zeroes it at once.
    ''' Example: two callers set True, making it 2, and the loop waits; both set False, making it 0,
    ''' and the loop resumes.
    ''' </summary>
    Public Property HandleMessages(Optional ForceHandling As Boolean = False) As Boolean
        Get
            Return Handling = 0
        End Get
        Set(value As Boolean)
            Try
                If Not ForceHandling Then
                    If value Then Threading.Interlocked.Increment(Handling) Else Threading.Interlocked.Decrement(Handling)
                    If Handling = 0 Then HandlingWait.Set()
                Else
                    Threading.Interlocked.Exchange(Handling, 0)
                    HandlingWait.Set()
                End If
            Catch ex As Exception
                GlobalElements.StatisticsTrace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Runs on the thread started in StartSQLWriter. It sleeps on WaitMessage, then either starts a
    ''' reconnect or executes every queued command while the connection stays open.
    ''' </summary>
    Public Sub RunSQLWriterLoop() 'Hauptfunktion: Niedrigste Priorität

        Try
            Do
                Try
                    If WaitMessage.WaitOne Then
                        GlobalElements.StatisticsTrace.Verbose("Handling started: BySet")
                    Else
                        GlobalElements.StatisticsTrace.Verbose("Handling started: ByTimer")
                    End If
                    ' When the connection is not open, the reconnect runs in the background and
                    ' the loop goes back to waiting. A reconnect that opens the connection signals
                    ' the event; otherwise queued statements stay put until the next enqueue or
                    ' StopSQLWriter signals the event again.
                    If Connection Is Nothing OrElse Not Connection.State = ConnectionState.Open Then
                        ' Reconnecting runs on a task so the writer thread is not blocked by Open;
                        ' ConnectToSQL's TryEnter keeps concurrent attempts from overlapping.
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      ConnectToSQL()
                                                  Catch ex As Exception
                                                      GlobalElements.StatisticsTrace.Error(ex)
                                                  End Try
                                              End Sub)
                    Else
                        Do 'Nur so lange handelt er, wie nicht gestoppt ist, ConnectToSQL noch nicht anfängt und noch was zutun ist
                            Try
                                If Me.HandleMessages = False Then
                                    GlobalElements.StatisticsTrace.Verbose("Handling of synchronous DB connect, wait for statements to be finished")
                                    ' Waits at most FailureLevel milliseconds (30 s) for the
                                    ' pausing callers, then goes on either way.
                                    If HandlingWait.WaitOne(FailureLevel) Then
                                        GlobalElements.StatisticsTrace.Verbose("Handling proceeded after synchronous DB connect: BySet")
                                    Else
                                        GlobalElements.StatisticsTrace.Verbose("Handling proceeded after synchronous DB connect: ByTimer")
                                    End If
                                    ' Forced to zero even after a timeout, so callers that never
                                    ' set False cannot stall the writer beyond one wait.
                                    Handling = 0
                                End If

                                If MessageQueue.Count > 0 Then
                                    Dim command As SQLCommand = Nothing
                                    If MessageQueue.TryDequeue(command) Then
                                        Try
                                            ' Commands with Nothing or empty text are dequeued and
                                            ' discarded without execution.
                                            If command IsNot Nothing AndAlso Not String.IsNullOrEmpty(command.CommandText) Then

                                                ' The connection is bound at execution time, so
                                                ' commands queued before a reconnect use the current
                                                ' connection.
                                                command.Connection = Connection
                                                ' if not already done (potentially changed for e.g. opening/closing shift), set default command timeout
                                                If command.CommandTimeOut < (command.ExecutionCount + 1) * GlobalElements.DefaultSQLTimeout Then command.CommandTimeOut = (command.ExecutionCount + 1) * GlobalElements.DefaultSQLTimeout
                                                command.ExecuteNonQuery()
                                                TraceCommand("De-Queued (" & MessageQueue.Count.ToString.PadLeft(4) & ",[" & command.ExecutionTimeSpan.ToString & "]," & command.ExecutionCount & ")", command)
                                            End If
                                        Catch ex1 As SqlException
                                            ' A SqlException with Number 102 is dropped without
                                            ' logging. For others, a parameter dump and error are
                                            ' written, but only messages containing TIMEOUT or
                                            ' PRIMARY lead to a requeue or a final failure report.
                                            If ex1.Number <> 102 Then 'Only for wrong entries, messages should be recored
                                                If command IsNot Nothing Then

                                                    WriteStatementAnalysis(command)

                                                    GlobalElements.StatisticsTrace.Error("Invoked (", command.ExecutionCount.ToString.PadLeft(4), ") -> ", command.CommandText, ex1)
                                                    If ex1.ToString.ToUpper.Contains("TIMEOUT") Or ex1.ToString.ToUpper.Contains("PRIMARY") Then
                                                        ' Once ExecutionCount exceeds DefaultSQLReruns, the
                                                        ' command is given up and reported rather than
                                                        ' requeued.
                                                        If command.ExecutionCount > GlobalElements.DefaultSQLReruns Then
                                                            TraceCommand("Permanent lost SQL: (" & MessageQueue.Count & "," & command.ExecutionCount & ")", command)
                                                            Response_SQLFailure(ex1)
                                                        Else
                                                            TraceCommand("Requeue failed SQL: (" & MessageQueue.Count & "," & command.ExecutionCount & ")", command)
                                                            ' Requeued at the back of the queue, so statements
                                                            ' queued later can run before this retry.
                                                            EnqueueCommand(command)
                                                        End If
                                                    End If
                                                End If
                                                GlobalElements.StatisticsTrace.Error(ex1)
                                                TraceCommand("Exception for SQL " & command.CommandText & " containing Parameters: ", command)
                                            End If
                                        Catch ex2 As InvalidOperationException 'Application needs to be restarted, perhaps network is not
                                            If command IsNot Nothing Then
                                                If command.ExecutionCount > GlobalElements.DefaultSQLReruns Then
                                                    TraceCommand("Permanent lost SQL: (" & MessageQueue.Count & "," & command.ExecutionCount & ")", command)
                                                    Response_SQLFailure(ex2)
                                                Else
                                                    TraceCommand("Requeue failed SQL: (" & MessageQueue.Count & "," & command.ExecutionCount & ")", command)
                                                    EnqueueCommand(command)
                                                End If
                                                'Reconnect to SQL
                                                If Connection IsNot Nothing AndAlso Not Connection.State = ConnectionState.Open Then
                                                    Task.Factory.StartNew(Sub()
                                                                              Try
                                                                                  ConnectToSQL()
                                                                              Catch ex As Exception
                                                                                  GlobalElements.StatisticsTrace.Error(ex)
                                                                              End Try
                                                                          End Sub)
                                                End If

                                            End If
                                            GlobalElements.StatisticsTrace.Error(command.CommandText, ex2)
                                            TraceCommand("Exception for SQL " & command.CommandText & " containing Parameters: ", command)
                                        Catch ex3 As Exception
                                            ' Any other exception also leads to a retry or to
                                            ' giving up by the rerun limit; failures in that
                                            ' handling are logged and do not end the loop.
                                            If command IsNot Nothing Then
                                                Try
                                                    If command.ExecutionCount > GlobalElements.DefaultSQLReruns Then
                                                        TraceCommand("Permanent lost SQL: (" & MessageQueue.Count & "," & command.ExecutionCount & ")", command)
                                                        Response_SQLFailure(ex3)
                                                    Else
                                                        TraceCommand("Requeue failed SQL: (" & MessageQueue.Count & "," & command.ExecutionCount & ")", command)
                                                        EnqueueCommand(command)
                                                    End If
                                                Catch ex4 As Exception
                                                    GlobalElements.StatisticsTrace.Error(ex4)
                                                End Try
                                            End If
                                            GlobalElements.StatisticsTrace.Error(command.CommandText, ex3)
                                            TraceCommand("Exception for SQL " & command.CommandText & " containing Parameters: ", command)
                                        End Try

                                        ' Raised with a Nothing sender on the writer thread after
                                        ' each dequeue, and only on the instance running this
                                        ' loop, so handlers attached to other instances are not
                                        ' called.
                                        RaiseEvent QueueLengthChanged(Nothing, MessageQueue.Count)
                                    Else
                                        ' TryDequeue failed despite a positive count; leaving the
                                        ' inner loop returns the writer to waiting.
                                        GlobalElements.StatisticsTrace.Info("Dequeue of empty Queue not possible")
                                        Exit Do
                                    End If
                                End If
                            Catch ex As Exception
                                GlobalElements.StatisticsTrace.Error(ex)
                            End Try
                        Loop Until MessageQueue.Count = 0 Or Connection.State <> ConnectionState.Open 'Solange die Connection OK ist und Nachrichten anliegen, gib Abarbeitung nicht frei
                    End If
                Catch ex As Exception
                    GlobalElements.StatisticsTrace.Error(ex)
                End Try
            Loop Until GlobalElements.ServerStopped AndAlso SQLWriterStopped AndAlso MessageQueue.Count = 0
            GlobalElements.StatisticsTrace.Info("SQL Writer Stopped")
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' TryEnter does not block: if a reconnect is already running, this call returns at once
    ''' instead of opening the connection a second time.
    ''' </summary>
    Private Sub ConnectToSQL()
        If Monitor.TryEnter(ConnectToSQLLock) Then
            Try
                If Connection Is Nothing Then
                    GlobalElements.StatisticsTrace.Info("Reopen SQL Conection. Last State unconnected")
                    ' The connection string comes from GlobalElements with
                    ' MultipleActiveResultSets enabled.
                    Connection = New SqlConnection(GlobalElements.SQLConnectionString & ";MultipleActiveResultSets=True")
                Else
                    GlobalElements.StatisticsTrace.Info("Reopen SQL Conection. Last State ", Connection.State)
                End If

                GlobalElements.StatisticsTrace.Info("Reopen SQL Conection. Last State ", Connection.State)
                ' Only Closed or Broken connections are opened; other states are left alone.
                If Connection.State = ConnectionState.Closed Or Connection.State = ConnectionState.Broken Then
                    Connection.Open() 'Connection aufmachen
                    ' Wakes the writer so statements queued during the outage run right after the
                    ' connection opens.
                    WaitMessage.Set()
                End If
            Catch ex As Exception
                ' A failed open is only logged; the writer tries again at its next wake-up while
                ' the connection is not open.
                GlobalElements.StatisticsTrace.Error(ex)
            Finally
                Monitor.Exit(ConnectToSQLLock)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' The admin message and event log entry go out at most once per 10 minutes. Example: sent at
    ''' 10:00, the next is possible from 10:10. The trace line at the end is written on every call.
    ''' </summary>
    Private Sub Response_SQLPerformance()
        If (wellevex.ServerTime.Now - LastPerformanceSend).TotalMinutes >= 10 Then

            LastPerformanceSend = wellevex.ServerTime.Now

            Dim Warning As New VellaTo.AdministratorMessaging.MSG_Admin_GeneralInfo
            With Warning
                .InfoType = "SQLPERFORMANCE"
                .InfoHead = "INFO"
                .InfoText = Nothing
            End With
            VellaTo.EventLogWriter.WriteEventLog(VellaTo.EventLogWriter.LogSources.MCCCoreServer, VellaTo.GeneralEnums.EventLogID.SQLServerPerformanceLow, Environment.MachineName & "(" & StatementCount() & ")")
            GlobalElements.SendOrStoreAdminMessage(Warning)
        End If
        GlobalElements.StatisticsTrace.Info("SQL Writer performance low. Warning level reached [", WarningLevel, "]")
    End Sub

    ''' <summary>
    ''' Same 10-minute limit as the performance warning; the exception itself is only traced, not
    ''' passed to SendAdminSQLFailure.
    ''' </summary>
    Private Sub Response_SQLFailure(ByVal ex As Exception)
        If (wellevex.ServerTime.Now - LastFailureSend).TotalMinutes >= 10 Then
            LastFailureSend = wellevex.ServerTime.Now
            GlobalElements.SendAdminSQLFailure(Nothing)
        End If
        GlobalElements.StatisticsTrace.Info("SQL Writer command failed permanently. ", ex)
    End Sub

    ''' <summary>
    ''' Rate-limited like the other responses; called both when the queue reaches FailureLevel and
    ''' for each command refused above it.
    ''' </summary>
    Private Sub Response_SQLStopWriting()
        If (wellevex.ServerTime.Now - LastStopMessageSend).TotalMinutes >= 10 Then
            LastStopMessageSend = wellevex.ServerTime.Now
            GlobalElements.SendAdminSQLStopStatistics()
        End If
        GlobalElements.StatisticsTrace.Info("SQL Writer stopped. Failure level reached [", FailureLevel, "]")
    End Sub

    ''' <summary>
    ''' Unwraps the queue command to its SqlCommand and traces that; errors are logged so tracing
    ''' never breaks queue handling.
    ''' </summary>
    Public Sub TraceCommand(ByVal Trailer As String, ByVal MyCommand As SQLCommand)
        Try
            TraceCommand(Trailer, MyCommand.Command)
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    Public Sub TraceCommand(ByVal Trailer As String, ByVal MyCommand As SqlClient.SqlCommand)
        Dim TextToTrace As String
        Dim CommandToTrace As String

        Try
            If wellevex.Tracing.TraceSwitches.StatisticsTraceSwitch.Level = TraceLevel.Verbose Then
                TextToTrace = Trailer & "  SQL Command [" & MyCommand.CommandTimeout & " s] with Statement "
                CommandToTrace = MyCommand.CommandText.ToUpper
                For Each p As SqlClient.SqlParameter In MyCommand.Parameters
                    ' Names built in this class have no @, so it is added before searching; names
                    ' that already carry @ are replaced as they are.
                    If Not p.ParameterName.Contains("@") Then 'Null Value Zuweisungen von der Parameterliste rausnehemen.
                        If p.Value IsNot Nothing Then
                            CommandToTrace = CommandToTrace.Replace("@" & p.ParameterName.ToUpper, p.Value.ToString)
                        Else
                            CommandToTrace = CommandToTrace.Replace("@" & p.ParameterName, String.Empty)
                        End If
                    Else
                        If p.Value IsNot Nothing Then
                            CommandToTrace = CommandToTrace.Replace(p.ParameterName.ToUpper, p.Value.ToString)
                        Else
                            CommandToTrace = CommandToTrace.Replace(p.ParameterName, String.Empty)
                        End If
                    End If
                Next
                GlobalElements.StatisticsTrace.Info(TextToTrace, CommandToTrace)
            End If
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called only for failed SqlExceptions. It writes one line per parameter: name right-aligned
    ''' to 100 characters, declared size and value, so the values that failed can be read in the
    ''' error log.
    ''' </summary>
    Private Sub WriteStatementAnalysis(ByVal Command As SQLCommand)
        Dim Dump As String
        Try
            Dump = Environment.NewLine
            For Each p As SqlClient.SqlParameter In Command.Parameters
                Dump &= String.Format("{0}[{1}] :: {2}", p.ParameterName.PadLeft(100, " "c), p.Size, p.Value) & Environment.NewLine
            Next
            GlobalElements.StatisticsTrace.Error(Dump)
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub
End Class
