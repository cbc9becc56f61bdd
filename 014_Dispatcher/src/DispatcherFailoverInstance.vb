Option Explicit On
Option Strict On
Imports wellevex.ProcessStarter
Imports wellevex.Messaging
Imports wellevex.Tracing.TraceFacilities
Imports wellevex.Tracing
Imports wellevex.Tracing.TraceSwitches
Imports VellaTo.DispatcherMessaging
Imports VellaTo

''' <summary>
''' A server as the dispatcher knows it: what it last reported on its connection (name, external
''' name, version, state, type, licensing) and that connection, to send to it.
''' </summary>
Public Class DispatcherFailoverInstance
   Public ServerName As String = String.Empty
   Public ServerExternalName As String = String.Empty
   Public Version As New wellevex.Versioning.VersionNumber
   Public CurrentCCState As GeneralEnums.ServerState
   Public ServerType As wellevex.ServerType
   Public Licensing As wellevex.LicensingFramework.Licensing
   Private ReadOnly Connection As DispatcherInstance

   Public Sub New(ByVal Connection As DispatcherInstance)
      Me.Connection = Connection
   End Sub

   Public Sub SendMessage(ByVal Message As MessageBase)
      Connection.SendMessage(Message)
   End Sub
End Class
