Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports ProtoBuf
Imports wellevex.Messaging
Imports wellevex.Messaging.Mappings
Imports wellevex.Messaging.Serializer

<ProtoContract>
Public Class MSG_Test
    Inherits MessageBase
    <ProtoMember(1)> Public Property Text As String
End Class

Public Class TCPConnectionTests
    Private Shared ReadOnly TestSwitch As New TraceSwitch("MessagingTest", "", "Off")

    ' Server side: every accepted connection answers each message with the same message.
    Private Class EchoListener
        Inherits wellevex.Net.Listener.TCPListener
        Public Sub New(port As Integer)
            MyBase.New("Test", port)
            Trace = wellevex.Tracing.TraceObjects.DefaultTrace
        End Sub
        Protected Overrides Sub CreateMessageHandler(NewSocket As Socket)
            Dim connection As New TCPConnection("MSG-SRV-Test:", TestSwitch, "Server: ", NewSocket)
            connection.StartMessaging(New Echo With {.Connection = connection})
        End Sub
    End Class

    Private Class Echo
        Implements IHandleMessage
        Public Connection As TCPConnection
        Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
            Connection.SendMessage(Message)
            Return Nothing
        End Function
    End Class

    ' Client side: the dispatcher hands each reply to this public HandleMessage.
    Public Class Receiver
        Public ReadOnly Received As New Concurrent.BlockingCollection(Of String)
        Public Sub HandleMessage(Message As MSG_Test)
            Received.Add(Message.Text)
        End Sub
    End Class

    ' The serializer takes its mappings once per process, so every test class uses this list.
    Friend Shared ReadOnly Mappings As New List(Of MessageMapping) From {
        New MessageMapping(30001, GetType(MSG_Test)),
        New MessageMapping(30002, GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_Server))}

    Shared Sub New()
        MessageSerializer.Initalize(Mappings)
    End Sub

    <Fact>
    Public Sub MessagesTravelOverLoopbackToTheDispatcher()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New EchoListener(port)
        listener.StartListening()
        Dim receiver As New Receiver
        Dim client As New TCPConnection("MSG-Test:", TestSwitch)
        Try
            Dim connected As New ManualResetEventSlim
            AddHandler client.ConnectedEvent, Sub() connected.Set()
            client.Connect("127.0.0.1", port, Nothing, 0, New MessageDispatcher(receiver, wellevex.Tracing.TraceObjects.DefaultTrace))
            Assert.True(connected.Wait(10000))

            ' Above 1000 serialized bytes the serializer compresses the payload.
            Dim small = "hello"
            Dim large = New String("x"c, 5000)
            Assert.Equal(SerializerType.TaggedProtoBuf, client.Serializer.GetMessageToDeserialize(client.Serializer.Serialize(New MSG_Test With {.Text = small})).SerializerType)
            Assert.Equal(SerializerType.DeflateTaggedProtoBuf, client.Serializer.GetMessageToDeserialize(client.Serializer.Serialize(New MSG_Test With {.Text = large})).SerializerType)

            For Each payload In {small, large}
                client.SendMessage(New MSG_Test With {.Text = payload})
                Dim answer As String = Nothing
                Assert.True(receiver.Received.TryTake(answer, 10000))
                Assert.Equal(payload, answer)
            Next
        Finally
            client.Close()
            listener.StopListening(wellevex.UnregisterReason.Normal)
        End Try
    End Sub

    ''' <summary>"localhost" is tried over IPv6 first: ServerIP is then the address in brackets, without them.</summary>
    <Fact>
    Public Sub ServerIPIsTheAddressConnectedTo()
        Dim port = FreePort()
        Dim listener As New EchoListener(port)
        listener.StartListening()
        Dim client As New TCPConnection("MSG-Test:", TestSwitch)
        Try
            Dim connected As New ManualResetEventSlim
            AddHandler client.ConnectedEvent, Sub() connected.Set()
            Thread.Sleep(500) ' both of the listener's sockets are up, so the IPv6 attempt is taken
            client.Connect("localhost", port, Nothing, 0, New MessageDispatcher(New Receiver, wellevex.Tracing.TraceObjects.DefaultTrace))
            Assert.True(connected.Wait(10000))
            Assert.True(IPAddress.IsLoopback(IPAddress.Parse(client.ServerIP)), client.RemoteEndPoint & " gives " & client.ServerIP)
        Finally
            client.Close()
            listener.StopListening(wellevex.UnregisterReason.Normal)
        End Try
    End Sub

    Private Shared Function FreePort() As Integer
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function
End Class
