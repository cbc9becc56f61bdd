Imports ServerHost

''' <summary>
''' The console's difference to the server's clock (wellevex.ServerTime.TimeDiff) follows the server's
''' MSG_ServerTime, which the console asks for when the machine's clock changes (AdministrationSnapin.TimeChanged).
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ServerTimeTests

    <Fact>
    Public Sub TheServerTimeDifferenceFollowsTheServersTime()
        Dim api As New wellevex.AdminAPI
        Dim connected As New ManualResetEventSlim, registered As New ManualResetEventSlim
        AddHandler api.Connected, Sub(s, e) connected.Set()
        AddHandler api.Registered, Sub(s, e) registered.Set()
        Try
            api.ServerName = "127.0.0.1"
            Assert.True(connected.Wait(120000), "AdminAPI did not connect to the admin port")
            api.AdminName = ServerDatabase.AdministratorName
            api.Password = ServerDatabase.AdministratorPassword
            api.Request_Admin_Register()
            Assert.True(registered.Wait(120000), "no answer to the login")
            ' As if the machine's clock had moved an hour on: the server on this machine answers its own time.
            wellevex.ServerTime.TimeDiff = TimeSpan.FromHours(1)
            api.SendMessage(New VellaTo.GeneralMessaging.MSG_Request_Server_Time)
            Assert.True(SpinWait.SpinUntil(Function() Math.Abs(wellevex.ServerTime.TimeDiff.TotalSeconds) < 60, 120000), "TimeDiff is " & wellevex.ServerTime.TimeDiff.ToString())
        Finally
            wellevex.ServerTime.TimeDiff = TimeSpan.Zero
            api.Stop()
        End Try
    End Sub
End Class
