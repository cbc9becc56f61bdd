Imports System.Threading
Imports ServerHost
Imports VellaTo.AdministratorMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex.Messaging

''' <summary>
''' The admin login (MSG_Admin_Register on 6001, as AdminAPI sends it) against the plain server and,
''' with the test host's licensed state, against the server behind the check.
''' </summary>
Public Class LicenceCheckTests
    Implements IHandleMessage

    Private ReadOnly _answers As New Concurrent.BlockingCollection(Of MSG_Admin_Register)

    Shared Sub New()
        Serializer.MessageSerializer.Initalize(Mappings.CombinedMessages.CombinedMessageMapping)
    End Sub

    Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
        If TypeOf Message Is MSG_Admin_Register Then _answers.Add(CType(Message, MSG_Admin_Register))
        Return Nothing
    End Function

    Private Function Login(password As String) As LoginResult
        Dim connection As New TCPConnection("MSG-Test-Admin:", New TraceSwitch("AdminTest", "", "Off"))
        Dim connected As New ManualResetEventSlim
        AddHandler connection.ConnectedEvent, Sub() connected.Set()
        connection.Connect("127.0.0.1", 6001, Nothing, 0, Me)
        Assert.True(connected.Wait(10000), "no connection to the admin port")
        connection.SendMessage(New MSG_Admin_Register With {.AdminName = ServerDatabase.AdministratorName, .Passwort = password,
                               .AdminData = New Struct_Administrator, .Version = wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(GetType(MSG_Admin_Register).Assembly)})
        Dim answer As MSG_Admin_Register = Nothing
        Assert.True(_answers.TryTake(answer, 30000), "no answer to the login")
        connection.Close()
        ' The server unregisters the closed connection's administrator (by name) on its own thread: a login before that is lost with it.
        Thread.Sleep(2000)
        Return answer.LoginReason
    End Function

    <Fact>
    Public Sub TheAdminLoginIsRestrictedUntilTheLicensingIsInTheLicensedState()
        Using plain As New LicensedServer(False)
            Assert.False(LicensedServer.WaitForPort(6000, 1), "the unlicensed server opened its agent port")
            Assert.Equal(LoginResult.Restricted, Login(ServerDatabase.AdministratorPassword))
        End Using
        Using licensed As New LicensedServer
            Assert.Equal(LoginResult.WrongUserOrPassword, Login("wrong"))
            Assert.Equal(LoginResult.LoginOK, Login(ServerDatabase.AdministratorPassword))
        End Using
    End Sub
End Class
