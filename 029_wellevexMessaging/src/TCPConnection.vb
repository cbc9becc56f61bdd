' Keeps one TCP socket connection that frames, sends and receives messages. It either wraps an
' already accepted socket (first constructor, then StartMessaging) or dials out through Connect or
' BlockingConnect, using a primary and an alternative address. Outgoing bytes pass through
' SendActionBlock to SocketSend, which issues asynchronous sends and counts those not yet
' completed. Incoming bytes collect in MessageStream, are cut into messages by MessageHeader and
' posted to ReceiveActionBlock, whose action is IncomingMessageHandler. Every send or receive
' failure funnels into HandleConnectionLost, while the IsConnecting and SocketIsClosing flags stop
' failures during connect or close from counting as losses.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports wellevex.DataFlow
Imports wellevex.Tracing
Imports System.IO
Imports wellevex.Messaging.Serializer
Imports System.Reflection

Public Class TCPConnection
#Region "  Declarations  "

#Region "   Constants   "

    ''' <summary>
    ''' Size of a fresh receive buffer; SetReceiveBufferLength grows the buffer past this for large
    ''' messages and shrinks it back to this size afterwards.
    ''' </summary>
    Private Const DefaultReceiveBufferLength As Integer = 8192
    ''' <summary>
    ''' Initial capacity of MessageStream; ResetMessageStream recreates the stream at this size once
    ''' its capacity exceeds twice this value.
    ''' </summary>
    Private Const DefaultMessageStreamCapacity As Integer = 16384

#End Region

#Region "   Variables   "

    ''' <summary>
    ''' Longest time ConnectSocket waits for ConnectSocketCallback on one address, so each address
    ''' tried can cost up to two seconds.
    ''' </summary>
    Private WaitForConnectTimeSpan As New TimeSpan(0, 0, 2)
    ''' <summary>
    ''' Created by InitializeActionBlocks and set to Nothing by CloseActionBlocks; while Nothing,
    ''' SendMessage and EnqueueIncomingMessage silently drop their input.
    ''' </summary>
    Private SendActionBlock As ActionBlock(Of Byte())
    Private ReceiveActionBlock As ActionBlock(Of MessageToDeserialize)
    ''' <summary>
    ''' Target of every BeginReceive; SetReceiveBufferLength replaces it, so its length varies
    ''' between receives.
    ''' </summary>
    Private ReceiveBuffer As Byte() = New Byte(DefaultReceiveBufferLength - 1) {}
    ''' <summary>
    ''' Accumulates received bytes across callbacks until whole messages can be cut from it; between
    ''' callbacks it holds only unconsumed bytes, starting at position 0.
    ''' </summary>
    Private MessageStream As MemoryStream = New MemoryStream(DefaultMessageStreamCapacity)
    ''' <summary>
    ''' Header already read from MessageStream whose body has not fully arrived yet; Nothing when
    ''' the next bytes start a new header.
    ''' </summary>
    Private Header As MessageHeader = Nothing
    ''' <summary>
    ''' Current socket; CloseSocket always sets it to Nothing and ConnectSocket replaces it for each
    ''' address tried, which is why callbacks compare their state against it.
    ''' </summary>
    Private Socket As System.Net.Sockets.Socket
    Private trace As Tracing.Trace
    Public Serializer As MessageSerializer
    ''' <summary>
    ''' Runs from construction on, even before a connection exists; pings have no effect then
    ''' because SocketSend checks Connected first.
    ''' </summary>
    Private WithEvents PingTimer As Timers.Timer = New Timers.Timer(1000) With {.AutoReset = True}
    ''' <summary>
    ''' One-shot timer created by CloseWithDelay; declared WithEvents so the Handles clause attaches
    ''' to each new instance assigned here.
    ''' </summary>
    Private WithEvents _closeTimer As Timers.Timer
    ''' <summary>
    ''' Action the receive block runs for each message; it must be set before
    ''' InitializeActionBlocks, which captures its current value.
    ''' </summary>
    Private IncomingMessageHandler As Action(Of MessageToDeserialize)
    ''' <summary>
    ''' Signalled by ConnectSocketCallback when a connect attempt ends, whether it succeeded or not;
    ''' ConnectSocket resets it before each attempt.
    ''' </summary>
    Private WaitConnect As New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Set whenever a message is posted or sent and cleared by the ping timer; the ping itself does
    ''' not set it, so after traffic stops the first ping goes out on the second tick, then one per
    ''' tick.
    ''' </summary>
    Private MessageSentAfterLastPingEvent As Boolean = False

    ''' <summary>
    ''' Close, CloseSocket, HandleConnectionLost and the asynchronous Connect overloads take their
    ''' lock with TryEnter, so a concurrent second caller skips the work instead of waiting;
    ''' BlockingConnect and CloseActionBlocks wait with SyncLock.
    ''' </summary>
    Private ConnectLock As New Object
    Private CloseSocketLock As New Object
    Private CloseLock As New Object
    Private HandleSocketErrorLock As New Object
    Private StopMessagingLock As New Object
#End Region

#Region "   Events   "

    ''' <summary>
    ''' Events are raised on whichever thread finishes the operation (a task, a socket callback or a
    ''' timer), and exceptions from subscribers are caught and traced.
    ''' </summary>
    Public Event ConnectedEvent As EventHandler
    Public Event ConnectionAttemptFailedEvent As EventHandler
    Public Event ConnectionLostEvent As EventHandler
    Public Event ConnectionClosedEvent As EventHandler

#End Region

#Region "   Propertys   "

    ''' <summary>
    ''' Starts True and only Close sets it False; nothing in the class sets it back, so a closed
    ''' instance stays not open, and SocketSend uses it to ignore send errors after Close.
    ''' </summary>
    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return _IsOpen
        End Get
    End Property

    ''' <summary>
    ''' True while a connect attempt runs; HandleConnectionLost ignores failures then and leaves
    ''' reporting to ConnectionAttemptFailedEvent. The barriers make the flag visible to socket
    ''' callback threads.
    ''' </summary>
    Public Property IsConnecting() As Boolean
        Get
            Threading.Thread.MemoryBarrier()
            Return _IsConnecting
        End Get
        Set(ByVal value As Boolean)
            _IsConnecting = value
            Threading.Thread.MemoryBarrier()
        End Set
    End Property

    ''' <summary>
    ''' True while CloseSocket shuts the socket down, so errors that the shutdown causes in pending
    ''' callbacks are not reported as a lost connection.
    ''' </summary>
    Public Property SocketIsClosing() As Boolean
        Get
            Threading.Thread.MemoryBarrier()
            Return _SocketIsClosing
        End Get
        Set(ByVal value As Boolean)
            _SocketIsClosing = value
            Threading.Thread.MemoryBarrier()
        End Set
    End Property

    ''' <summary>
    ''' Number of BeginSend calls whose SendCallBack has not run yet.
    ''' </summary>
    Public ReadOnly Property MessagesInSendBuffer() As Integer
        Get
            Return _MessagesInSendBuffer
        End Get
    End Property

    Public Property Name() As String

    Public ReadOnly Property RemoteEndPoint() As String
        Get
            Try
                ' Reading RemoteEndPoint of a closed or unconnected socket can throw; the catch
                ' turns that into an empty string.
                Return If(Socket Is Nothing, String.Empty, Socket.RemoteEndPoint.ToString)
            Catch ex As Exception
                trace.Error(ex)
            End Try
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property ServerIP() As String
        Get
            Try
                Dim endPoint As String = RemoteEndPoint
                ' Cuts off the port after the last colon and removes IPv6 brackets, e.g.
                ' "[::1]:5000" gives "::1"; with no colon LastIndexOf returns -1, Max clamps it to
                ' 0 and the result is empty.
                Return endPoint.Substring(0, Math.Max(0, endPoint.LastIndexOf(":"c))).Replace("[", "").Replace("]", "")
            Catch ex As Exception
                trace.Error(ex)
            End Try
            Return String.Empty
        End Get
    End Property

    Public ReadOnly Property MessagesInSendQueue() As Integer
        Get
            Try
                If SendActionBlock IsNot Nothing Then
                    Return SendActionBlock.Count
                End If
            Catch ex As Exception
                trace.Error(ex)
            End Try
            Return 0
        End Get
    End Property

    Public ReadOnly Property MessagesInReceiveQueue() As Integer
        Get
            Try
                If ReceiveActionBlock IsNot Nothing Then
                    Return ReceiveActionBlock.Count
                End If
            Catch ex As Exception
                trace.Error(ex)
            End Try
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Shared by all connections; the setter ignores values below 100 and unchanged values, so only
    ''' real changes are traced.
    ''' </summary>
    Public Shared Property MaxMessagesInSendBuffer() As Integer
        Get
            Return _MaxMessagesInSendBuffer
        End Get
        Set(ByVal value As Integer)
            If (value >= 100) AndAlso (value <> _MaxMessagesInSendBuffer) Then
                _MaxMessagesInSendBuffer = value
                TraceObjects.DefaultTrace.Info("Max messages in SendBuffer: ", value)
            End If
        End Set
    End Property

#End Region

#End Region

#Region "  Initialisation  "

#Region "   Constructor   "

    ''' <summary>
    ''' Wraps a socket that is already connected, such as one accepted by a listener; StartMessaging
    ''' must then be called to build the queues and start receiving.
    ''' </summary>
    Public Sub New(ByVal TraceFacilityName As String, ByRef TraceSwitch As TraceSwitch, ByVal TraceHead As String,
                   ByVal Socket As System.Net.Sockets.Socket)
        trace = New Tracing.Trace(New Tracing.TraceFacility(TraceFacilityName), TraceSwitch,
                                  wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(
                                      System.Reflection.Assembly.GetExecutingAssembly))
        trace.Head = TraceHead
        Serializer = New MessageSerializer(trace)
        Me.Socket = Socket
        PingTimer.Start()
    End Sub

    ''' <summary>
    ''' Creates an unconnected instance whose socket is made later by one of the Connect methods; no
    ''' trace head is set here.
    ''' </summary>
    Public Sub New(ByVal TraceFacilityName As String, ByRef TraceSwitch As TraceSwitch)
        trace = New Tracing.Trace(New Tracing.TraceFacility(TraceFacilityName), TraceSwitch,
                                  wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(
                                      System.Reflection.Assembly.GetExecutingAssembly))

        Serializer = New MessageSerializer(trace)
        PingTimer.Start()
    End Sub

#End Region

#End Region

#Region "  Close Connection  "

    ''' <summary>
    ''' Tears down in a fixed order: mark closed first so errors from the socket shutdown are
    ''' ignored by SocketSend, then close the socket, stop pings, swap in a no-op handler, close
    ''' both blocks and raise ConnectionClosedEvent. TryEnter makes a concurrent second Close return
    ''' at once without raising the event again. Timeout is passed through to Socket.Close.
    ''' </summary>
    Public Sub Close(Optional ByVal Timeout As Integer = 0)
        If Monitor.TryEnter(CloseLock) Then
            Try
                trace.Info("Close TCP connection")
                _IsOpen = False
                If Socket IsNot Nothing Then
                    CloseSocket(Timeout)
                End If
                StopPingTimer()
                RemoveMessageHandler()

                CloseActionBlocks()
                RaiseEvent ConnectionClosedEvent(Me, New EventArgs)
            Catch ex As Exception
                trace.Error(ex)
            Finally
                Monitor.Exit(CloseLock)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Schedules Close(5000) after delay milliseconds on a timer thread and returns immediately; a
    ''' delay of zero or less makes the Interval assignment throw, which is only traced, so no close
    ''' happens.
    ''' </summary>
    Public Sub CloseWithDelay(ByVal delay As Integer)
        Try
            trace.Info("Close TCP connection with delay ", delay)
            _closeTimer = New System.Timers.Timer
            _closeTimer.AutoReset = False
            _closeTimer.Interval = delay
            _closeTimer.Start()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#Region "   Start & Close TCPConnection   "

    ''' <summary>
    ''' Server-side start for the socket given to the first constructor. The handler is set before
    ''' the blocks because InitializeActionBlocks captures it, and the Connected check after
    ''' BeginReceive reports a dead socket as lost instead of connected.
    ''' </summary>
    Public Sub StartMessaging(ByVal ReceiveHandler As IHandleMessage)
        Try
            InitIncomingMessageHandler(ReceiveHandler)
            InitializeActionBlocks()
            BeginReceive()
            If Connected Then
                trace.Info("Incoming connection established")
                RaiseConnectedEvent()
            Else
                trace.Info("Incoming connection error")
                HandleConnectionLost()
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds fresh queues. The send action rechecks Connected for each item, so bytes still queued
    ''' after a disconnect are dropped and never count as activity.
    ''' </summary>
    Private Sub InitializeActionBlocks()
        ReceiveActionBlock = New ActionBlock(Of MessageToDeserialize)(IncomingMessageHandler)
        SendActionBlock = New ActionBlock(Of Byte())(Sub(MessageBytes)
                                                         If Connected Then
                                                             SocketSend(MessageBytes)
                                                             trace.Verbose("Messages in SendQueue ", MessagesInSendQueue,
                                                                           ", Messages in SendBuffer ",
                                                                           MessagesInSendBuffer)
                                                             MessageSentAfterLastPingEvent = True
                                                         End If
                                                     End Sub)
    End Sub

    ''' <summary>
    ''' Used by Close so that anything still waiting in the receive queue reaches no real handler.
    ''' </summary>
    Private Sub RemoveMessageHandler()
        Try
            IncomingMessageHandler = Sub(MessageToDeserialize) Exit Sub
            If ReceiveActionBlock IsNot Nothing Then
                ReceiveActionBlock.Action = IncomingMessageHandler
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the handler at run time. The field is updated first, so even when
    ''' ReceiveActionBlock is Nothing and the next line fails (only traced), the next
    ''' InitializeActionBlocks uses the new handler.
    ''' </summary>
    Public Sub UpdateMessageHandler(ByVal MessageHandler As IHandleMessage)
        Try
            InitIncomingMessageHandler(MessageHandler)
            ReceiveActionBlock.Action = IncomingMessageHandler
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The stored lambda deserializes with this instance's Serializer on the receive block's thread
    ''' and passes False as the second argument of HandleMessage.
    ''' </summary>
    Private Sub InitIncomingMessageHandler(ByVal MessageHandler As IHandleMessage)
        Try
            IncomingMessageHandler = Sub(MessageToDeserialize)
                                         MessageHandler.HandleMessage(Serializer.Deserialize(MessageToDeserialize), False)
                                     End Sub
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub StopPingTimer()
        Try
            PingTimer.Stop()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes and forgets both blocks under StopMessagingLock; once they are Nothing, sends and
    ''' enqueues are dropped until InitializeActionBlocks runs again.
    ''' </summary>
    Private Sub CloseActionBlocks()
        SyncLock StopMessagingLock
            Try
                If SendActionBlock IsNot Nothing Then
                    SendActionBlock.Close()
                End If
                If ReceiveActionBlock IsNot Nothing Then
                    ReceiveActionBlock.Close()
                End If
                SendActionBlock = Nothing
                ReceiveActionBlock = Nothing
            Catch ex As Exception
                trace.Error(ex)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Only one thread closes at a time; others return at once. Shutdown sits in a Try with Close
    ''' in Finally because Shutdown can throw on a socket that never connected, and the socket must
    ''' still be released. The outer Finally clears Socket and SocketIsClosing in every case, so
    ''' Connected is False afterwards.
    ''' </summary>
    Private Sub CloseSocket(Optional ByVal Timeout As Integer = 0)
        If Monitor.TryEnter(CloseSocketLock) Then
            Try
                If Socket IsNot Nothing Then
                    SocketIsClosing = True
                    trace.Info("Close socket")
                    Try
                        Socket.Shutdown(SocketShutdown.Both)
                    Finally
                        Socket.Close(Timeout)
                    End Try
                    SocketIsClosing = False
                Else
                    trace.Verbose("Socket already closed")
                End If
            Catch ex As Exception
                ' Errors while closing are traced as info rather than as errors.
                trace.Info("Close socket: ", ex.Message)
            Finally
                Socket = Nothing
                SocketIsClosing = False
                Monitor.Exit(CloseSocketLock)
            End Try
        End If
    End Sub

#End Region

#End Region

#Region "   Connect   "

    ''' <summary>
    ''' Runs the attempt on a task and returns at once. If another attempt holds ConnectLock, this
    ''' one skips connecting but still raises ConnectedEvent or ConnectionAttemptFailedEvent
    ''' according to Connected at that moment. Events are raised after the lock is released.
    ''' </summary>
    Public Sub Connect(ByVal ServerAddress As String, ByVal ServerPort As Integer, ByVal ServerAlternativeAddress As String,
                       ByVal ServerAlternativePort As Integer, ByVal ReceiveHandler As IHandleMessage)
        Task.Factory.StartNew(Sub()
                                  Try
                                      If Monitor.TryEnter(ConnectLock) Then
                                          Try
                                              IsConnecting = True
                                              InitIncomingMessageHandler(ReceiveHandler)
                                              Connect(ServerAddress, ServerPort, ServerAlternativeAddress,
                                                      ServerAlternativePort)
                                          Catch ex As Exception
                                              trace.Error(ex)
                                          Finally
                                              IsConnecting = False
                                              Monitor.Exit(ConnectLock)
                                          End Try
                                      End If
                                      If Connected Then
                                          RaiseConnectedEvent()
                                      Else
                                          RaiseConnectionAttemptFailedEvent()
                                      End If
                                  Catch ex As Exception
                                      trace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Same flow as the overload above, except that received messages go to the dispatcher
    ''' undeserialized instead of through Serializer and IHandleMessage.
    ''' </summary>
    Public Sub Connect(ByVal ServerAddress As String, ByVal ServerPort As Integer,
                       ByVal ServerAlternativeAddress As String,
                       ByVal ServerAlternativePort As Integer, ByVal MessageDispatcher As MessageDispatcher)
        Task.Factory.StartNew(Sub()
                                  Try
                                      If Monitor.TryEnter(ConnectLock) Then
                                          Try
                                              IsConnecting = True
                                              Threading.Thread.MemoryBarrier()
                                              IncomingMessageHandler =
                                                  Sub(MessageToDeserialize)
                                                      MessageDispatcher.Dispatch(MessageToDeserialize)
                                                  End Sub

                                              Connect(ServerAddress, ServerPort, ServerAlternativeAddress,
                                                      ServerAlternativePort)
                                          Catch ex As Exception
                                              trace.Error(ex)
                                          Finally
                                              IsConnecting = False
                                              Monitor.Exit(ConnectLock)
                                          End Try
                                      End If
                                      If Connected Then
                                          RaiseConnectedEvent()
                                      Else
                                          RaiseConnectionAttemptFailedEvent()
                                      End If
                                  Catch ex As Exception
                                      trace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Connects on the calling thread and waits for any running attempt because it uses SyncLock
    ''' rather than TryEnter; when already connected it only raises ConnectedEvent. Me. is needed
    ''' because the parameter hides the field of the same name.
    ''' </summary>
    Public Sub BlockingConnect(ByVal ServerAddress As String, ByVal ServerPort As Integer,
                               ByVal ServerAlternativeAddress As String,
                       ByVal ServerAlternativePort As Integer, ByVal IncomingMessageHandler As Action(Of MessageToDeserialize))
        SyncLock ConnectLock
            If Not Connected Then
                Try
                    IsConnecting = True
                    Me.IncomingMessageHandler = IncomingMessageHandler
                    Connect(ServerAddress, ServerPort, ServerAlternativeAddress, ServerAlternativePort)
                Catch ex As Exception
                    trace.Error(ex)
                Finally
                    IsConnecting = False
                End Try
            End If
        End SyncLock
        If Connected Then
            RaiseConnectedEvent()
        Else
            RaiseConnectionAttemptFailedEvent()
        End If
    End Sub

    ''' <summary>
    ''' Shared core of all connect paths; callers hold ConnectLock and have set IsConnecting and the
    ''' handler. Blocks are closed before trying so messages queued for an earlier connection are
    ''' not sent on the new one. On success the send counter is reset and the blocks are created
    ''' before BeginReceive, so the first received message already has a queue.
    ''' </summary>
    Private Sub Connect(ByVal ServerAddress As String, ByVal ServerPort As Integer, ByVal ServerAlternativeAddress As String,
                       ByVal ServerAlternativePort As Integer)
        Try
            If Connected Then
                trace.Info("Already connected to ",
                           ServerAddress, ":", ServerPort, "[", ServerAlternativeAddress, ":",
                           ServerAlternativePort, "]")
            Else
                CloseActionBlocks()
                TryConnect(ServerAddress, ServerPort, ServerAlternativeAddress, ServerAlternativePort)
                If Connected Then
                    _MessagesInSendBuffer = 0
                    InitializeActionBlocks()
                    BeginReceive()
                    trace.Info("Now connected to ", ServerAddress, ":", ServerPort, "[", ServerAlternativeAddress, ":",
                               ServerAlternativePort,
                               "] , begin receive messages")
                Else
                    trace.Info("Not connected to ", ServerAddress, ":", ServerPort, "[", ServerAlternativeAddress, ":",
                               ServerAlternativePort, "]")

                    ' do not allow further wait for last messages
                    CloseActionBlocks()
                    ' Releases a socket left assigned but unconnected by the last failed attempt.
                    CloseSocket()
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reflects Socket.Connected, which reports the state as of the last I/O operation, so send and
    ''' receive errors are also needed to detect a lost peer. The NullReferenceException catch
    ''' covers Socket being cleared by another thread between the two checks.
    ''' </summary>
    Public ReadOnly Property Connected() As Boolean
        Get
            Try
                Return (Socket IsNot Nothing) AndAlso Socket.Connected
            Catch nrex As NullReferenceException
                trace.Info("Send failed. ", nrex.Message)
            Catch ex As Exception
                trace.Error(ex)
            End Try
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Tries the primary address, then the alternative only when it is non-empty and textually
    ''' different from the primary; an alternative equal to the primary is skipped even when its
    ''' port differs.
    ''' </summary>
    Private Sub TryConnect(ByVal ServerAddress As String, ByVal ServerPort As Integer,
                       ByVal ServerAlternativeAddress As String,
                       ByVal ServerAlternativePort As Integer)
        Try
            trace.Info("Try connect to ", ServerAddress, ":", ServerPort)
            TryConnect(ServerAddress, ServerPort)
            If Connected Then
                trace.Info("Now connected to ", ServerAddress, ":", ServerPort)
            Else
                trace.Info("Connecting to ", ServerAddress, ":", ServerPort, " FAILED")
                If (Not String.IsNullOrEmpty(ServerAlternativeAddress)) AndAlso
                   (ServerAlternativeAddress <> ServerAddress) Then
                    trace.Info("Try connect to alternative ", ServerAlternativeAddress, ":", ServerAlternativePort)
                    TryConnect(ServerAlternativeAddress, ServerAlternativePort)
                    If Connected Then
                        trace.Info("Connected to alternative server ", ServerAlternativeAddress, ":",
                                   ServerAlternativePort)
                    Else
                        trace.Info("Connecting to alternative server ", ServerAlternativeAddress, ":",
                                   ServerAlternativePort, " FAILED")
                    End If
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#Region "    Connect via Hostname    "
    ''' <summary>
    ''' Caches a reverse DNS lookup of the peer in LastHostName and redoes it when LastEndPoint is
    ''' not the same object as the socket's RemoteEndPoint. If the lookup fails, the peer's IP text
    ''' is cached instead, and if even that fails "Localhost" is returned; with no socket the last
    ''' cached name comes back.
    ''' </summary>
    Public ReadOnly Property HostName() As String
        Get
            Try
                If (LastEndPoint Is Nothing) OrElse (LastEndPoint IsNot Socket.RemoteEndPoint) Then
                    If Socket IsNot Nothing AndAlso Socket.RemoteEndPoint IsNot Nothing Then
                        LastEndPoint = CType(Socket.RemoteEndPoint, System.Net.IPEndPoint)
                        LastHostName = System.Net.Dns.GetHostEntry(CType(Socket.RemoteEndPoint, System.Net.IPEndPoint).Address).HostName
                    End If
                End If
                Return LastHostName
            Catch ex As Exception
                Try
                    If Socket IsNot Nothing AndAlso Socket.RemoteEndPoint IsNot Nothing Then
                        LastHostName = (CType(Socket.RemoteEndPoint, System.Net.IPEndPoint)).Address.ToString
                    End If
                    Return LastHostName
                Catch ex1 As Exception
                    Return "Localhost"
                End Try
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Chooses the addresses to try. "localhost" in any case tries IPv6 loopback (when the OS
    ''' supports IPv6) and then IPv4 loopback; a literal IP is tried once; any other name is
    ''' resolved and each IPv4 or IPv6 address is tried in order until one connects. Each try can
    ''' wait two seconds, so three unreachable addresses can take about six seconds.
    ''' </summary>
    Private Sub TryConnect(ByVal ServerAddress As String, ByVal Port As Integer)
        Try
            trace.Info("Try connect to ", ServerAddress, ":", Port)
            If ServerAddress IsNot Nothing Then
                ' The initial value only fills TryParse's ByRef argument and is overwritten by it.
                Dim IP As Net.IPAddress = Net.IPAddress.Loopback
                If ServerAddress.ToLower = "localhost" Then
                    If System.Net.Sockets.Socket.OSSupportsIPv6 Then
                        ConnectSocket(Net.IPAddress.IPv6Loopback, Port)
                    End If
                    If Not Connected Then
                        ConnectSocket(Net.IPAddress.Loopback, Port)
                    End If
                ElseIf Net.IPAddress.TryParse(ServerAddress, IP) Then
                    trace.Info("Try connect to ", IP, ":", Port)
                    ConnectSocket(IP, Port)
                Else
                    trace.Info("Try resolve name of ", ServerAddress)
                    For Each address As Net.IPAddress In Dns.GetHostAddresses(ServerAddress)
                        If address IsNot Nothing AndAlso
                           (address.AddressFamily = AddressFamily.InterNetwork OrElse
                            address.AddressFamily = AddressFamily.InterNetworkV6) Then
                            trace.Info("Try connect to ", address, ":", Port)
                            ConnectSocket(address, Port)
                        Else
                            trace.Warning("Try connect to ", address, " with family ", address.AddressFamily,
                                          " not supported")
                        End If
                        If Connected Then
                            Exit For
                        End If
                    Next
                End If
            Else
                trace.Info("Try connect to empty address not possible")
            End If
        Catch ex As SocketException
            ' Failures to resolve the name in GetHostAddresses arrive here and are traced with the
            ' host and port.
            trace.Error(ex, Environment.NewLine, "HOST: ", ServerAddress, " PORT: ", Port)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each call discards the previous socket first, so only the last address tried stays assigned.
    ''' The wait ends early once the callback signals; on a timeout with no connection the socket is
    ''' closed, while a socket whose connect failed inside the callback stays assigned but not
    ''' connected.
    ''' </summary>
    Private Sub ConnectSocket(ByVal Address As Net.IPAddress, ByVal Port As Integer)
        Try
            CloseSocket()
            trace.Info("Socket connecting to ", Address, ":", Port)
            Socket = New System.Net.Sockets.Socket(Address.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
            Socket.Blocking = False
            WaitConnect.Reset()
            ' The socket is passed as state so the callback ends the connect on this socket even
            ' if the field has been replaced in the meantime.
            Socket.BeginConnect(New IPEndPoint(Address, Port), AddressOf ConnectSocketCallback, Socket)
            If Not WaitConnect.WaitOne(CInt(WaitForConnectTimeSpan.TotalMilliseconds)) AndAlso Not Connected Then
                CloseSocket()
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' EndConnect errors are only traced; the event is set whether or not the connect succeeded, so
    ''' ConnectSocket stops waiting either way.
    ''' </summary>
    Private Sub ConnectSocketCallback(ByVal ar As IAsyncResult)
        Try
            If ar IsNot Nothing Then
                Dim sock As System.Net.Sockets.Socket = CType(ar.AsyncState, Net.Sockets.Socket)
                Try
                    sock.EndConnect(ar)
                Catch ex As Exception
                    trace.Info("Socket connect failed ", ex.Message)
                End Try
                If sock.Connected Then
                    trace.Info("Socket connected to ", sock.RemoteEndPoint)
                Else
                    trace.Info("Socket not connected")
                End If
            End If
            WaitConnect.Set()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region
#End Region

#Region "  Send data  "

#Region "   Variables   "

    ''' <summary>
    ''' Sends in flight; changed with Interlocked in SocketSend and SendCallBack and zeroed on each
    ''' successful connect.
    ''' </summary>
    Private _MessagesInSendBuffer As Integer
    Private _IsOpen As Boolean = True
    Private _IsConnecting As Boolean = False
    Private _SocketIsClosing As Boolean = False
    ''' <summary>
    ''' Cache for HostName; LastHostName starts as "Localhost", which is returned until a peer is
    ''' known.
    ''' </summary>
    Private LastEndPoint As System.Net.IPEndPoint = Nothing
    Private LastHostName As String = "Localhost"
#End Region

#Region "   Methods   "

    ''' <summary>
    ''' Called from the send block and from the ping timer. The counter rises before BeginSend and
    ''' falls in SendCallBack; once more than MaxMessagesInSendBuffer sends are outstanding (the
    ''' 301st with the default of 300) the link is reset through HandleConnectionLost. Socket and
    ''' disposal errors are ignored after Close, while a null reference from a Socket cleared after
    ''' the Connected check is always handled.
    ''' </summary>
    Friend Sub SocketSend(ByVal Buff As Byte())
        Try
            If Connected Then
                Interlocked.Increment(_MessagesInSendBuffer)
                Socket.BeginSend(Buff, 0, Buff.Length, SocketFlags.None, AddressOf SendCallBack, Socket)
            End If
            If _MessagesInSendBuffer > MaxMessagesInSendBuffer Then
                trace.Info("Messages in SendBuffer ", _MessagesInSendBuffer, " > ", MaxMessagesInSendBuffer,
                           ". Reset Connection.")
                HandleConnectionLost()
            End If
        Catch ex As SocketException
            If IsOpen Then ' do not react on errors in closed connection
                trace.Info("Send failed. ", ex.Message)
                HandleConnectionLost()
            End If
        Catch ex As ObjectDisposedException
            If IsOpen Then
                trace.Info("Send failed. ", ex.Message)
                HandleConnectionLost()
            End If
        Catch ex As NullReferenceException
            trace.Info("Send failed. ", ex.Message)
            HandleConnectionLost()
        Catch ex As Exception
            If IsOpen Then
                trace.Error("Send failed ", ex)
                HandleConnectionLost()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Decrements before anything else so the counter stays balanced even when ending the send
    ''' fails. Every failure here, including a socket no longer connected, goes to
    ''' HandleConnectionLost, which ignores it during a connect or a close.
    ''' </summary>
    Private Sub SendCallBack(ByVal ar As IAsyncResult)
        Try
            Interlocked.Decrement(_MessagesInSendBuffer)
            If Connected Then
                Dim bytesSend As Integer = Socket.EndSend(ar)
            Else
                trace.Info("Send callback failed. Not Connected")
                HandleConnectionLost()
            End If
        Catch ex As ObjectDisposedException
            trace.Info("Send callback failed. ", ex.Message)
            HandleConnectionLost()
        Catch ex As SocketException
            trace.Info("Send callback failed. ", ex.Message)
            HandleConnectionLost()
        Catch ex As NullReferenceException
            trace.Info("Send callback failed. ", ex.Message)
            HandleConnectionLost()
        Catch ex As Exception
            trace.Error("Send callback failed.  ", ex)
            HandleConnectionLost()
        End Try
    End Sub

    ''' <summary>
    ''' Serializes on the caller's thread, then queues the resulting bytes.
    ''' </summary>
    Public Sub SendMessage(ByVal Message As MessageBase)
        Try
            SendMessage(Serializer.Serialize(Message))
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Marks activity before queuing so a ping tick does not add a ping while data is pending.
    ''' Input is dropped when it is null or when no send block exists, that is before a connect or
    ''' after a close.
    ''' </summary>
    Public Sub SendMessage(ByVal messageBytes As Byte())
        Try
            If (messageBytes IsNot Nothing) AndAlso (SendActionBlock IsNot Nothing) Then
                MessageSentAfterLastPingEvent = True
                SendActionBlock.Post(messageBytes)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dropped in the same way as the byte overload when the function or the send block is Nothing.
    ''' </summary>
    Public Sub SendMessage(ByVal GetMessageFunction As Func(Of MessageBase))
        Try
            If (GetMessageFunction IsNot Nothing) AndAlso (SendActionBlock IsNot Nothing) Then
                MessageSentAfterLastPingEvent = True
                SendActionBlock.Post(Function() Serializer.Serialize(GetMessageFunction.Invoke()))
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Default limit of outstanding sends, shared by all instances.
    ''' </summary>
    Private Shared _MaxMessagesInSendBuffer As Integer = 300

#End Region

#End Region

#Region "  To Do Receive Errorhandling  "

#Region "   Methods   "
    ''' <summary>
    ''' Serializes the message and wraps it as if it had arrived on the socket, so a locally
    ''' injected message reaches the same handler through the receive queue.
    ''' </summary>
    Public Sub EnqueueIncomingMessage(ByVal Message As MessageBase)
        Try
            EnqueueIncomingMessage(Serializer.GetMessageToDeserialize(Serializer.Serialize(Message)))
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Dropped when the message is null or when no receive block exists.
    ''' </summary>
    Public Sub EnqueueIncomingMessage(ByVal Message As MessageToDeserialize)
        Try
            If (Message IsNot Nothing) AndAlso (ReceiveActionBlock IsNot Nothing) Then
                ReceiveActionBlock.Post(Message)
                trace.Verbose("Messages in ReceiveQueue ", MessagesInReceiveQueue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Single exit for send, receive and send-limit failures. Only one concurrent caller acts, and
    ''' the event is raised only by the caller that actually found and closed a socket, outside the
    ''' lock, so several failing callbacks yield one ConnectionLostEvent. During a connect attempt
    ''' or while CloseSocket runs, nothing is done.
    ''' </summary>
    Private Sub HandleConnectionLost()
        Dim IsConnectionLostEvent As Boolean = False
        If Monitor.TryEnter(HandleSocketErrorLock) Then
            Try
                If IsConnecting Then
                    ' no connection lost during connection attepmt => connection attepmt handler muss bei erfolglosem verbindungsaufbau alle services stoppen
                    trace.Info("Connection lost during connection attempt")
                ElseIf Not SocketIsClosing Then
                    If Socket IsNot Nothing Then
                        trace.Info("Connection lost")
                        CloseSocket()
                        IsConnectionLostEvent = True
                    End If
                End If
            Catch ex As Exception
                trace.Error(ex)
            Finally
                Monitor.Exit(HandleSocketErrorLock)
            End Try
        End If
        If IsConnectionLostEvent Then
            RaiseConnectionLostEvent()
        End If
    End Sub

    ''' <summary>
    ''' The three Raise methods trace and swallow exceptions from event handlers, so the socket,
    ''' task or timer thread that raised them carries on.
    ''' </summary>
    Private Sub RaiseConnectedEvent()
        Try
            trace.Verbose("Raise ConnectedEvent")
            RaiseEvent ConnectedEvent(Me, New EventArgs)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub RaiseConnectionAttemptFailedEvent()
        Try
            trace.Verbose("Raise ConnectionAttemptFailedEvent")
            RaiseEvent ConnectionAttemptFailedEvent(Me, New EventArgs)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub RaiseConnectionLostEvent()
        Try
            trace.Verbose("Raise ConnectionLostEvent")
            RaiseEvent ConnectionLostEvent(Me, New EventArgs)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

#Region "  Receive Data  "

#Region "   Method   "

    ''' <summary>
    ''' Starts the first receive; ReceiveCallBack re-arms itself after each chunk, so this is needed
    ''' only once per socket.
    ''' </summary>
    Private Sub BeginReceive()
        Try
            If Connected Then
                Socket.BeginReceive(ReceiveBuffer, 0, ReceiveBuffer.Length - 1, SocketFlags.None, AddressOf ReceiveCallBack, Socket)
            End If
        Catch ex As SocketException
            trace.Info("Begin receive failed ", ex.Message)
        Catch ex As Exception
            trace.Error("Begin receive failed ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the chunk, then cuts as many complete messages as the stream holds. A header is read
    ''' once at least 7 bytes are available, then MessageLength body bytes are needed; if the body
    ''' is incomplete the header stays in Header and the next callback continues from it. E.g. a
    ''' header announcing 100 bytes with only 40 buffered waits until a later chunk brings the other
    ''' 60.
    ''' </summary>
    Private Sub ReceiveCallBack(ByVal ar As IAsyncResult)
        Try
            ' Callbacks of a socket replaced by a reconnect are dropped, so their bytes do not mix
            ' into the new stream.
            If ar.AsyncState IsNot Socket Then
                trace.Verbose("Receive callback of previous socket ignored")
                Exit Sub
            End If
            If Connected Then
                Dim iReceived As Integer = Socket.EndReceive(ar)
                ' Zero bytes means the peer closed its side, which is treated as a lost
                ' connection.
                If iReceived > 0 Then
                    MessageStream.Write(ReceiveBuffer, 0, iReceived)
                    ' Parsing restarts at 0 because ResetMessageStream keeps only unconsumed
                    ' bytes, starting at the front.
                    MessageStream.Position = 0
                    ' The loop ends when a body is still incomplete or fewer than 7 bytes remain
                    ' for a new header.
                    Do
                        If (Header Is Nothing) AndAlso (MessageStream.Length - MessageStream.Position >= 7) Then
                            Header = New MessageHeader(CType(MessageStream, Stream))
                        End If
                        If (Header IsNot Nothing) AndAlso (MessageStream.Length - MessageStream.Position >= Header.MessageLength) Then
                            ' Zero-length ping frames only keep the link busy and never reach the
                            ' receive queue.
                            If (Header.MessageLength = 0) AndAlso (Header.Serializer = SerializerType.Ping) Then
                                ' do nothing due to sendamount update
                            Else
                                Dim messageBytes(Header.MessageLength - 1) As Byte
                                MessageStream.Read(messageBytes, 0, Header.MessageLength)
                                Dim m As New MessageToDeserialize With {.Message = messageBytes, .MessageID = Header.MessageID, .SerializerType = Header.Serializer}
                                EnqueueIncomingMessage(m)
                            End If
                            ' Cleared so the next pass reads a new header.
                            Header = Nothing
                        End If
                    Loop While Header Is Nothing AndAlso (MessageStream.Length - MessageStream.Position >= 7)
                    ' Sized before compaction, while Header still gives the length of any pending
                    ' message.
                    SetReceiveBufferLength()
                    ResetMessageStream()
                    ' Socket may have been cleared by a close while the chunk was processed.
                    If Socket IsNot Nothing Then
                        Socket.BeginReceive(ReceiveBuffer, 0, ReceiveBuffer.Length - 1, SocketFlags.None, AddressOf ReceiveCallBack, Socket)
                    End If
                Else
                    trace.Info("Receive error: 0 bytes received")
                    HandleConnectionLost()
                End If
            Else
                trace.Info("Receive callback: Not connected")
                HandleConnectionLost()
            End If
        Catch ex As SocketException
            trace.Info("Receive callback: ", ex.Message)
            HandleConnectionLost()
        Catch ex As ObjectDisposedException
            trace.Info("Receive callback: socket disposed")
            HandleConnectionLost()
        Catch ex As Exception
            trace.Error(ex)
            HandleConnectionLost()
        End Try
    End Sub

    ''' <summary>
    ''' A pending message longer than twice the buffer grows the buffer to MessageLength + 1 bytes,
    ''' since VB array bounds are inclusive; e.g. 20000 &gt; 2 × 8192 gives 20001 bytes. A pending
    ''' message of at most 8192 bytes, or none, shrinks an enlarged buffer back to 8192. A
    ''' 10000-byte message keeps the 8192 buffer and arrives over several chunks.
    ''' </summary>
    Private Sub SetReceiveBufferLength()
        Try
            If Header IsNot Nothing Then
                If Header.MessageLength > ReceiveBuffer.Length * 2 Then
                    trace.Verbose("Increase ReceiveBuffer length (", Header.MessageLength, ")")
                    ReceiveBuffer = New Byte(Header.MessageLength) {}
                ElseIf (ReceiveBuffer.Length > DefaultReceiveBufferLength) AndAlso (Header.MessageLength <= DefaultReceiveBufferLength) Then
                    trace.Verbose("Reset ReceiveBuffer length (", DefaultReceiveBufferLength, ")")
                    ReceiveBuffer = New Byte(DefaultReceiveBufferLength - 1) {}
                End If
            Else
                If (ReceiveBuffer.Length > DefaultReceiveBufferLength) Then
                    trace.Verbose("Reset ReceiveBuffer length (", DefaultReceiveBufferLength, ")")
                    ReceiveBuffer = New Byte(DefaultReceiveBufferLength - 1) {}
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
            ' Falls back to the default size on any failure.
            ReceiveBuffer = New Byte(DefaultReceiveBufferLength - 1) {}
        End Try
    End Sub

    ''' <summary>
    ''' Moves unconsumed bytes to the front; e.g. 30 bytes buffered with 20 consumed leaves a
    ''' 10-byte stream positioned at its end. When nothing was consumed it only moves to the end, so
    ''' the next Write appends. The stream is replaced by one of capacity 16384 only when its
    ''' capacity exceeds 32768 and no pending message needs more than 16384 bytes.
    ''' </summary>
    Private Sub ResetMessageStream()
        If MessageStream.Position <> 0 Then
            Dim RemainingBytesCount As Integer = CInt(MessageStream.Length - MessageStream.Position)
            ' With nothing left, RemainingBytesCount is 0 and this declares an empty array.
            Dim remainingBytes(RemainingBytesCount - 1) As Byte
            If RemainingBytesCount > 0 Then
                MessageStream.Read(remainingBytes, 0, CInt(MessageStream.Length - MessageStream.Position))
            End If
            If (MessageStream.Capacity > DefaultMessageStreamCapacity * 2) AndAlso
               ((Header Is Nothing) OrElse (Header.MessageLength <= DefaultMessageStreamCapacity)) Then
                trace.Verbose("Reset MessageStream capacity (", DefaultMessageStreamCapacity, ")")
                MessageStream = New MemoryStream(DefaultMessageStreamCapacity)
            Else
                MessageStream.SetLength(0)
            End If
            If RemainingBytesCount > 0 Then
                MessageStream.Write(remainingBytes, 0, RemainingBytesCount)
            End If
        Else
            MessageStream.Position = MessageStream.Length
        End If
    End Sub

#End Region

#End Region

#Region "  PingTimer  "
    ''' <summary>
    ''' Runs on a timer thread each second. A tick after activity only clears the flag; a tick with
    ''' no activity since the previous tick, an empty queue and no sends in flight writes the ping
    ''' header straight to the socket, bypassing the send queue.
    ''' </summary>
    Private Sub PingTimer_Elapsed() Handles PingTimer.Elapsed
        Try
            If MessageSentAfterLastPingEvent Then
                MessageSentAfterLastPingEvent = False
            ElseIf (MessagesInSendQueue = 0) AndAlso (MessagesInSendBuffer = 0) Then
                SocketSend(MessageHeader.PingHeader)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the CloseWithDelay sequence; 5000 is passed through to Socket.Close, and clearing the
    ''' WithEvents field also detaches this handler from the fired timer.
    ''' </summary>
    Private Sub _closeTimer_Elapsed() Handles _closeTimer.Elapsed
        Try
            Close(5000)
            _closeTimer = Nothing
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "  Trace  "
    ''' <summary>
    ''' Builds the head from the reference name and HostName, which may do a blocking reverse DNS
    ''' lookup; any failure leaves the fixed head "TCPConnection: ".
    ''' </summary>
    Public Sub UpdateTraceHead(ByVal referenceName As String)
        Try
            trace.Head = Tracing.Trace.CreateString(referenceName, " ", HostName, ": ")
        Catch ex As Exception
            trace.Error(ex)
            trace.Head = "TCPConnection: "
        End Try
    End Sub
#End Region

End Class
