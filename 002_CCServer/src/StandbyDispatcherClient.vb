' Keeps a TCP link on port 6004 to one dispatcher host and exchanges messages with it on this
' server's behalf. Connect builds a new TCPConnection on a background task, and the connection's
' events then drive the rest. Once connected, the client registers in the shared Dispatchers table
' and pushes trace settings, the PBX offset, licensing and server state. When the link drops, it
' unregisters and reconnects after one second. Incoming dispatcher messages arrive through
' HandleMessage, which updates the shared server data and forwards changes to admin clients.
Imports CCServer.GlobalElements
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging
Imports System.Net.Sockets
Imports System.Collections.Concurrent
Imports System.Threading

Public Class StandbyDispatcherClient
    Implements wellevex.Messaging.IHandleMessage
    Private Const PortToUse As Integer = 6004
    Private WithEvents TCPConnection As TCPConnection
    Private Dispatcher As String = ""
    ''' <summary>
    ''' This table is shared by all instances and keyed by dispatcher host; an entry is added in
    ''' Connected and removed on connection loss or in Disconnect.
    ''' </summary>
    Public Shared Dispatchers As New ConcurrentDictionary(Of String, StandbyDispatcherClient)
    Public ReadOnly Property IsConnected As Boolean
        Get
            If Me.TCPConnection Is Nothing Then Return False
            Return Me.TCPConnection.Connected
        End Get
    End Property
    Public Sub Connect()
        Try
            ' Each attempt runs on its own task and creates a fresh TCPConnection; because the
            ' field is WithEvents, assigning it rebinds the event handlers below to the new
            ' instance.
            Task.Factory.StartNew(
                Sub()
                    Try


                        Me.TCPConnection = New TCPConnection("MSG-CL-SB-Disp:", wellevex.Tracing.TraceSwitches.DispatcherMessagingTraceSwitch)
                        Me.TCPConnection.Connect(Dispatcher, PortToUse, Nothing, 0, Me)
                    Catch ex As System.Net.Sockets.SocketException
                        ' A socket error leads to a one-second pause and another call to Connect,
                        ' which schedules a new task, so retries go on until success or a
                        ' non-socket error.
                        Threading.Thread.Sleep(1000)
                        Connect()
                    Catch ex As Exception
                        StandbyTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The offset is set by the constructor and sent to the dispatcher after every successful
    ''' connect.
    ''' </summary>
    Private PBXOffset As Long = 0
    Private Sub Connected() Handles TCPConnection.ConnectedEvent
        Try
            StandbyTrace.Info("Connected event received")
            ' If another instance already holds this host's key, this instance is not registered.
            If Not Dispatchers.ContainsKey(Dispatcher) Then Dispatchers.TryAdd(Dispatcher, Me)
            SendMessage(New VellaTo.DispatcherMessaging.MSG_Dispatcher_TraceSettings With {.Sysloghost = ServerDataAdminTasks.MCCServerData.TraceSettings.SyslogHost, .TraceSettings = ServerDataAdminTasks.MCCServerData.TraceSettings.Dispatcher})
            SendMessage(New VellaTo.DispatcherMessaging.MSG_Dispatcher_PBXOffset With {.Offset = Me.PBXOffset})
            Me.SendConfig(VellaTo.GeneralEnums.ServerStateChangeSource.Dispatcher)
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' This handler does nothing once the server has stopped; otherwise it blocks the event thread
    ''' for one second before reconnecting.
    ''' </summary>
    Private Sub TCPConnection_ConnectionLostEvent() Handles TCPConnection.ConnectionLostEvent
        If ServerStopped Then Return
        If TCPConnection IsNot Nothing Then TCPConnection.Close(0)
        StandbyTrace.Info("Try to connect to dispatcher ", OTOS(Me.Dispatcher))
        If Dispatchers.ContainsKey(Dispatcher) Then Dispatchers.TryRemove(Dispatcher, Me)

        Thread.Sleep(1000)
        Connect()
    End Sub
    Private Sub TCPConnection_ConnectionAttemptFailedEvent() Handles TCPConnection.ConnectionAttemptFailedEvent

        If ServerStopped Then Return
        If TCPConnection IsNot Nothing Then TCPConnection.Close(0)
        StandbyTrace.Info("Try to connect to dispatcher ", OTOS(Me.Dispatcher))
        ' After a failed attempt, a retry is made only if the dispatcher host is still listed as
        ' the server or standby of some PBX cluster member; otherwise the connection is closed,
        ' set to Nothing, and no further attempt is made.
        Dim _found As Boolean = False
        If _found = False Then
            If ServerDataAdminTasks.MCCServerData.PBXClusterMembers IsNot Nothing Then
                For Each PBXClusterMember As Struct_PBXClusterMember In ServerDataAdminTasks.MCCServerData.PBXClusterMembers
                    If Dispatcher = PBXClusterMember.PBXServer Or Dispatcher = PBXClusterMember.PBXStandby Then
                        _found = True
                        Exit For
                    End If
                Next
            End If
        End If
        If _found Then
            Thread.Sleep(1000)
            Connect()
        Else
            TCPConnection.Close(0)
            TCPConnection = Nothing

        End If

    End Sub


    ''' <summary>
    ''' Dispatch is on the exact runtime type of the message, so a subclass of a listed type falls
    ''' to Case Else; the function always returns Nothing.
    ''' </summary>
    Private Function IHandleMessage_HandleMessage(Message As wellevex.Messaging.MessageBase, Optional localOnly As Boolean = False) As Object Implements wellevex.Messaging.IHandleMessage.HandleMessage
        If Message IsNot Nothing Then
            StandbyTrace.Info("Handle Message ", Message)
            Dim _t As Type
            _t = Message.GetType
            Select Case _t
                Case GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_FailoverEnabled)
                    ServerDataAdminTasks.MCCServerData.FailoverEnabled = CType(Message, VellaTo.DispatcherMessaging.MSG_Dispatcher_FailoverEnabled).FailowerEnabled
                    SendMessagesToAll.Admin_SendAll(Message)
                Case GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_ServerState)
                    Dim _ChangeServerState = CType(Message, VellaTo.DispatcherMessaging.MSG_Dispatcher_ServerState)
                    Dim _Line As String = String.Empty
                    With _ChangeServerState
                        _Line &= (String.Format("Servername({0}) State({1}) Type({2}) Source({3} Version({4}))" _
                                        , .ServerAddress _
                                        , .State _
                                        , .ServerType _
                                        , .StateChangeSource _
                                        , .Version))
                        StandbyTrace.Info(_Line)
                    End With
                    ' A repeated state is ignored; only a change is applied, reported through
                    ' SendServerState, and passed on with its original change source.
                    If ServerDataAdminTasks.MCCServerData.State <> _ChangeServerState.State Then
                        ServerDataAdminTasks.SetServerState(_ChangeServerState.State)
                        SendServerState()
                        UpdateServerStateViaDispatcher(_ChangeServerState.State, _ChangeServerState.StateChangeSource)
                    End If


                Case GetType(wellevex.LicensingFramework.Messages.MSG_Dispatcher_StandbyLicensingState)
                    ' The message is forwarded only when the missing-licences flag changes.
                    ' Because standbyLicensingState starts as True, a first message reporting
                    ' nothing missing is forwarded, but a first one reporting missing licences is
                    ' not.
                    If areLicensesMissing(CType(Message, wellevex.LicensingFramework.Messages.MSG_Dispatcher_StandbyLicensingState)) <> standbyLicensingState Then
                        standbyLicensingState = areLicensesMissing(CType(Message, wellevex.LicensingFramework.Messages.MSG_Dispatcher_StandbyLicensingState))
                        SendOrStoreAdminMessage(Message)
                    End If

                Case GetType(VellaTo.DispatcherMessaging.MSG_Dispatcher_Get_ServerState)
                    SendConfig(VellaTo.GeneralEnums.ServerStateChangeSource.Dispatcher)


                Case Else
                    StandbyTrace.Info("Unknown Message ", _t)
            End Select
        Else
            StandbyTrace.Info("Empty Message")
        End If
        Return Nothing
    End Function
    Private standbyLicensingState As Boolean = True
    ''' <summary>
    ''' Returns True if any Missing_Licenses entry has a Value above zero, for example {A:0, B:2}; a
    ''' Nothing list gives False, and any exception gives True.
    ''' </summary>
    Private Function areLicensesMissing(Message As wellevex.LicensingFramework.Messages.MSG_Dispatcher_StandbyLicensingState) As Boolean
        Try
            If Message.Missing_Licenses IsNot Nothing Then

                For Each item In Message.Missing_Licenses
                    If item.Value > 0 Then
                        Return True

                    End If
                Next
            End If
            Return False
        Catch ex As Exception
            StandbyTrace.Error(ex)
            Return True
        End Try
    End Function


    ''' <summary>
    ''' Builds a server configuration message that carries the current SQL database name and server,
    ''' and broadcasts it to all admin clients.
    ''' </summary>
    Private Sub Response_Admin_ServerData()
        Try
            Dim msg As New VellaTo.GeneralMessaging.MSG_ServerConfiguration
            With msg
                .ServerData = ServerDataAdminTasks.MCCServerData
                .ServerData.DatabaseName = CurrentSQLDatabase()
                .ServerData.DatabaseServer = CurrentSQLServer()
            End With
            SendMessagesToAll.Admin_SendAll(msg)
            AdminTrace.Verbose("RESPONSE: ServerData: ", ServerDataAdminTasks.MCCServerData.DatabaseServer)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any send failure, including one caused by a Nothing connection, is caught and logged, so
    ''' callers never see an exception.
    ''' </summary>
    Sub SendMessage(ByVal Message As wellevex.Messaging.MessageBase)
        Try
            StandbyTrace.Info("Send Message ", OTOS(Message))
            Me.TCPConnection.SendMessage(Message)
        Catch ex As Exception
            StandbyTrace.Error("Dispatcher Socket closed", ex)
        End Try
    End Sub

    Sub Disconnect()
        If Dispatchers.ContainsKey(Dispatcher) Then Dispatchers.TryRemove(Dispatcher, Me)
        ' The field is read once into a local, so the null check and Close act on the same
        ' instance even if an event handler sets the field to Nothing in between.
        Dim _connection As TCPConnection = Me.TCPConnection
        If _connection IsNot Nothing Then _connection.Close(0)
    End Sub
    Sub SendConfig(ChangeSource As VellaTo.GeneralEnums.ServerStateChangeSource)


        Response_Licensing()

        UpdateServerStateViaDispatcher(ServerDataAdminTasks.MCCServerData.State, ChangeSource)
    End Sub

    Sub Response_Licensing()
        Dim Msg As New wellevex.LicensingFramework.Messages.MSG_Licensing
        With Msg
            .Licensing = MCCLicensingModule.Licensing
            .Version = New wellevex.Versioning.VersionNumber(ServerDataAdminTasks.MCCServerData.Version)
        End With
        SendMessage(Msg)
    End Sub

    ''' <summary>
    ''' SRV is the dispatcher host, used both for the connection and as the key in Dispatchers;
    ''' Connect must be called separately to open the link.
    ''' </summary>
    Sub New(ByVal SRV As String, Offset As Long)
        Dispatcher = SRV
        PBXOffset = Offset
    End Sub
    Private IsFirstStateMessage As Boolean = True
End Class
