' Reads dispatcher addresses from the registry, asks one dispatcher at a time (in rotation) which
' server to use, then opens a messaging TCP connection to that server and passes its connect and
' disconnect events on to the base class. Control runs from the constructor to ConnectToDispatcher
' on a background task, then to the MyCCServerReceived handler, which builds the TCPConnection and
' calls Connect. Most failures at either stage wait briefly and call ConnectToDispatcher again,
' which moves on to the next dispatcher. The inherited ConnectAllowed and IsRegistered flags
' decide whether a connect or reconnect is started.
Imports System.Threading
Imports wellevex
Imports wellevex.Client

Public Class WallboardServerConnection
    Inherits ClientServerConnection

    Private Reg As New VellaTo.RegistryManager(Microsoft.Win32.Registry.LocalMachine, VellaTo.RegistryPath.MCC)
    Private WithEvents DispatcherClient As wellevex.DispatcherClient.DispatcherClient
    ''' <summary>
    ''' Defaults used until a received server name carries a ":port" part, which replaces them with
    ''' that port plus 3.
    ''' </summary>
    Private ServerPort As Integer = 6003
    Private ServerAlternativePort As Integer = 6003
    Public ReadOnly Dispatchers As New List(Of String)

    ''' <summary>
    ''' Position of the next dispatcher to try; ConnectToDispatcher wraps it back to 0 once it
    ''' reaches the end of the list.
    ''' </summary>
    Private LastDispatcherIndex As Integer = 0

    Public Sub New(ByVal MessageHandler As Object)

        MyBase.New()
        Trace = New Tracing.Trace(Tracing.TraceFacilities.WallboardTraceFacility, Tracing.TraceSwitches.WallboardTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))

        Dim strDisp As String = String.Empty
        Dim i As Integer = 1
        ' Reads Dispatcher1, Dispatcher2, … and stops at the first missing or empty value, so
        ' entries after a gap are ignored; with none configured the list stays empty.
        Do
            strDisp = Reg.String("Dispatcher" & CStr(i))
            If Not String.IsNullOrEmpty(strDisp) Then Dispatchers.Add(strDisp)
            i += 1 'Count up
        Loop Until String.IsNullOrEmpty(strDisp)

        ' Created before any connect because it is handed to TCPConnection.Connect once a server
        ' is received.
        MessageDispatcher = New Messaging.MessageDispatcher(MessageHandler, Trace)
        DispatcherClient = New wellevex.DispatcherClient.DispatcherClient("CL-WBDisp:", Tracing.TraceSwitches.WallboardTraceSwitch)
        ConnectToDispatcher()

    End Sub

    Private Sub ConnectToDispatcher()

        ' Runs on a thread-pool task so the constructor and event handlers return at once;
        ' exceptions are only traced, and no retry is started from here.
        Task.Factory.StartNew(Sub()
                                  Try
                                      Trace.Info("Connecting to dispatcher")
                                      If ConnectAllowed Then
                                          ' With an empty Dispatchers list the indexing below
                                          ' throws and the Catch traces it.
                                          If LastDispatcherIndex >= Dispatchers.Count Then LastDispatcherIndex = 0
                                          DispatcherClient.Connect(Dispatchers(LastDispatcherIndex), String.Empty)
                                          ' Advanced after Connect returns, so with three
                                          ' dispatchers the attempts go 0, 1, 2, 0, and so on.
                                          LastDispatcherIndex += 1
                                      Else
                                          Trace.Info("ConnectAllowed: false")
                                      End If

                                  Catch ex As Exception
                                      Trace.Error(ex)
                                  End Try
                              End Sub)

    End Sub

    Private Sub DispatcherClient_MCCServerReceived(ByVal ServerName As String, ByVal ServerExternalName As String, ByVal Offset As Long) Handles DispatcherClient.MyCCServerReceived

        Try
            ' An empty name means the dispatcher returned no server; this waits 5 seconds on the
            ' event's thread before asking again.
            If String.IsNullOrEmpty(ServerName) Then
                Trace.Info("No MCCServer received from dispatcher")
                Thread.Sleep(5000)
                ConnectToDispatcher()
            Else
                Trace.Info("Received MCCServer Int:", ServerName, " Ext:", ServerExternalName, " from dispatcher")
                If ConnectAllowed Then
                    If Not String.IsNullOrEmpty(ServerName) AndAlso ServerName.Contains(":") Then
                        ' For example, "host:6000" gives ServerPort 6003 and ServerName "host";
                        ' without a colon the previous port is kept. A non-numeric port makes CInt
                        ' throw, which is traced below.
                        ServerPort = CInt(ServerName.Split(CChar(":"))(1)) + 3
                        ServerName = ServerName.Split(CChar(":"))(0)
                    End If
                    If Not String.IsNullOrEmpty(ServerExternalName) AndAlso ServerExternalName.Contains(":") Then
                        ServerAlternativePort = CInt(ServerExternalName.Split(CChar(":"))(1)) + 3
                        ServerExternalName = ServerExternalName.Split(CChar(":"))(0)
                    End If
                    ' A new connection is built for each received server, and its handlers are
                    ' attached before Connect so no event is missed.
                    TCPConnection = New Messaging.TCPConnection("MSG-CL-WB:", Tracing.TraceSwitches.WallboardMessagingTraceSwitch)
                    AddHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
                    AddHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
                    AddHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
                    AddHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent
                    TCPConnection.Connect(ServerName, ServerPort, ServerExternalName, ServerAlternativePort, MessageDispatcher)
                Else
                    Trace.Info("ConnectAllowed: false")
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private Sub DispatcherClient_OnConnectionLost() Handles DispatcherClient.ConnectionLostEvent

        Try
            Trace.Info("Connection lost with Dispatcher")
            ' Retries only while not registered; once registered, a lost dispatcher link starts no
            ' reconnect.
            If Not IsRegistered Then
                ConnectToDispatcher()
            Else
                Trace.Info("Wallboard API is already registered")
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private Sub DispatcherClient_OnConnectionAttemptFailed() Handles DispatcherClient.ConnectionAttemptFailedEvent

        Try
            Trace.Info("Connection attempt to dispatcher failed")
            If Not IsRegistered Then
                ' Short pause before trying the next dispatcher in the rotation.
                Thread.Sleep(500)
                ConnectToDispatcher()
            Else
                Trace.Info("Wallboard API is already registered")
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Public Sub TCPConnection_ConnectedEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            'This event marks a correctly established server connection or a negotiated new connection

            RaiseConnectedEvent()

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Public Sub TCPConnection_ConnectionClosedEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        '============================================================================
        ' Description: TCPConnection.Close() asynchronous call has completed.
        '============================================================================
        Trace.Info("Connection closed with MCCServer")
        ' Reports reason NotSet and starts no reconnect, unlike the lost-connection handler.
        IsRegistered = False
        RaiseDisconnectedEvent(UnregisterReason.NotSet)
    End Sub

    Private Sub TCPConnection_ConnectionLostEvent(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            Trace.Info("Connection lost with MCCServer")
            IsRegistered = False
            RaiseDisconnectedEvent(UnregisterReason.ConnectionLost)
            ' The closed handler is detached before Close, so closing does not raise a second
            ' disconnect with reason NotSet.
            RemoveHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
            TCPConnection.Close(0)
            ' Cleared so that Finalize finds no connection to detach handlers from.
            TCPConnection = Nothing
            Thread.Sleep(500)
            ConnectToDispatcher()

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private Sub TCPConnection_ConnectionAttemptFailedEvent(ByVal sender As Object, ByVal e As System.EventArgs)
        '============================================================================
        ' Description:Occurs when the connection with the server failed.
        '============================================================================

        Try
            Trace.Info("Connection attempt to MCCServer failed")
            IsRegistered = False
            ' Waits 5 seconds, then asks the next dispatcher for a server again.
            Thread.Sleep(5000)
            ConnectToDispatcher()

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Protected Overrides Sub Finalize()

        Try
            ' Detaches the four handlers from the current connection. Any exception is swallowed,
            ' and the Finally ensures the base Finalize always runs.
            If TCPConnection IsNot Nothing Then
                RemoveHandler TCPConnection.ConnectedEvent, AddressOf TCPConnection_ConnectedEvent
                RemoveHandler TCPConnection.ConnectionClosedEvent, AddressOf TCPConnection_ConnectionClosedEvent
                RemoveHandler TCPConnection.ConnectionAttemptFailedEvent, AddressOf TCPConnection_ConnectionAttemptFailedEvent
                RemoveHandler TCPConnection.ConnectionLostEvent, AddressOf TCPConnection_ConnectionLostEvent
            End If

        Catch ex As Exception
        Finally
            MyBase.Finalize()
        End Try

    End Sub

End Class
