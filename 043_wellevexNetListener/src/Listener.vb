' Accepts traffic on one port over IPv4 and IPv6, for TCP or UDP, and leaves the handling of each
' socket to a derived class's CreateMessageHandler. StartListening sets IsListening under
' ConnectLock and starts ListenV4 and ListenV6 as separate tasks. Each listen method takes the
' same lock, checks IsListening again, binds its socket and stores it in V4Listener or V6Listener.
' TCP keeps one accept pending per socket and re-arms it from its own callback, passing each
' accepted client to StartClient. UDP passes the bound socket itself to CreateMessageHandler and
' closes it when that call ends.
Imports System.Net
Imports System.Net.Sockets
Imports wellevex.CoreLib.Extensions
Imports wellevex.Tracing

''' <summary>
''' Unknown is -1, so TCP takes 0 and UDP takes 1 by the usual increment; Unknown is only the
''' field's value before the constructor sets it.
''' </summary>
Public Enum ListenerType
    Unknown = -1
    [TCP]
    [UDP]
End Enum

''' <summary>
''' ConnectLock serialises starting, binding and closing, while the TCP accept callbacks read
''' IsListening without taking the lock.
''' </summary>
Public MustInherit Class Listener
    ' Constant Declarations
    Public Shared ReadOnly BackLog As Integer = 1000

    ' Member Variable Declarations
    Protected PortToListen As Integer
    Protected Name As String
    ''' <summary>
    ''' This is the only signal that stops pending TCP accepts from re-arming, and it is read from
    ''' callback threads.
    ''' </summary>
    Public IsListening As Boolean = False
    Protected ConnectLock As New Object()
    ''' <summary>
    ''' This is set only after a successful Bind and set back to Nothing by StopListening, so
    ''' Nothing means no socket for that family is held.
    ''' </summary>
    Protected V4Listener As Socket = Nothing
    Protected V6Listener As Socket = Nothing
    Protected Trace As Trace
    Public ReadOnly ListenerType As ListenerType = Global.wellevex.Net.Listener.ListenerType.Unknown

    ' Public Method Declarations
    Protected Sub New(name As String, portToListen As Integer, listenerType As ListenerType)
        Me.Name = name
        Me.PortToListen = portToListen
        Me.ListenerType = listenerType
    End Sub

    ''' <summary>
    ''' Calls made while already listening do nothing. The method returns before any socket is
    ''' bound; a bind failure such as a port in use is only traced on its task, and IsListening
    ''' stays True.
    ''' </summary>
    Public Sub StartListening()
        SyncLock ConnectLock
            If Not IsListening Then
                ' This is set before the tasks start; they cannot take ConnectLock until this
                ' block exits, so their IsListening check then passes.
                IsListening = True
                ' Start TCP/UDP listeners
                Trace.Info("Start ", Name, " ", ListenerType.ToString(), " listeners")
                ' Start V4 listener
                If Socket.OSSupportsIPv4 Then
                    Task.Factory.StartNew(Sub()
                                              Try
                                                  ListenV4()
                                              Catch ex As Exception
                                                  Trace.Error(ex)
                                              End Try
                                          End Sub)
                End If
                ' Start V6 listener
                If Socket.OSSupportsIPv6 Then
                    Task.Factory.StartNew(Sub()
                                              Try
                                                  ListenV6()
                                              Catch ex As Exception
                                                  Trace.Error(ex)
                                              End Try
                                          End Sub)
                End If
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Holding the lock keeps this from running in the middle of a bind, and a listen task that
    ''' runs afterwards sees IsListening False and binds nothing. Closing a TCP socket completes its
    ''' pending accept, and the callback then sees IsListening False and does not re-arm.
    ''' </summary>
    Public Sub StopListening(reason As UnregisterReason)
        Try
            SyncLock ConnectLock
                IsListening = False
                Trace.Info(Name, " Close ", Name, " ", ListenerType.ToString(), " listener, reason: ", reason)
                ' Close V4 listener
                If V4Listener IsNot Nothing Then
                    V4Listener.Close()
                    V4Listener.Dispose()
                    ' Clearing the field lets a later StopListening skip this socket and lets a
                    ' new StartListening store a fresh one.
                    V4Listener = Nothing
                End If
                ' Close V6 listener
                If V6Listener IsNot Nothing Then
                    V6Listener.Close()
                    V6Listener.Dispose()
                    V6Listener = Nothing
                End If
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected MustOverride Sub ListenV4()
    Protected MustOverride Sub ListenV6()
    Protected MustOverride Sub CreateMessageHandler(NewSocket As Socket)
End Class

Public MustInherit Class TCPListener
    Inherits Listener

    Public Sub New(name As String, portToListen As Integer)
        MyBase.New(name, portToListen, Global.wellevex.Net.Listener.ListenerType.TCP)
    End Sub

    Protected Overrides Sub ListenV4()
        Try
            ' Under the lock, and only while still listening: a StopListening that came before this
            ' task ran leaves no socket open, and a socket that fails to bind replaces none that listens.
            SyncLock ConnectLock
                If Not IsListening Then Exit Sub
                Dim listener As New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

                Dim ServerEndPoint As IPEndPoint = New IPEndPoint(IPAddress.Any, PortToListen)

                listener.Bind(ServerEndPoint)
                V4Listener = listener
                V4Listener.Blocking = False
                ' This asks for a queue of BackLog (1000) connections that have arrived but are
                ' not yet accepted.
                V4Listener.Listen(BackLog)

                ' The socket is passed as the async state, so the callback finishes and re-arms
                ' the accept on the socket it came from rather than on the field that
                ' StopListening clears.
                V4Listener.BeginAccept(New AsyncCallback(AddressOf OnConnectionRequest), V4Listener)
                Trace.Info(Name, " TCP V4 listener started, waiting for new incoming connection on IP ", ServerEndPoint.Address, ":", ServerEndPoint.Port)
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub ListenV6()
        Try
            ' As ListenV4.
            SyncLock ConnectLock
                If Not IsListening Then Exit Sub
                Dim listener As New Socket(AddressFamily.InterNetworkV6, SocketType.Stream, ProtocolType.Tcp)
                ' IPv6 only, as on Windows: on Linux a wildcard IPv6 socket would also take the V4 listener's port.
                listener.SetSocketOption(SocketOptionLevel.IPv6, SocketOptionName.IPv6Only, True)

                Dim ServerEndPoint As IPEndPoint = New IPEndPoint(IPAddress.IPv6Any, PortToListen)

                listener.Bind(ServerEndPoint)
                V6Listener = listener
                V6Listener.Blocking = False
                V6Listener.Listen(BackLog)

                V6Listener.BeginAccept(New AsyncCallback(AddressOf OnConnectionRequestV6), V6Listener)
                Trace.Info(Name, " TCP V6 listener started, waiting for new incoming connection on IP ", ServerEndPoint.Address, ":", ServerEndPoint.Port)
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This runs once per completed accept. It finishes the accept, then in Finally queues the next
    ''' accept on the same socket before handing the client to StartClient, so new connections are
    ''' taken while the handler is created. If EndAccept throws while still listening, the error is
    ''' traced and the accept is still re-armed.
    ''' </summary>
    Private Sub OnConnectionRequest(ar As IAsyncResult)
        Dim V4Client As Socket = Nothing
        Dim V4Accepting As Socket = CType(ar.AsyncState, Socket)
        Try
            Try
                ' Once listening has stopped, the accept is neither finished nor re-armed, which
                ' ends this socket's chain of accepts.
                If Not IsListening Then
                    If V4Client IsNot Nothing Then V4Client.Close()
                    Exit Sub
                End If

                V4Client = V4Accepting.EndAccept(ar)
                Trace.Info(Name, " New TCP connection [", V4Client.AddressFamily, "] detected for ", V4Client.RemoteEndPoint)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Finally
            Try
                If IsListening Then
                    ' Start a new listening
                    If V4Accepting IsNot Nothing Then
                        Trace.Info(Name, " TCP V4 listener waiting for new incoming ", V4Accepting.AddressFamily, " connection")
                        V4Accepting.BeginAccept(New AsyncCallback(AddressOf OnConnectionRequest), V4Accepting)
                    End If
                    ' The accepted V4Client is our current connection
                    If V4Client IsNot Nothing Then StartClient(V4Client)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' This follows the same flow as OnConnectionRequest for the IPv6 socket, re-arming with itself
    ''' as the callback.
    ''' </summary>
    Private Sub OnConnectionRequestV6(ar As IAsyncResult)
        Dim V6Client As Socket = Nothing
        Dim V6Accepting As Socket = CType(ar.AsyncState, Socket)
        Try
            Try
                If Not IsListening Then
                    If V6Client IsNot Nothing Then V6Client.Close()
                    Exit Sub
                End If

                V6Client = V6Accepting.EndAccept(ar)
                Trace.Info(Name, " New TCP connection [", V6Client.AddressFamily, "] detected for ", V6Client.RemoteEndPoint)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        Finally
            Try
                If IsListening Then
                    ' Start a new listening
                    If V6Accepting IsNot Nothing Then
                        Trace.Info(Name, " TCP V6 listener waiting for new incoming ", V6Accepting.AddressFamily, " connection")
                        V6Accepting.BeginAccept(New AsyncCallback(AddressOf OnConnectionRequestV6), V6Accepting)
                    End If

                    ' The accepted V6Client is our current connection
                    If V6Client IsNot Nothing Then StartClient(V6Client)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' If CreateMessageHandler throws, the client is closed here, since no handler has taken it.
    ''' </summary>
    Private Sub StartClient(Client As Socket)
        Try
            If Client IsNot Nothing Then
                ' With linger on for 10 seconds, closing the client waits up to 10 seconds for
                ' unsent data before the connection is reset.
                Client.LingerState = New LingerOption(True, 10)
                ' Non-blocking, like the listening sockets, so the handler's synchronous calls on
                ' this socket do not wait for data.
                Client.Blocking = False
                CreateMessageHandler(Client)
            Else
                Trace.Info("Cannot Create message handler")
            End If

        Catch ex As Exception
            Trace.Error(ex)
            If Client IsNot Nothing Then Client.Close()
        End Try
    End Sub
End Class


''' <summary>
''' There is no accept step: the one bound datagram socket per address family goes straight to
''' CreateMessageHandler.
''' </summary>
Public MustInherit Class UDPListener
    Inherits Listener
    Public Sub New(name As String, portToListen As Integer)
        MyBase.New(name, portToListen, Global.wellevex.Net.Listener.ListenerType.UDP)
    End Sub


    ''' <summary>
    ''' This runs on the task that StartListening started and stays inside CreateMessageHandler for
    ''' as long as that synchronous call runs; when it returns or throws, Finally closes the socket.
    ''' </summary>
    Protected Overrides Sub ListenV4()

        Try
            Dim BufSize As Integer = 8 * 1024

            Dim ServerEndPoint As IPEndPoint = New IPEndPoint(IPAddress.Any, PortToListen)
            Try
                Try
                    ' As the TCP listener: no socket is bound after a StopListening that came first.
                    SyncLock ConnectLock
                        If Not IsListening Then Exit Sub
                        V4Listener = New Socket(AddressFamily.InterNetwork, SocketType.Dgram, ProtocolType.Udp)
                        V4Listener.Bind(ServerEndPoint)
                    End SyncLock
                    ' Blocking, unlike the TCP sockets, so receives by the handler on this socket
                    ' wait for datagrams.
                    V4Listener.Blocking = True
                    Trace.Info(Name, " Waiting for new UDP V4 connection")

                    CreateMessageHandler(V4Listener)
                Catch ex As Exception
                    Trace.Error(ex)

                End Try

            Finally
                ' A socket whose Bind failed is already stored in V4Listener, so it is closed here
                ' as well.
                If V4Listener IsNot Nothing Then V4Listener.Close()
            End Try

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This does the same as ListenV4 for the IPv6 wildcard address.
    ''' </summary>
    Protected Overrides Sub ListenV6()
        Try
            Dim BufSize As Integer = 8 * 1024

            Dim ServerEndPoint As IPEndPoint = New IPEndPoint(IPAddress.IPv6Any, PortToListen)
            Try
                Try
                    SyncLock ConnectLock
                        If Not IsListening Then Exit Sub
                        V6Listener = New Socket(AddressFamily.InterNetworkV6, SocketType.Dgram, ProtocolType.Udp)
                        ' IPv6-only for the reason given in the TCP ListenV6, which leaves the
                        ' port to the V4 socket.
                        V6Listener.SetSocketOption(SocketOptionLevel.IPv6, SocketOptionName.IPv6Only, True)
                        V6Listener.Bind(ServerEndPoint)
                    End SyncLock
                    V6Listener.Blocking = True
                    Trace.Info(Name, " Waiting for new UDP V6 connection")

                    CreateMessageHandler(V6Listener)
                Catch ex As Exception
                    Trace.Error(ex)

                End Try

            Finally
                If V6Listener IsNot Nothing Then V6Listener.Close()
            End Try

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
