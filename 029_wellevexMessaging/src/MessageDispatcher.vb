' Routes received byte payloads to handler methods found by reflection, runs queued work on
' dedicated threads, and sends one message over a new TCP connection. MessageDispatcher scans a
' handler object once when it is built and compiles one delegate per message ID. Dispatch picks
' the delegate by ID and decompresses deflated payloads first. Each queue class starts its own
' above-normal-priority thread, which drains a concurrent queue whenever Enqueue signals an
' AutoResetEvent. SingleMessageSender connects on a background task, sends its message, and passes
' the answer to a MessageDispatcher. It raises AnswerHandled when the exchange ends, either with
' an answer or with a final failure.
Imports System.Linq.Expressions
Imports System.Reflection
Imports System.Threading
Imports wellevex.Messaging.Serializer
Imports wellevex.Tracing

Public Class MessageDispatcher
    Private ReadOnly traceLog As Trace
    ''' <summary>
    ''' Maps a message ID, taken from MessageSerializer.MessageIDs, to a compiled delegate that
    ''' deserializes raw bytes and calls the matching handler method. It is filled only in the
    ''' constructor.
    ''' </summary>
    Public ReadOnly HandlerMappings As Dictionary(Of Int16, Action(Of Byte())) = New Dictionary(Of Short, Action(Of Byte()))
    Private ReadOnly Serializer As MessageSerializer

    Public Sub New(MessageHandler As Object, Trace As Trace)
        traceLog = Trace
        Trace.Info("Create message dispatcher")
        Serializer = New MessageSerializer(Trace)
        ' The mappings must exist before the count is traced on the next line.
        CreateHandlerMappings(MessageHandler)
        Trace.Info("Message types: ", HandlerMappings.Count)
    End Sub

    Private Sub CreateHandlerMappings(ByVal MessageHandler As Object)
        Try
            ' GetMethods returns public methods only, so a HandleMessage overload that is not
            ' public is never mapped.
            For Each Method In MessageHandler.GetType.GetMethods
                AddHandlerMapping(MessageHandler, Method)
            Next
        Catch ex As Exception
            traceLog.Error(ex)
        End Try
    End Sub

    Private Sub AddHandlerMapping(ByVal MessageHandler As Object, ByVal Method As MethodInfo)
        ' This per-method Try means one method that fails to map is logged and the remaining
        ' methods are still scanned.
        Try
            ' A method is mapped only if it is named HandleMessage, has exactly one parameter, and
            ' that parameter's type has an ID in MessageSerializer.MessageIDs. Other methods are
            ' skipped silently.
            If Method.Name = "HandleMessage" Then
                Dim params = Method.GetParameters
                If params IsNot Nothing AndAlso params.Length = 1 Then
                    Dim MessageType As Type = params(0).ParameterType
                    If MessageSerializer.MessageIDs.ContainsKey(MessageType) Then
                        ' The expression tree below compiles to bytes =>
                        ' handler.HandleMessage(DeserializeAndTrace(Of T)(bytes, traceLog)). Each
                        ' dispatch then runs as a compiled delegate call rather than a
                        ' MethodInfo.Invoke.
                        Dim InputExpression As ParameterExpression = Expression.Parameter(GetType(Byte()))
                        Dim DeserializeExpression As MethodCallExpression = Expression.Call(
                            MessageSerializer.DeserializeAndTraceMethodInfo.MakeGenericMethod(MessageType),
                            InputExpression,
                            Expression.Constant(traceLog)
                        )
                        Dim HandleMessageExpression As MethodCallExpression = Expression.Call(
                            Expression.Constant(MessageHandler),
                            Method,
                            DeserializeExpression
                        )
                        Dim MessageID As Short = MessageSerializer.MessageIDs(MessageType)
                        Dim Value As Action(Of Byte()) = CType(
                            Expression.Lambda(HandleMessageExpression, InputExpression).Compile, Action(Of Byte())
                        )
                        ' When two overloads map to the same ID, the first one found is kept and
                        ' the later one is only logged.
                        If Not HandlerMappings.ContainsKey(MessageID) Then
                            HandlerMappings.Add(MessageID, Value)
                        Else
                            traceLog.Info("HandlerMappings already contains messagehandler with tag ", MessageID)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            traceLog.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A missing handler, an unsupported serializer type, or a Nothing message is logged and
    ''' dropped. Handler exceptions are caught and logged here, so they never reach the caller.
    ''' </summary>
    Public Sub Dispatch(ByVal Message As MessageToDeserialize)
        Try
            If Message IsNot Nothing Then
                If HandlerMappings.ContainsKey(Message.MessageID) Then
                    If Message.SerializerType = SerializerType.TaggedProtoBuf Then
                        HandlerMappings(Message.MessageID).Invoke(Message.Message)
                    ElseIf Message.SerializerType = SerializerType.DeflateTaggedProtoBuf Then
                        ' Deflated payloads are decompressed first, because the compiled delegates
                        ' expect plain TaggedProtoBuf bytes.
                        Dim DeflatedMessage As Byte() = Serializer.Decompress(Message.Message)
                        HandlerMappings(Message.MessageID).Invoke(DeflatedMessage)
                    Else
                        traceLog.Info("Serializer type ", Message.SerializerType, " is not supported")
                    End If
                Else
                    ' The message is deserialized again here only so the log shows its content. If
                    ' that fails, Nothing is logged in its place.
                    traceLog.Info(
                        "Handler missing for message ", TryGetDeserializedMessage(Message),
                        " with ID ", Message.MessageID
                    )
                End If
            Else
                traceLog.Info("Message: -")
            End If
        Catch ex As Exception
            traceLog.Error("HandleMessage failed for message ", TryGetDeserializedMessage(Message), " with ID ", Message.MessageID, ": ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used only for log text. Any deserialization error is swallowed and yields Nothing.
    ''' </summary>
    Private Function TryGetDeserializedMessage(ByVal Message As MessageToDeserialize) As MessageBase
        Try
            Return Serializer.Deserialize(Message)
        Catch
        End Try
        Return Nothing
    End Function

    Public Sub UpdateTraceHead(ByVal traceHead As String)
        Try
            traceLog.Head = Trace.CreateString(traceHead, ": ")
        Catch ex As Exception
            traceLog.Error(ex)
            ' Falls back to a fixed head, so the trace keeps a prefix even when building the
            ' custom one throws.
            traceLog.Head = "MessageDispatcher: "
        End Try
    End Sub

End Class

''' <summary>
''' Runs queued Actions one at a time, in FIFO order, on a single background thread started by the
''' constructor.
''' </summary>
Public Class SimpleMessageQueue
    Private MessageQueue As Concurrent.ConcurrentQueue(Of Action) = New Concurrent.ConcurrentQueue(Of Action)
    Private NewMessageEvent As Threading.AutoResetEvent = New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Cleared by StopHandling. The worker rechecks it after each drain.
    ''' </summary>
    Private HandleMessage As Boolean = True

    Public ReadOnly Property Count As Integer
        Get
            Return MessageQueue.Count
        End Get
    End Property

    Public Sub New()
        Dim Thread As Thread = New Threading.Thread(AddressOf HandleMessages)
        Thread.Priority = ThreadPriority.AboveNormal
        Thread.Start()
    End Sub

    Public Sub StopHandling()
        HandleMessage = False
        ' Setting the event wakes the worker at once, so it can see the cleared flag instead of
        ' waiting out the 10-second timeout.
        NewMessageEvent.Set()
    End Sub

    Public Sub Enqueue(Action As Action)
        MessageQueue.Enqueue(Action)
        NewMessageEvent.Set()
    End Sub

    Public Sub HandleMessages()
        Try
            Do
                ' The 10-second timeout makes the worker drain and recheck the stop flag even
                ' without a signal. Because AutoResetEvent holds only one pending signal, several
                ' Enqueue calls can collapse into one wake-up, which the inner drain loop covers.
                NewMessageEvent.WaitOne(10000)
                Try
                    ' Keeps dequeuing until the queue is empty. An item enqueued during the drain
                    ' is therefore run in the same pass.
                    Do
                        Dim NewAction As Action = Nothing
                        If MessageQueue.TryDequeue(NewAction) Then
                            Try
                                ' A failing action is logged on its own, and the remaining queued
                                ' actions still run.
                                NewAction()
                            Catch ex As Exception
                                TraceObjects.DefaultTrace.Error("HandleMessages failed ", ex)
                            End Try
                        End If
                    Loop Until MessageQueue.Count = 0
                Catch ex As Exception
                    TraceObjects.DefaultTrace.Error("HandleMessages failed ", ex)
                End Try
            Loop Until HandleMessage = False
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub
End Class

''' <summary>
''' Same worker design as SimpleMessageQueue, except that items of TInput are queued and each is
''' passed to the single Action given to the constructor.
''' </summary>
Public Class SimpleMessageQueue2(Of TInput)
    Private Action As Action(Of TInput)
    Private MessageQueue As Concurrent.ConcurrentQueue(Of TInput) = New Concurrent.ConcurrentQueue(Of TInput)
    Private NewMessageEvent As Threading.AutoResetEvent = New Threading.AutoResetEvent(False)
    Private HandleMessage As Boolean = True

    Public ReadOnly Property Count As Integer
        Get
            Return MessageQueue.Count
        End Get
    End Property

    Public Sub New(Action As Action(Of TInput))
        Me.Action = Action
        Dim Thread As Thread = New Threading.Thread(AddressOf HandleMessages)
        Thread.Priority = ThreadPriority.AboveNormal
        Thread.Start()
    End Sub

    Public Sub StopHandling()
        HandleMessage = False
        NewMessageEvent.Set()
    End Sub

    Public Sub Enqueue(ByVal Item As TInput)
        MessageQueue.Enqueue(Item)
        NewMessageEvent.Set()
    End Sub

    Public Sub HandleMessages()
        Try
            Do
                NewMessageEvent.WaitOne(10000)
                Try
                    Do
                        Dim NewItem As TInput = Nothing
                        If MessageQueue.TryDequeue(NewItem) Then
                            ' This call has no try block of its own. An exception ends the current
                            ' drain at the outer catch, and the remaining items wait for the next
                            ' signal or the 10-second timeout.
                            Me.Action(NewItem)
                        End If
                    Loop Until MessageQueue.Count = 0
                Catch ex As Exception
                    TraceObjects.DefaultTrace.Error("HandleMessages failed ", ex)
                End Try
            Loop Until HandleMessage = False
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub
End Class


''' <summary>
''' Sends one message to one server. The outcome is either an answer handed to the dispatcher or a
''' call to SendFailedAction.
''' </summary>
Public Class SingleMessageSender
    Public Event AnswerHandled(sender As Object)

    ''' <summary>
    ''' With a limit of 1, the first failure already ends the attempts. Attempts becomes 1 in
    ''' ConnectAndSend, so 1 &lt; 1 is false and OnSendFailed goes straight to SendFailedAction.
    ''' </summary>
    Private Const MaxAttempts As Integer = 1
    ''' <summary>
    ''' WithEvents wires ConnectionLostEvent to the handler below each time a new connection is
    ''' assigned. Setting the field to Nothing detaches it.
    ''' </summary>
    Private WithEvents TCPConnection As TCPConnection
    Private AnswerReceived As Boolean = False
    Private IsClosed As Boolean = False
    Private ReadOnly CloseLock As New Object
    Private Attempts As Integer = 0

    Private ServerAddress As String
    Private Port As Integer
    Private Message As MessageBase
    Private MessageDispatcher As MessageDispatcher
    Private SendFailedAction As Action(Of MessageBase)

    Private traceLog As Trace

    Public Sub New(
            ServerAddress As String,
            Port As Integer,
            TraceFacilityName As String,
            TraceSwitch As TraceSwitch,
            TraceHead As String,
            Message As MessageBase,
            MessageDispatcher As MessageDispatcher,
            SendFailedAction As Action(Of MessageBase)
        )
        Me.traceLog = New Trace(New TraceFacility(TraceFacilityName), TraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion)
        Me.traceLog.Head = TraceHead
        Me.ServerAddress = ServerAddress
        Me.Port = Port
        Me.MessageDispatcher = MessageDispatcher
        Me.Message = Message
        Me.SendFailedAction = SendFailedAction
        ' The connect and send run on a task, so the constructor returns without waiting on the
        ' network.
        Task.Factory.StartNew(Sub()
                                  Try
                                      ConnectAndSend()
                                  Catch ex As Exception
                                      traceLog.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    Private Sub ConnectAndSend()
        Try
            ' The unlocked check skips the lock in the common closed case. The check is repeated
            ' inside the lock, so Close cannot run between the check and the creation of the
            ' connection.
            If IsClosed Then
                traceLog.Info("SingleMessageSender is closed. No message is sent.")
            Else
                SyncLock CloseLock
                    If IsClosed Then
                        traceLog.Info("SingleMessageSender is closed. No message is sent.")
                        Return
                    End If
                    TCPConnection = New TCPConnection(traceLog.Facility.Name, traceLog.Switch)
                End SyncLock
                TCPConnection.UpdateTraceHead(traceLog.Head)
                Attempts += 1
                TCPConnection.BlockingConnect(
                    ServerAddress,
                    Port,
                    Nothing,
                    0,
                    Sub(MessageToDeserialize As MessageToDeserialize)
                        ' Set before the connection is closed, so the ConnectionLostEvent that the
                        ' close may cause is treated as normal and not as a failure.
                        AnswerReceived = True
                        MessageDispatcher.Dispatch(MessageToDeserialize)
                        CloseTCPConnection()
                        RaiseEvent AnswerHandled(Me)
                    End Sub
                )
                ' Connected is read after BlockingConnect returns. A failed connect counts as a
                ' send failure.
                If TCPConnection.Connected Then
                    traceLog.Info("Send message ", Message, " (", ServerAddress, ":", Port, ")")
                    TCPConnection.SendMessage(Message)
                Else
                    traceLog.Info("Connect failed (", ServerAddress, ":", Port, ")")
                    OnSendFailed()
                End If
            End If

        Catch ex As Exception
            traceLog.Error(ex)
            CloseTCPConnection()
        End Try
    End Sub

    ''' <summary>
    ''' A lost connection counts as a failure only when no answer has arrived and Close has not been
    ''' called.
    ''' </summary>
    Private Sub TCPConnection_ConnectionLostEvent() Handles TCPConnection.ConnectionLostEvent
        Try
            If AnswerReceived Then
                traceLog.Info("Connection lost after answer was received")
            ElseIf IsClosed Then
                traceLog.Info("Connection lost after SingleMessageSender was closed")
            Else
                traceLog.Info("Connection lost")
                OnSendFailed()
            End If
        Catch ex As Exception
            traceLog.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes the current connection, then either retries on a new task or, once the attempts are
    ''' used up, runs SendFailedAction on a task and raises AnswerHandled.
    ''' </summary>
    Private Sub OnSendFailed()
        Try
            If IsClosed Then
                traceLog.Info("Send failed after SingleMessageSender was closed")
            Else
                traceLog.Info("Send failed, attempts: ", Attempts)
                CloseTCPConnection()
                If Attempts < MaxAttempts Then
                    Task.Factory.StartNew(Sub()
                                              Try
                                                  ConnectAndSend()
                                              Catch ex As Exception
                                                  traceLog.Error(ex)
                                              End Try
                                          End Sub)
                Else
                    Task.Factory.StartNew(Sub()
                                              Try
                                                  ' SendFailedAction and Message can be Nothing after
                                                  ' Close, so a failure after closing does nothing
                                                  ' here.
                                                  If SendFailedAction IsNot Nothing Then
                                                      If Message IsNot Nothing Then
                                                          SendFailedAction(Message)
                                                      End If
                                                  End If
                                              Catch ex As Exception
                                                  traceLog.Error(ex)
                                              End Try
                                          End Sub)
                    ' Raised on final failure as well as on an answer, so listeners learn the
                    ' sender is finished either way.
                    RaiseEvent AnswerHandled(Me)
                End If
            End If
        Catch ex As Exception
            traceLog.Error(ex)
        End Try
    End Sub

    Private Sub CloseTCPConnection()
        Try
            If TCPConnection IsNot Nothing Then
                TCPConnection.Close(0)
                ' Clearing the WithEvents field detaches the event handler. Later calls see
                ' Nothing and do nothing.
                TCPConnection = Nothing
            End If
        Catch ex As Exception
            traceLog.Error(ex)
        End Try
    End Sub

    Public Sub Close()
        Try
            traceLog.Info("Close SingleMessageSender")
            ' Holding CloseLock keeps ConnectAndSend from creating a connection after this point
            ' that would never be closed.
            SyncLock CloseLock
                IsClosed = True
                ' Makes the new IsClosed value visible to the unlocked checks in ConnectAndSend,
                ' OnSendFailed, and the connection-lost handler.
                Threading.Thread.MemoryBarrier()
                CloseTCPConnection()
            End SyncLock
            ' Clearing these means a failure that is already in flight will not call
            ' SendFailedAction with the message.
            Message = Nothing
            SendFailedAction = Nothing
        Catch ex As Exception
            traceLog.Error(ex)
        End Try
    End Sub
End Class
