Imports ServerHost
Imports VellaTo.GeneralEnums

''' <summary>
''' AdminAPI (037) as the console uses it: ServerName connects to the admin port, Request_Admin_Register
''' sends name and password, Registered carries the server's answer.
''' </summary>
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
            Assert.True(connected.Wait(30000), "AdminAPI did not connect to the admin port")
            api.AdminName = ServerDatabase.AdministratorName
            api.Password = password
            api.Request_Admin_Register()
            Assert.True(registered.Wait(30000), "no answer to the login")
            Return answer.LoginResult
        Finally
            api.Stop()
        End Try
    End Function

    <Fact>
    Public Sub TheAdministratorLogsInAndAWrongPasswordIsRefused()
        Using server As New LicensedServer
            Assert.Equal(LoginResult.WrongUserOrPassword, Login("wrong"))
            Assert.Equal(LoginResult.LoginOK, Login(ServerDatabase.AdministratorPassword))
        End Using
    End Sub
End Class
