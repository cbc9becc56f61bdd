Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Microsoft.Win32
Imports ServerHost
Imports VellaTo.DispatcherMessaging
Imports wellevex.Messaging

''' <summary>
''' The server behind its licence check (the test host), with a wallboard configuration for WB-TEST and
''' two displays in its database, and Dispatcher1 (127.0.0.1) as the wizard writes it.
''' </summary>
Public Class WallboardServer
    Inherits LicensedServer

    Protected Overrides Sub Prepare()
        StandIn.Execute(Database, "INSERT INTO WallboardDisplays (ID, Name, hasTexts, Culture) VALUES (1, 'Agents', 1, 'en')")
        StandIn.Execute(Database, "INSERT INTO WallboardDisplays (ID, Name, hasGauges, Culture) VALUES (2, 'Calls', 1, 'en')")
        StandIn.Execute(Database, "INSERT INTO WallboardConfiguration (ID, Name, Description, Displays, PCs, CycleTime) VALUES (1, 'Hall', 'Hall', '1,2', 'WB-OTHER, wb-test', '1900-01-01 00:00:05')")
        Using options = Registry.LocalMachine.CreateSubKey("Software\wellevex Limited\myContactCenter\MCC\Current\Options")
            options.SetValue("Dispatcher1", "127.0.0.1")
        End Using
    End Sub
End Class

''' <summary>
''' The server's settings are read from a private registry that has to be in place before anything
''' in the process reads the registry; so every test class of this project is in this collection and
''' the server starts first.
''' </summary>
<CollectionDefinition("Wallboard")>
Public Class WallboardCollection
    Implements ICollectionFixture(Of WallboardServer)
End Class

<Collection("Wallboard")>
Public Class WBAPIServerTests

    ''' <summary>The dispatcher's part: answers the wallboard's request with the server on this machine.</summary>
    Private Class Dispatcher
        Implements IHandleMessage
        Public Connection As TCPConnection
        Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
            If TypeOf Message Is MSG_Dispatcher_Server Then Connection.SendMessage(New MSG_Dispatcher_Server With {.ServerName = "127.0.0.1:6000"})
            Return Nothing
        End Function
    End Class

    <Fact>
    Public Sub RegistersWithTheServerAndTakesItsConfiguration()
        Dim listener As New TcpListener(IPAddress.Loopback, 6004)
        listener.Start()
        Try
            Dim api As New WBAPI.WBAPI("WB-TEST")
            Dim dispatcher As New Dispatcher
            dispatcher.Connection = New TCPConnection("MSG-Disp-Test:", New TraceSwitch("WallboardTest", "", "Off"), "Dispatcher: ", listener.AcceptSocket())
            dispatcher.Connection.StartMessaging(dispatcher)

            Dim deadline = Date.Now.AddSeconds(60)
            While Not (api.IsRegistered AndAlso api.DisplayConfigurations.Count = 2) AndAlso Date.Now < deadline
                Thread.Sleep(200)
            End While

            Assert.True(api.IsRegistered)
            Assert.Equal("WB-TEST", api.Configuration.PCs)
            Assert.Equal({"Agents", "Calls"}, api.DisplayConfigurations.Select(Function(d) d.Name))
            Assert.Equal(TimeSpan.FromSeconds(5), api.Configuration.CycleTime)
        Finally
            listener.Stop()
        End Try
    End Sub

End Class
