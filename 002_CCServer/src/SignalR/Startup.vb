Imports Microsoft.Owin
Imports Owin

Namespace SignalR
    Public Class Startup

        Public Sub Configuration(app As IAppBuilder)
            ' Branch the pipeline here for requests that start with "/signalr"

            Try
                ' Registered before MapSignalR so CORS runs ahead of it, for any origin.
                app.UseCors(Microsoft.Owin.Cors.CorsOptions.AllowAll)
                app.MapSignalR()
            Catch ex As Exception
                GlobalElements.ServerTrace.Error(ex)
            End Try

        End Sub
    End Class
End Namespace
