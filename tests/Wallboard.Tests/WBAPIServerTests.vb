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
        ' WB-SKILLS: one display with a text element showing "Skills.Count()", saved as the layout designer
        ' saves it; statistics slots of 20 s, so the server's fills come often.
        Dim element As New WallboardDefinitions.WallboardLabelControl With {.Formula = "Skills.Count()"}
        Dim layout As New DevExpress.XtraLayout.LayoutControl
        layout.Root.AddItem(New DevExpress.XtraLayout.LayoutControlItem With {.Control = element, .Name = element.LayoutItemGUID})
        Using connection As New Data.SqlClient.SqlConnection(ConnectionString)
            connection.Open()
            Dim insert As New Data.SqlClient.SqlCommand("INSERT INTO WallboardDisplays (ID, Name, hasTexts, Culture, Display) VALUES (3, 'Skills', 1, 'en', @Display)", connection)
            insert.Parameters.AddWithValue("@Display", New WallboardDefinitions.LayoutControlSerializer(layout).SerializeToBytes)
            insert.ExecuteNonQuery()
        End Using
        StandIn.Execute(Database, "INSERT INTO WallboardConfiguration (ID, Name, Description, Displays, PCs, CycleTime) VALUES (2, 'Desk', 'Desk', '3', 'WB-SKILLS', '1900-01-01 00:00:05')")
        StandIn.Execute(Database, "INSERT INTO ServerConfiguration (ID, HistogramWidth) VALUES (1, 20)")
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

    Private ReadOnly Server As WallboardServer

    Public Sub New(server As WallboardServer)
        Me.Server = server
    End Sub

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

    ''' <summary>
    ''' The wallboard program (003) started by its Sub Main as WB-SKILLS: its display shows the number of
    ''' skills; a skill the console adds (AdminAPI, as the console sends it) makes it one more without a new
    ''' start. Its statistics' time stamps follow the server's next fill.
    ''' </summary>
    <Fact>
    Public Sub TheRunningWallboardFollowsANewSkillAndTheServersFills()
        Using options = Registry.CurrentUser.CreateSubKey("Software\wellevex Limited\myContactCenter\Wallboard\Current\Options")
            options.SetValue("Name", "WB-SKILLS")
        End Using
        Dim listener As New TcpListener(IPAddress.Loopback, 6004)
        listener.Start()
        Try
            Dim program As New Thread(AddressOf myCCWallboard.Wallboard.Main) With {.IsBackground = True}
            program.SetApartmentState(ApartmentState.STA)
            program.Start()
            Dim dispatcher As New Dispatcher
            dispatcher.Connection = New TCPConnection("MSG-Disp-Test:", New TraceSwitch("WallboardTest", "", "Off"), "Dispatcher: ", listener.AcceptSocket())
            dispatcher.Connection.StartMessaging(dispatcher)

            Dim skills = CInt(Server.Rows("SELECT COUNT(*) FROM Skills").Single())
            Assert.True(Shows(skills.ToString()), "the display does not show the skills")
            Dim api = wellevex.Client.GeneralDefinitions.DisplayAgent.API
            Dim filled = api.TimeStamps.FilledTill

            Dim console As New wellevex.AdminAPI
            Dim registered As New ManualResetEventSlim
            AddHandler console.Registered, Sub(s, e) registered.Set()
            AddHandler console.Connected, Sub(s, e)
                                              console.AdminName = ServerDatabase.AdministratorName
                                              console.Password = ServerDatabase.AdministratorPassword
                                              console.Request_Admin_Register()
                                          End Sub
            console.ServerName = "127.0.0.1"
            Assert.True(registered.Wait(120000), "no answer to the console's login")
            console.Request_Admin_Save_Skill(New VellaTo.GeneralDefinitions.Struct_Skill With {.ID = -1, .Name = "T58 Support"})
            Assert.True(Shows((skills + 1).ToString()), "the display does not show the new skill")
            console.Request_Admin_Unregister()
            console.Stop()

            Assert.True(Until(Function() api.TimeStamps.FilledTill > filled, 60), "the time stamps are not filled on")
        Finally
            listener.Stop()
        End Try
    End Sub

    ''' <summary>Waits until the wallboard's text element shows the text.</summary>
    Private Shared Function Shows(text As String) As Boolean
        Dim all As Func(Of Windows.Forms.Control, IEnumerable(Of Windows.Forms.Control)) = Nothing
        all = Function(c) c.Controls.Cast(Of Windows.Forms.Control)().SelectMany(Function(x) {x}.Concat(all(x)))
        Return Until(Function()
                         Dim board = Windows.Forms.Application.OpenForms.OfType(Of myCCWallboard.Wallboard)().FirstOrDefault()
                         If board Is Nothing OrElse Not board.IsHandleCreated Then Return False
                         Return CBool(board.Invoke(Function() all(board).OfType(Of WallboardDefinitions.WallboardLabelControl)().Any(Function(l) l.Text = text)))
                     End Function, 120)
    End Function

    Private Shared Function Until(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = Date.Now.AddSeconds(seconds)
        Do
            Try
                If condition() Then Return True
            Catch ex As InvalidOperationException
                ' A list changed while it was read (the program's threads): read again.
            End Try
            Thread.Sleep(200)
        Loop While Date.Now < deadline
        Return False
    End Function

End Class
