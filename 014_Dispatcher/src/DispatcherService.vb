''' <summary>
''' The service "myContactCenter Dispatcher": tells clients on TCP 6004 which server is active.
''' </summary>
Public Class DispatcherService
   Inherits System.ServiceProcess.ServiceBase

   Private Listener As DispatcherMessaging

   Public Sub New()
      ServiceName = "myContactCenter Dispatcher"
   End Sub

   Shared Sub Main()
      System.ServiceProcess.ServiceBase.Run(New DispatcherService)
   End Sub

   Protected Overrides Sub OnStart(ByVal args() As String)
      Try
         Tracing.LogWriter = wellevex.Tracing.LogWriter.GetLogWriter
         UpdateTraceLevels()
         wellevex.Messaging.Serializer.MessageSerializer.Initalize(wellevex.Messaging.Mappings.CombinedMessages.CombinedMessageMapping)
         Listener = New DispatcherMessaging(6004)
         Listener.StartListening()
      Catch ex As Exception
         DispatcherTrace.Error(ex)
      End Try
   End Sub

   Protected Overrides Sub OnStop()
      Listener.StopListening(wellevex.UnregisterReason.ServerStopped)
      ' The log writer's thread is a foreground thread: it ends here so the process can end.
      Tracing.LogWriter.StopThread()
   End Sub
End Class
