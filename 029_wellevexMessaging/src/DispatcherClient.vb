Imports VellaTo.DispatcherMessaging
Imports wellevex.Messaging
Imports wellevex.Tracing

Namespace Global.wellevex.DispatcherClient

    ''' <summary>
    ''' Asks a dispatcher which server is active: connects to the dispatcher's port, sends an
    ''' empty MSG_Dispatcher_Server and reports the answer (internal name, external name, PBX
    ''' offset) through MyCCServerReceived. Empty names mean that no server is active.
    ''' </summary>
    Public Class DispatcherClient
        Implements IHandleMessage

        ''' <summary>
        ''' The dispatcher's port; the server's standby client reaches it on the same port.
        ''' </summary>
        Public Property Port As Integer = 6004

        Public Event ConnectedEvent As EventHandler
        Public Event ConnectionLostEvent As EventHandler
        Public Event ConnectionAttemptFailedEvent As EventHandler
        Public Event MyCCServerReceived(ServerName As String, ServerExternalName As String, Offset As Long)

        Private WithEvents TCPConnection As TCPConnection
        Private ReadOnly TraceFacilityName As String
        Private ReadOnly TraceSwitch As TraceSwitch
        Private ReadOnly Trace As Trace

        Public Sub New(TraceHead As String, TraceSwitch As TraceSwitch)
            Me.TraceFacilityName = TraceHead
            Me.TraceSwitch = TraceSwitch
            Trace = New Trace(New TraceFacility(TraceHead), TraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
            Trace.Head = TraceHead
        End Sub

        ''' <summary>
        ''' Connects to the dispatcher on Address, else on AlternativeAddress, and asks for the
        ''' active server.
        ''' </summary>
        Public Sub Connect(Address As String, AlternativeAddress As String)
            Try
                Disconnect()
                Trace.Info("Connect to dispatcher ", Address, " [", AlternativeAddress, "]:", Port)
                TCPConnection = New TCPConnection(TraceFacilityName, TraceSwitch)
                TCPConnection.Connect(Address, Port, AlternativeAddress, Port, Me)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub

        Public Sub Disconnect()
            Try
                Dim connection = TCPConnection
                TCPConnection = Nothing
                If connection IsNot Nothing Then connection.Close(0)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub

        Public Sub UpdateTraceHeads(TraceHeadInfo As String, HostName As String)
            Try
                Trace.Head = Trace.CreateString(TraceHeadInfo, " ", HostName, ": ")
                If TCPConnection IsNot Nothing Then TCPConnection.UpdateTraceHead(TraceHeadInfo)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub

        Private Sub TCPConnection_ConnectedEvent(sender As Object, e As EventArgs) Handles TCPConnection.ConnectedEvent
            Trace.Info("Connected to dispatcher, request active server")
            TCPConnection.SendMessage(New MSG_Dispatcher_Server)
            RaiseEvent ConnectedEvent(Me, EventArgs.Empty)
        End Sub

        Private Sub TCPConnection_ConnectionLostEvent(sender As Object, e As EventArgs) Handles TCPConnection.ConnectionLostEvent
            Trace.Info("Connection to dispatcher lost")
            RaiseEvent ConnectionLostEvent(Me, EventArgs.Empty)
        End Sub

        Private Sub TCPConnection_ConnectionAttemptFailedEvent(sender As Object, e As EventArgs) Handles TCPConnection.ConnectionAttemptFailedEvent
            Trace.Info("Connection attempt to dispatcher failed")
            RaiseEvent ConnectionAttemptFailedEvent(Me, EventArgs.Empty)
        End Sub

        Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
            Try
                Dim answer = TryCast(Message, MSG_Dispatcher_Server)
                If answer IsNot Nothing Then
                    Trace.Info("Active server: Int:", answer.ServerName, " Ext:", answer.ServerExternalName, " Offset:", answer.Offset)
                    RaiseEvent MyCCServerReceived(answer.ServerName, answer.ServerExternalName, answer.Offset)
                Else
                    Trace.Info("Unexpected message from dispatcher: ", Message)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Function

    End Class

End Namespace
