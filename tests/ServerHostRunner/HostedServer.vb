Imports System.Reflection
Imports CCServer
Imports DotNetty.Transport.Channels
Imports wellevex.LicensingFramework

''' <summary>
''' The server (002) in this process, started by its own OnStart as the service host does.
''' </summary>
Public Class HostedServer
    Inherits Server

    Public Sub Start()
        OnStart(New String() {})
    End Sub

    ''' <summary>The service host's stop: OnStop waits for StopMe (listeners closed, clients unregistered).</summary>
    Public Sub StopServer()
        OnStop()
    End Sub

    ''' <summary>
    ''' A stopped service's process ends; here the NIPO listener's event loops are shut down
    ''' instead (as StopMe does), else their threads keep the test domain from unloading.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Dim nipo = GetType(Server).GetField("_nipoListener", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me)
        For Each name In {"_bossGroup", "_workerGroup"}
            Dim group = CType(GetType(NipoListener).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(nipo), MultithreadEventLoopGroup)
            group.ShutdownGracefullyAsync(TimeSpan.Zero, TimeSpan.FromSeconds(1)).Wait()
        Next
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' TEST ONLY. Gives the server's licensing (MCCLicensingModule.Licensing) the totals a valid
    ''' licence gives: every feature with plenty of licences. Its feature requesters then book what
    ''' they asked for, and the server's own code opens its ports and takes logins. No key is made:
    ''' the next licensing update (a key, an activation, its 4-hour timer) takes the totals back.
    ''' </summary>
    Public Shared Sub GrantLicence()
        Dim deadline = Date.Now.AddSeconds(120)
        ' The first update (after the licensing database came online) sets the keys' totals; this comes after it,
        ' and after the server asked for its SERVER_Key: a request booked at once raises no BookedFeatureSetChanged,
        ' so the server would keep its ports closed.
        While MCCLicensingModule.Licensing Is Nothing OrElse MCCLicensingModule.Licensing.KeyAggregator Is Nothing OrElse
            ServerDataAdminTasks.ServerFeatureSetRequester Is Nothing OrElse Not ServerDataAdminTasks.ServerFeatureSetRequester.RequestedFeatures.Contains(FeatureType.SERVER_Key)
            If Date.Now > deadline Then Throw New TimeoutException("the server's licensing did not come online")
            Threading.Thread.Sleep(100)
        End While
        Dim total = GetType(Feature).GetProperty("TotalNumberOfLicenses")
        For Each type As FeatureType In [Enum].GetValues(GetType(FeatureType))
            Dim feature = MCCLicensingModule.Licensing.Feature(type)
            If feature IsNot Nothing Then total.SetValue(feature, 1000)
        Next
    End Sub

    ''' <summary>
    ''' TEST ONLY, besides GrantLicence. Gives the server's licensing the server type a standby licence
    ''' gives (the key's Workstation, which the server takes as wellevex.ServerType.Standby) as soon as
    ''' the licensing has read its state from the database, before the server takes its role from it;
    ''' started with the server. No key is made.
    ''' </summary>
    Public Shared Sub GrantStandbyServerType()
        Dim deadline = Date.Now.AddSeconds(60)
        While MCCLicensingModule.Licensing Is Nothing OrElse MCCLicensingModule.Licensing.LicensingState Is Nothing
            If Date.Now > deadline Then Throw New TimeoutException("the server's licensing did not come online")
            Threading.Thread.Sleep(1)
        End While
        MCCLicensingModule.Licensing.LicensingState.ServerType = wellevex.LicensingFramework.ServerType.Workstation
    End Sub
End Class
