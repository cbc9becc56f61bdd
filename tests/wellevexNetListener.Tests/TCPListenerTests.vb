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

    <Fact>
    Public Sub AcceptsConnectionsOnIPv4AndIPv6LoopbackAndStops()
        Dim probe As New System.Net.Sockets.TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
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
End Class
