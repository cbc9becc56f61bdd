Imports System.Net
Imports System.Net.Sockets
Imports System.Threading


Public Class TCPListenerTests
    Private Class TestListener
        Inherits wellevex.Net.Listener.TCPListener
        Public ReadOnly Accepted As New CountdownEvent(2)
        Public Sub New(port As Integer)
            MyBase.New("Test", port)
            Trace = wellevex.Tracing.TraceObjects.DefaultTrace
        End Sub
        Protected Overrides Sub CreateMessageHandler(NewSocket As Socket)
            Accepted.Signal()
            NewSocket.Close()
        End Sub
    End Class

    Private Shared Function FreePort() As Integer
        Dim probe As New System.Net.Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    <Fact>
    Public Sub AcceptsConnectionsOnIPv4AndIPv6LoopbackAndStops()
        Dim port = FreePort()
        Dim listener As New TestListener(port)
        listener.StartListening()
        For Each address In {IPAddress.Loopback, IPAddress.IPv6Loopback}
            Dim connected = False
            For i = 1 To 50
                Try
                    Using client As New TcpClient(address.AddressFamily)
                        client.Connect(address, port)
                        connected = True
                    End Using
                    Exit For
                Catch ex As SocketException
                    Thread.Sleep(100)
                End Try
            Next
            Assert.True(connected, address.ToString())
        Next
        Assert.True(listener.Accepted.Wait(5000))
        listener.StopListening(wellevex.UnregisterReason.Normal)
        Assert.False(listener.IsListening)
    End Sub

    ''' <summary>The server closes its ports at once after opening them (a licence booked and taken back): nothing stays bound.</summary>
    <Fact>
    Public Sub AListenerStoppedBeforeItsSocketsAreUpLeavesThePortFree()
        Dim port = FreePort()
        Dim listener As New TestListener(port)
        listener.StartListening()
        listener.StopListening(wellevex.UnregisterReason.Normal)
        Thread.Sleep(1000)
        For Each address In {IPAddress.Any, IPAddress.IPv6Any}
            Dim bound As New System.Net.Sockets.TcpListener(address, port)
            bound.Start()
            bound.Stop()
        Next
    End Sub
End Class
