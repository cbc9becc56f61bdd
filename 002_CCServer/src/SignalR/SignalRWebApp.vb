' Starts and stops the self-hosted OWIN web server for the SignalR hubs, listening on port 6010
' for any host name. Start does nothing while a server is held. Errors in either method are only
' traced, so a failed Start leaves _webApp Nothing and can be retried.
Imports Microsoft.Owin.Hosting

Namespace SignalR
Public Class SignalRWebApp
    Private _webApp As IDisposable

    Public Sub Start()
        Try
            GlobalElements.ServerTrace.Info("Start SignalR")
            If _webApp Is Nothing Then
                Dim uri As String = "http://*:6010"
                _webApp = WebApp.Start(uri)
                GlobalElements.ServerTrace.Info("SignalR running on ", uri)
            Else
                GlobalElements.ServerTrace.Info("SignalR is already running")
            End If
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    Public Sub [Stop]()
        Try
            GlobalElements.ServerTrace.Info("Stop SignalR")
            ' Clearing the field afterwards lets a later Start create a fresh server.
            If _webApp IsNot Nothing Then _webApp.Dispose()
            _webApp = Nothing
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub
End Class
End Namespace
