Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports VellaTo.DispatcherMessaging
Imports wellevex.Messaging
Imports wellevex.Messaging.Serializer

Public Class DispatcherClientTests
    Private Shared TestSwitch As New TraceSwitch("DispatcherTest", "", "Off")

    ' The dispatcher's part: answers a server request with the active server.
    Private Class FakeDispatcher
        Implements IHandleMessage
        Public Connection As TCPConnection
        Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
            If TypeOf Message Is MSG_Dispatcher_Server Then
                Connection.SendMessage(New MSG_Dispatcher_Server With {.ServerName = "srv1:6000", .ServerExternalName = "srv1.example:6000", .Offset = 7})
            End If
            Return Nothing
        End Function
    End Class

    Shared Sub New()
        MessageSerializer.Initalize(TCPConnectionTests.Mappings)
    End Sub

    <Fact>
    Public Sub AsksTheDispatcherForTheActiveServer()
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim client As New wellevex.DispatcherClient.DispatcherClient("CL-Disp-Test:", TestSwitch) With {.Port = CType(listener.LocalEndpoint, IPEndPoint).Port}
        Dim answer As New ManualResetEventSlim
        Dim received As Tuple(Of String, String, Long) = Nothing
        AddHandler client.MyCCServerReceived, Sub(name, externalName, offset)
                                                  received = Tuple.Create(name, externalName, offset)
                                                  answer.Set()
                                              End Sub
        Try
            client.Connect("127.0.0.1", String.Empty)
            Dim dispatcher As New FakeDispatcher
            dispatcher.Connection = New TCPConnection("MSG-Disp-Test:", TestSwitch, "Dispatcher: ", listener.AcceptSocket())
            dispatcher.Connection.StartMessaging(dispatcher)

            Assert.True(answer.Wait(10000))
            Assert.Equal(Tuple.Create("srv1:6000", "srv1.example:6000", 7L), received)
        Finally
            client.Disconnect()
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub ReportsAFailedAttemptWhenNoDispatcherListens()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim client As New wellevex.DispatcherClient.DispatcherClient("CL-Disp-Test:", TestSwitch) With {.Port = port}
        Dim failed As New ManualResetEventSlim
        AddHandler client.ConnectionAttemptFailedEvent, Sub() failed.Set()
        client.Connect("127.0.0.1", String.Empty)
        Assert.True(failed.Wait(15000))
    End Sub
End Class
