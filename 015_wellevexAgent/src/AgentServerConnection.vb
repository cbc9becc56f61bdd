' Manages an agent's two-stage connection: it first asks a dispatcher, picked round-robin from
' Dispatchers, for a server address, then opens a TCPConnection to that server using the shared
' MessageDispatcher. ConnectToDispatcher starts the cycle on a background task. The dispatcher
' client's MyCCServerReceived event carries the reply, and its failure events call
' ConnectToDispatcher again while IsRegistered is false. TCPConnection events clear IsRegistered,
' raise the base class's connected or disconnected events and detach this instance's handlers.
' After a lost connection or a failed attempt they also wait five seconds and restart from the
' dispatcher.
Imports wellevex.Client
Imports wellevex.Messaging
Imports wellevex.Tracing
Imports wellevex.Versioning

Public Class AgentServerConnection
    Inherits ClientServerConnection

    Private WithEvents DispatcherClient As wellevex.DispatcherClient.DispatcherClient
    Public PBXMaster As String = String.Empty
    Public PBXStandby As String = String.Empty
    ''' <summary>
    ''' Both ports start at 6000 and change only when the dispatcher sends a name with a ":port"
    ''' suffix, so a later name without a suffix reuses the last parsed port.
    ''' </summary>
    Private _serverPort As Integer = 6000
    Private _serverAlternativePort As Integer = 6000
    Public Event OnNeedAlternativeRegistrationPoint As EventHandler
    Public Event DispatcherMessageReceived As EventHandler(Of DispatcherDataEventArgs)
    Public ReadOnly Dispatchers As New List(Of String)
    ''' <summary>
    ''' Position in Dispatchers to try next; it is read and advanced only inside SyncLock
    ''' _dispatcherIndexLock, because several handlers can each start a ConnectToDispatcher task.
    ''' </summary>
    Private LastDispatcherIndex As Integer = 0
    Private ReadOnly _dispatcherIndexLock As New Object()
    ''' <summary>
    ''' MessageHandler goes into the MessageDispatcher that every later TCPConnection receives;
    ''' agent and messaging tracing get separate Trace instances, both stamped with this assembly's
    ''' version.
    ''' </summary>
    Public Sub New(MessageHandler As Object)
        MyBase.New()
        Trace = New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly()))
        MessageDispatcher = New MessageDispatcher(MessageHandler, New Trace(TraceFacilities.AgentMessagingTraceFacility, TraceSwitches.AgentMessagingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly())))
        DispatcherClient = New wellevex.DispatcherClient.DispatcherClient("CL-AgDisp:", TraceSwitches.AgentTraceSwitch)
    End Sub
    Public Sub ConnectToDispatcher()
        ' The work runs on a separate task so callers, including handlers that have just slept,
        ' return without waiting for the dispatcher connect; any exception is only traced.
        Task.Factory.StartNew(Sub()
                                  Try
                                      Trace.Info("Connecting to dispatcher")
                                      If ConnectAllowed Then
                                          SyncLock _dispatcherIndexLock
                                              ' Round-robin with wrap: with two dispatchers,
                                              ' successive calls use indexes 0 and 1, then index 2
                                              ' resets to 0 and raises
                                              ' OnNeedAlternativeRegistrationPoint before
                                              ' connecting again.
                                              If Me.LastDispatcherIndex >= Dispatchers.Count Then
                                                  Me.LastDispatcherIndex = 0
                                                  RaiseEvent OnNeedAlternativeRegistrationPoint(Me, New EventArgs())
                                              End If
                                              ' The dispatcher's answer is handled in
                                              ' DispatcherClient_MCCServerReceived.
                                              DispatcherClient.Connect(Dispatchers(Me.LastDispatcherIndex), String.Empty)
                                              Me.LastDispatcherIndex += 1
                                          End SyncLock
                                      Else
                                          Trace.Info("ConnectAllowed: false")
                                      End If
                                  Catch ex As Exception
                                      Trace.Error(ex)
                                  End Try
                              End Sub)

    End Sub
    ''' <summary>
    ''' With no ServerName the handler waits five seconds and asks the next dispatcher in the
    ''' rotation.
    ''' </summary>
    Private Sub DispatcherClient_MCCServerReceived(ServerName As String, ServerExternalName As String, Offset As Long) Handles DispatcherClient.MyCCServerReceived
        Try
            If String.IsNullOrEmpty(ServerName) Then
                Trace.Info("No MCCServer received from dispatcher")
                Threading.Thread.Sleep(5000)
                ConnectToDispatcher()
            Else
                Trace.Info("Received MCCServer Int:", ServerName, " Ext:", ServerExternalName, " from dispatcher")
                If ConnectAllowed Then
                    ' Example: "srv:7000" becomes host "srv" and port 7000; a non-numeric port
                    ' makes CInt throw, the Catch only traces it, and no connection is opened.
                    If Not String.IsNullOrEmpty(ServerName) AndAlso ServerName.Contains(":") Then
                        _serverPort = CInt(ServerName.Split(":"c)(1))
                        ServerName = ServerName.Split(":"c)(0)
                    End If
                    If Not String.IsNullOrEmpty(ServerExternalName) AndAlso ServerExternalName.Contains(":") Then
                        _serverAlternativePort = CInt(ServerExternalName.Split(":"c)(1))
                        ServerExternalName = ServerExternalName.Split(":"c)(0)
                    End If
                    ' Listeners receive names with any port suffix already stripped, and the event
                    ' fires before the TCP connection is opened.
                    RaiseEvent DispatcherMessageReceived(Me, New DispatcherDataEventArgs With {.Offset = Offset, .myCCServer = ServerName, .myCCServerAlternative = ServerExternalName})
                    ' A new TCPConnection is built for each server reply; the close, loss and
                    ' failure handlers detach these four handlers again.
                    TCPConnection = New TCPConnection("MSG-CL-Agent:", TraceSwitches.AgentMessagingTraceSwitch)
                    AddHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
                    AddHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
                    AddHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
                    AddHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent
                    TCPConnection.Connect(ServerName, _serverPort, ServerExternalName, _serverAlternativePort, MessageDispatcher)
                Else
                    Trace.Info("ConnectAllowed: false")
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A lost dispatcher link only triggers a reconnect before registration; once IsRegistered is
    ''' true it is just logged.
    ''' </summary>
    Private Sub DispatcherClient_OnConnectionLost() Handles DispatcherClient.ConnectionLostEvent
        Try
            Trace.Info("Connection lost with Dispatcher")
            If Not IsRegistered Then
                ConnectToDispatcher()
            Else
                Trace.Info("API is already registered")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub DispatcherClient_OnConnectionAttemptFailed() Handles DispatcherClient.ConnectionAttemptFailedEvent
        Try
            Trace.Info("Connection attempt to dispatcher failed")
            If Not IsRegistered Then
                ' Waits only 500 ms before trying the next dispatcher, compared with five seconds
                ' after server-side failures.
                Threading.Thread.Sleep(500)
                ConnectToDispatcher()
            Else
                Trace.Info("API is already registered")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub TCPConnection_ConnectedEvent(sender As Object, e As EventArgs)
        Try
            RaiseConnectedEvent()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A normal close clears registration and raises a Normal disconnect but, unlike a lost
    ''' connection, does not restart the dispatcher cycle.
    ''' </summary>
    Public Sub TCPConnection_ConnectionClosedEvent(sender As Object, e As EventArgs)
        Trace.Info("Connection closed with MCCServer")
        IsRegistered = False
        RaiseDisconnectedEvent(UnregisterReason.Normal)
        If TCPConnection IsNot Nothing Then
            ' Detaching before dropping the reference stops the discarded connection from calling
            ' back into this instance.
            RemoveHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
            RemoveHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
            RemoveHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
            RemoveHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent
            TCPConnection = Nothing
        End If
    End Sub
    Private Sub TCPConnection_ConnectionLostEvent(sender As Object, e As EventArgs)
        Try
            Trace.Info("Connection lost with MCCServer")
            IsRegistered = False
            RaiseDisconnectedEvent(UnregisterReason.ConnectionLost)
            If TCPConnection IsNot Nothing Then
                RemoveHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
                RemoveHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
                RemoveHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
                RemoveHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent
                TCPConnection = Nothing
            End If
            ' Thread.Sleep blocks the thread that raised the event for five seconds before the
            ' dispatcher cycle restarts.
            Threading.Thread.Sleep(5000)
            ConnectToDispatcher()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub TCPConnection_ConnectionAttemptFailedEvent(sender As Object, e As EventArgs)
        Try
            Trace.Info("Connection attempt to MCCServer failed")
            ' A failed attempt never connected, so no disconnected event is raised; it only resets
            ' registration and retries through the dispatcher.
            IsRegistered = False
            If TCPConnection IsNot Nothing Then
                RemoveHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
                RemoveHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
                RemoveHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
                RemoveHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent
                TCPConnection = Nothing
            End If
            Threading.Thread.Sleep(5000)
            ConnectToDispatcher()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub UpdateTraceHeads(traceHeadInfo As String)
        Try
            MyBase.UpdateTraceHeads(traceHeadInfo)
            ' The head combines the supplied info with HostName, and the same info is passed to
            ' the dispatcher client; on any error a fixed head is used instead.
            Trace.Head = Trace.CreateString(traceHeadInfo, " ", HostName, ": ")
            If DispatcherClient IsNot Nothing Then
                DispatcherClient.UpdateTraceHeads(traceHeadInfo, HostName)
            End If
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "AgentServerConnection: "
        End Try
    End Sub

    Protected Overrides Sub Finalize()
        Try
            ' Exceptions while detaching are swallowed so that MyBase.Finalize still runs.
            If TCPConnection IsNot Nothing Then
                RemoveHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
                RemoveHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
                RemoveHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
                RemoveHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent
            End If
        Catch ex As Exception
        End Try
        MyBase.Finalize()
    End Sub
End Class
