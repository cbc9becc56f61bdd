Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports VellaTo.DispatcherMessaging
Imports VellaTo.GeneralEnums
Imports wellevex.Messaging
Imports Dispatcher.GlobalElements

''' <summary>
''' The dispatcher on a free loopback port; servers report their state over TCP as the server's
''' StandbyDispatcherClient does, clients ask through DispatcherClient as the agent API does.
''' </summary>
Public Class DispatcherTests
    Private Shared ReadOnly Switch As New TraceSwitch("DispatcherTest", "", "Off")
    Private Shared ReadOnly Port As Integer

    Shared Sub New()
        wellevex.Messaging.Serializer.MessageSerializer.Initalize(wellevex.Messaging.Mappings.CombinedMessages.CombinedMessageMapping)
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim listener As New Dispatcher.DispatcherMessaging(Port)
        listener.StartListening()
    End Sub

    ' A server connected to the dispatcher that has reported its type and state.
    Private Class Server
        Implements IHandleMessage, IDisposable
        Public ReadOnly Connection As New TCPConnection("MSG-Test-Srv:", Switch)
        Public ReadOnly Asked As New ManualResetEventSlim
        Private ReadOnly Type As wellevex.ServerType, Name As String

        Public Sub New(Type As wellevex.ServerType, State As ServerState, Name As String)
            Me.Type = Type
            Me.Name = Name
            Dim connected As New ManualResetEventSlim
            AddHandler Connection.ConnectedEvent, Sub() connected.Set()
            Connection.Connect("127.0.0.1", Port, Nothing, 0, Me)
            Assert.True(connected.Wait(10000))
            Connection.SendMessage(New MSG_Dispatcher_ServerState With {.ServerAddress = Name, .ServerType = Type, .State = State})
            Assert.True(SpinWait.SpinUntil(Function() MCCServer(Type)?.ServerName = Name, 10000))
        End Sub

        Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
            If TypeOf Message Is MSG_Dispatcher_Get_ServerState Then Asked.Set()
            Return Nothing
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Close(0)
            Assert.True(SpinWait.SpinUntil(Function() MCCServer(Type)?.ServerName <> Name, 10000))
        End Sub
    End Class

    Private Shared Function Ask() As String
        Dim client As New wellevex.DispatcherClient.DispatcherClient("CL-Disp-Test:", Switch) With {.Port = Port}
        Dim answered As New ManualResetEventSlim
        Dim name As String = Nothing
        AddHandler client.MyCCServerReceived, Sub(serverName, externalName, offset)
                                                  name = serverName
                                                  answered.Set()
                                              End Sub
        client.Connect("127.0.0.1", String.Empty)
        Assert.True(answered.Wait(10000))
        client.Disconnect()
        Return name
    End Function

    <Fact>
    Public Sub NamesTheActiveMasterAndNoLongerOnceItsConnectionIsGone()
        Using standby As New Server(wellevex.ServerType.Standby, ServerState.Active, "standby:6000")
            Dim master As New Server(wellevex.ServerType.Master, ServerState.Active, "master:6000")
            Assert.Equal("master:6000", Ask())
            master.Dispose()
            Assert.Equal("standby:6000", Ask())
        End Using
    End Sub

    <Fact>
    Public Sub NamesTheStandbyWhenOnlyItIsActive()
        Using master As New Server(wellevex.ServerType.Master, ServerState.Passive, "master:6000"),
              standby As New Server(wellevex.ServerType.Standby, ServerState.Active, "standby:6000")
            Assert.Equal("standby:6000", Ask())
        End Using
    End Sub

    <Fact>
    Public Sub AnswersNoServerAndAsksTheServersWhenNoneIsActive()
        Using master As New Server(wellevex.ServerType.Master, ServerState.Passive, "master:6000"),
              standby As New Server(wellevex.ServerType.Standby, ServerState.Synchronisation, "standby:6000")
            Assert.Equal(String.Empty, Ask())
            Assert.True(master.Asked.Wait(10000))
            Assert.True(standby.Asked.Wait(10000))
        End Using
    End Sub
End Class
