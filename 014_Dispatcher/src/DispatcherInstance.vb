' Serves one accepted connection to the dispatcher. Messages arriving on it are dispatched by
' their exact type. A server reporting its state is recorded in the shared MCCServers table under
' the type it reports, and a client asking for a server gets back the currently active one
' together with the global Offset. The Server record carries this connection into the table, which
' is how GlobalElements broadcasts reach every registered server. A graceful close removes the
' record, but only while it is still the one registered for its type.
Option Explicit On
Option Strict On
Imports wellevex.Net.Listener
Imports wellevex.Messaging
Imports VellaTo.DispatcherMessaging
Imports wellevex.Tracing
Imports wellevex.Tracing.TraceSwitches
Imports wellevex.Tracing.TraceFacilities
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.LicensingFramework.SpecialFeatures
Imports wellevex.GlobalEnums
Imports VellaTo.GeneralEnums
Imports VellaTo


Public Class DispatcherInstance
   Implements IHandleMessage
     ''' <summary>
     ''' Communicating with I400
     ''' </summary>
     ''' <value></value>
     ''' <returns></returns>
     ''' <remarks></remarks> 
     Private Header As String = String.Empty
     Public WithEvents TCPConnection As TCPConnection

     Private IamMaster As Boolean = False
     Private Refresh As Boolean = True
     ' The server on this connection, if a server is what connected.
     Private ReadOnly Server As New DispatcherFailoverInstance(Me)

   ''' <summary>
   ''' Called for any incoming connection
   ''' </summary>
   ''' <param name="Socket">Incoming socket</param>
   ''' <remarks>This way we cam listen on differnt ports for differnt incoming connections</remarks>
   Public Sub New(ByVal Socket As System.Net.Sockets.Socket)
      Try
         ' The prefix, switch and trace head label this connection's messaging trace; if
         ' construction throws, the error is only traced and TCPConnection stays Nothing, which
         ' SendMessage and the lost-connection handler both check.
         TCPConnection = New TCPConnection("MSG-Disp:", DispatcherMessagingTraceSwitch, Tracing.DispatcherFailoverTrace.Head, Socket)
      Catch ex As Exception
         If DispatcherTraceSwitch.TraceError Then DispatcherTrace.Error(ex)
      End Try
   End Sub

   Public Function HandleMessage(ByVal Message As MessageBase, Optional ByVal localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
      Try
         If Message IsNot Nothing Then
            Dim MyType As Type = Message.GetType
            DispatcherTrace.Info("Handling Message: ", Message)
            If TCPConnection IsNot Nothing Then
               GlobalElements.TraceServers(TCPConnection.RemoteEndPoint)
            Else
               DispatcherTrace.Info("No TCP connection")
            End If
            ' Select Case compares Type objects for equality, so only these exact message types
            ' match; a subclass of one of them falls to Case Else and is only traced.
            Select Case MyType
               Case GetType(MSG_Dispatcher_Server)
                  HandleMessage(DirectCast(Message, MSG_Dispatcher_Server))
               Case GetType(MSG_Dispatcher_ServerState)
                  HandleMessage(DirectCast(Message, MSG_Dispatcher_ServerState))
               Case GetType(MSG_Licensing)
                  ' Licensing is only stored here; master and standby are compared the next time a
                  ' server state report arrives on any connection.
                  Server.Licensing = DirectCast(Message, MSG_Licensing).Licensing
               Case GetType(MSG_Dispatcher_TraceSettings)
                  UpdateTraceLevels(DirectCast(Message, MSG_Dispatcher_TraceSettings))
               Case GetType(MSG_Dispatcher_PBXOffset)
                  ' Offset is global, so every later server reply carries the value from whichever
                  ' connection sent it last.
                  Offset = DirectCast(Message, MSG_Dispatcher_PBXOffset).Offset
               Case Else
                  DispatcherTrace.Info("Unknown Message ", MyType)
            End Select
         Else
            DispatcherTrace.Info("Empty Message")
         End If
      Catch Ex As Exception
         If DispatcherTraceSwitch.TraceError Then DispatcherTrace.Error(Ex)
      End Try
      Return Nothing
   End Function

   Public Sub HandleMessage(ByVal Message As MSG_Dispatcher_Server)
      Try
         Dim MyRetMsg As New MSG_Dispatcher_Server
         ' With no active server the reply still goes out, with empty names and a fresh
         ' VersionNumber, so the asker always gets an answer.
         If GlobalElements.ActiveServer IsNot Nothing Then
            MyRetMsg.ServerName = GlobalElements.ActiveServer.ServerName
            MyRetMsg.ServerExternalName = GlobalElements.ActiveServer.ServerExternalName
            MyRetMsg.Version = GlobalElements.ActiveServer.Version
         Else
            MyRetMsg.ServerName = String.Empty
            MyRetMsg.ServerExternalName = String.Empty
            MyRetMsg.Version = New wellevex.Versioning.VersionNumber
         End If
         GlobalElements.TraceServers(Header)
         MyRetMsg.Offset = Offset
         DispatcherTrace.Info("Response Server: Int:", MyRetMsg.ServerName, " Ext:", MyRetMsg.ServerExternalName, " Offset: ", Offset, "Version: ", MyRetMsg.Version)
         SendMessage(MyRetMsg)
         ' Only when nothing is active, and after the reply has gone out, is every registered
         ' server sent a state request.
         If GlobalElements.ActiveServer Is Nothing Then
            CheckServers()
         End If
      Catch Ex As Exception
         DispatcherTrace.Error(Ex)
      End Try
   End Sub

   ''' <summary>
   ''' A server reports its state: it is registered under its type with what it reports, the
   ''' licensings of master and standby are compared, and the state is sent back to that server,
   ''' which takes it as its own (a state it already has changes nothing there).
   ''' </summary>
   Public Sub HandleMessage(ByVal Message As MSG_Dispatcher_ServerState)
      Try
         Server.ServerName = Message.ServerAddress
         Server.ServerExternalName = Message.ServerAlternativeAddress
         Server.Version = Message.Version
         Server.CurrentCCState = Message.State
         Server.ServerType = Message.ServerType
         ' There is one entry per ServerType, so a report from another connection with the same
         ' type replaces the record held there.
         MCCServers(Message.ServerType) = Server
         GlobalElements.TraceServers(Header)
         ' The ?. operator yields Nothing for a type with no registered server, which
         ' GetFailoverState treats as licensing not set and reports as failover not possible.
         GetFailoverState(MCCServer(wellevex.ServerType.Master)?.Licensing, MCCServer(wellevex.ServerType.Standby)?.Licensing)
         SendMessage(Message)
      Catch Ex As Exception
         DispatcherTrace.Error(Ex)
      End Try
   End Sub

   Public Sub SendMessage(ByVal Message As MessageBase)
      Try
         ' Without a connection the message is dropped; a send that throws is traced as socket
         ' down and not rethrown, so callers broadcasting to several servers go on with the rest.
         If TCPConnection IsNot Nothing Then TCPConnection.SendMessage(Message)
      Catch Ex As Exception
         If DispatcherTraceSwitch.TraceError Then DispatcherTrace.Error("Socket down ", Ex)
      End Try
   End Sub

   Private Sub TCPConnection_ConnectionClosedEvent() Handles TCPConnection.ConnectionClosedEvent
      DispatcherTrace.Info(Header, "Connection closed gracefully")
      ' A server whose connection is gone is no longer named.
      If MCCServer(Server.ServerType) Is Server Then MCCServers.TryRemove(Server.ServerType, Nothing)
   End Sub

   Public Sub TCPConnection_ConnectionLostEvent() Handles TCPConnection.ConnectionLostEvent
      Try
         ' The connection is closed with Close(0) when it is lost; any error from closing is only
         ' traced.
         If TCPConnection IsNot Nothing Then TCPConnection.Close(0)
      Catch Ex As Exception
         If DispatcherTraceSwitch.TraceError Then DispatcherTrace.Error(Ex)
      End Try
   End Sub
End Class
