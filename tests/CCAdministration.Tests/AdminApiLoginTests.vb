Imports ServerHost
Imports VellaTo.GeneralEnums

''' <summary>
''' One licensed server (tests/ServerHost) for all tests here. It is started before any test touches
''' the registry, so the server's private Mono registry (MONO_REGISTRY_PATH) is this process's too.
''' </summary>
<CollectionDefinition(ServerCollection.Name)>
Public Class ServerCollection
    Implements ICollectionFixture(Of ServerCollection.Server)
    Public Const Name As String = "LicensedServer"

    ''' <summary>The licensed server, with the one constructor xunit needs in a fixture.</summary>
    Public Class Server
        Inherits LicensedServer
        Public Sub New()
            MyBase.New(True)
        End Sub
    End Class
End Class

''' <summary>
''' AdminAPI (037) as the console uses it: ServerName connects to the admin port, Request_Admin_Register
''' sends name and password, Registered carries the server's answer.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class AdminApiLoginTests

    Private Shared Function Login(password As String) As LoginResult
        Dim api As New wellevex.AdminAPI
        Dim connected As New ManualResetEventSlim, registered As New ManualResetEventSlim
        Dim answer As wellevex.RegisterEventArgs = Nothing
        AddHandler api.Connected, Sub(s, e) connected.Set()
        AddHandler api.Registered, Sub(s, e)
                                       answer = e
                                       registered.Set()
                                   End Sub
        Try
            api.ServerName = "127.0.0.1"
            Assert.True(connected.Wait(120000), "AdminAPI did not connect to the admin port")
            api.AdminName = ServerDatabase.AdministratorName
            api.Password = password
            api.Request_Admin_Register()
            Assert.True(registered.Wait(120000), "no answer to the login")
            Return answer.LoginResult
        Finally
            api.Stop()
        End Try
    End Function

    <Fact>
    Public Sub TheAdministratorLogsInAndAWrongPasswordIsRefused()
        Assert.Equal(LoginResult.WrongUserOrPassword, Login("wrong"))
        Assert.Equal(LoginResult.LoginOK, Login(ServerDatabase.AdministratorPassword))
    End Sub
End Class
