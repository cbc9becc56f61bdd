' Keeps a TCP link to a peer replication server on port 6006 and forwards sync messages over it
' while it is up. While the link is down, those messages are stored serialized in the
' ReplicationMessages table instead. When the link comes up, it announces its config and identity,
' then replays the stored rows on a background task and deletes each row after sending it. A lost
' link or a failed attempt closes the link, waits 500 ms and reconnects, unless Stopped or
' ServerStopped is set. Incoming peer messages are dispatched by type in HandleMessage, whose
' admin ACK case releases the wait in Send_Admin_ReplicationMessage through the shared
' AutoResetEvent.
Imports System.Data.SqlClient
Imports System.Threading
Imports wellevex.Messaging
Imports VellaTo.Synchronisation
Imports wellevex.Tracing
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex

Public Class ReplicationClient
    Implements IHandleMessage

    Public Event OnConnected()
    Public Event OnConnectionLost()
    Public Event OnDataReseted()
    Public Event OnDataSyncProceed()

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to whichever connection is currently
    ''' assigned; setting it to Nothing detaches them.
    ''' </summary>
    Private WithEvents TCPConnection As TCPConnection

    Dim _Server As String
    ''' <summary>
    ''' Set by Close and cleared only by Connect(True), so the automatic reconnects that call
    ''' Connect() stop once Close has run.
    ''' </summary>
    Dim Stopped As Boolean = False
    ''' <summary>
    ''' Signalled by HandleMessage when an admin ACK arrives and waited on by
    ''' Send_Admin_ReplicationMessage.
    ''' </summary>
    Dim AdminSyncAutoResetEvent As New AutoResetEvent(False)


    Public ReadOnly Property IsConnected As Boolean
        Get
            ' The field is Nothing before the first Connect and after CloseTCPConnection.
            If TCPConnection Is Nothing Then Return False
            Return TCPConnection.Connected
        End Get
    End Property

    ''' <param name="Server">falls nichts angegeben wird, wird dieses Replikationsmaster</param>
    ''' <remarks></remarks>
    Public Sub New(Server As String)
        _Server = Server
    End Sub

    ReadOnly Property ServeName As String
        Get
            Return _Server
        End Get
    End Property

    Public Sub Connect()
        ' Passes False, so Stopped is honoured; the reconnect handlers use this overload.
        Connect(False)
    End Sub

    Public Sub Connect(reconnect As Boolean)
        Try
            StandbyTrace.Info(Me, " connecting")
            If reconnect Then
                Stopped = False
            End If
            If Stopped OrElse ServerStopped Then
                StandbyTrace.Info("Abort connect of ReplicationClient ", Me, ": Stopped: ", Stopped, " ServerStopped: ", ServerStopped)
                Exit Sub
            End If
            ' Any existing connection object, even one still attempting, blocks a second one; the
            ' reconnect handlers clear it through CloseTCPConnection first.
            If Not TCPConnection Is Nothing Then
                StandbyTrace.Info("Abort connect of ReplicationClient ", Me, ": Connection ", TCPConnection, " already exists.")
                Exit Sub
            End If
            ' With an empty or Nothing server there is no peer to dial, so
            ' CreateReplicationPartner runs instead.
            If Not String.IsNullOrEmpty(_Server) Then
                TCPConnection = New TCPConnection("MSG-CL-Replication:", TraceSwitches.StandbyMessagingTraceSwitch)
                TCPConnection.Connect(_Server, 6006, Nothing, 0, Me)
            Else
                ' Dispatcher läuft zum ersten mal
                CreateReplicationPartner()
            End If
        Catch ex As Exception
            ' Errors are only traced, so the caller cannot tell whether the connect failed.
            StandbyTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends Message to Peer Server, if not connected store as replication sync
    ''' </summary>
    ''' <param name="BaseMessage"></param>
    ''' <returns>ture if send true, false if stored</returns>
    ''' <remarks></remarks>
    Public Function Send_Message(ByVal BaseMessage As MessageBase, Optional StoreSync As Boolean = True) As Boolean
        ' The field is copied to a local first, so a concurrent CloseTCPConnection setting it to
        ' Nothing cannot null it between the check and the send.
        Dim Connection As TCPConnection = TCPConnection
        If Not Connection Is Nothing AndAlso Connection.Connected Then
            StandbyTrace.Info("Send Sync Message ", BaseMessage)
            Connection.SendMessage(BaseMessage)
            Return True
        Else
            ' With StoreSync False, an offline message is dropped and the function still returns
            ' False.
            If StoreSync Then
                StandbyTrace.Info("Store Sync Message for later replication ", BaseMessage)
                Dim ReplicationCmd As New SQLBuilder
                Dim CMD = New SQLCommand
                CMD.CommandText = "Insert into ReplicationMessages Values(@Message)"
                ' The serialized bytes are exactly what StartupSync later sends, unchanged, over
                ' the link.
                CMD.Parameters.Add("@Message", SqlDbType.Image).Value = Serializing.Serializer.Serialize(BaseMessage)
                ReplicationCmd.Run(CMD)
            End If
            Return False
        End If
    End Function

    Public Sub Send_Admin_ReplicationMessage(ByVal BaseMessage As MessageBase)

        Dim AdminReplicationMessage As New MSG_Sync_Admin_Message
        AdminReplicationMessage.Message = Serializing.Serializer.Serialize(BaseMessage)
        Dim Connection As TCPConnection = TCPConnection
        If Not Connection Is Nothing AndAlso Connection.Connected Then
            StandbyTrace.Info("Send Admin Sync Message ", BaseMessage)
            ' Reset before sending, so a leftover signal from an earlier ACK cannot release the
            ' wait at once.
            AdminSyncAutoResetEvent.Reset()
            Connection.SendMessage(AdminReplicationMessage)
            ' Blocks for up to 10000 ms waiting for the ACK; the result is ignored, so a timeout
            ' just returns.
            AdminSyncAutoResetEvent.WaitOne(10000)
        Else
            StandbyTrace.Info("Store Admin Sync Message for later replication ", BaseMessage)
            Dim ReplicationCmd As New SQLBuilder
            Dim CMD = New SQLCommand
            CMD.CommandText = "Insert into ReplicationMessages Values(@Message)"
            ' The stored row is the wrapper message itself; replay from StartupSync sends it
            ' without waiting for any ACK.
            CMD.Parameters.Add("@Message", SqlDbType.Image).Value = Serializing.Serializer.Serialize(AdminReplicationMessage)
            ReplicationCmd.Run(CMD)
        End If

    End Sub

    Public Sub Send_Agent_ReplicationMessage(ByVal Agent As Struct_Agent, ByVal BaseMessage As MessageBase)

        Dim AgentReplicationMessage As New MSG_Sync_Agent_Message
        ' The agent travels alongside the serialized inner message, not inside it.
        AgentReplicationMessage.Agent = Agent
        AgentReplicationMessage.Message = Serializing.Serializer.Serialize(BaseMessage)
        Dim Connection As TCPConnection = TCPConnection
        If Not Connection Is Nothing AndAlso Connection.Connected Then
            StandbyTrace.Info("Send Agent Sync Message ", BaseMessage)
            Connection.SendMessage(AgentReplicationMessage)
        Else
            StandbyTrace.Info("Store Agent Sync Message for later replication ", BaseMessage)
            Dim ReplicationCmd As New SQLBuilder
            Dim CMD = New SQLCommand
            CMD.CommandText = "Insert into ReplicationMessages Values(@Message)"
            CMD.Parameters.Add("@Message", SqlDbType.Image).Value = Serializing.Serializer.Serialize(AgentReplicationMessage)
            ReplicationCmd.Run(CMD)
        End If

    End Sub


    ''' <summary>
    ''' Order matters: OnConnected fires first, then config and identity go out, and the stored
    ''' backlog is replayed afterwards on another thread, so this event handler is not blocked.
    ''' </summary>
    Sub Connected() Handles TCPConnection.ConnectedEvent

        StandbyTrace.Info("Replication Link established")
        RaiseEvent OnConnected()
        SendDispatcherConfigMessage_ALL(ServerStateChangeSource.Replication)
        TCPConnection.SendMessage(New MSG_PeerSystemIdentifier With {.ServerType = MCCServerData.ServerType, .SystemIdentifier = MCCLicensingModule.Licensing.SystemIdentifier.ToString})
        StartStartupSync()
    End Sub

    ' start sync in separate thread
    Public Sub StartStartupSync()
        ' Returns immediately; any exception from the replay or the license sync is traced rather
        ' than raised.
        Task.Run(Sub()

                     Try
                         StartupSync()
                         SyncLicenseLimits()
                     Catch ex As Exception
                         StandbyTrace.Error(ex)
                     End Try

                 End Sub)
    End Sub

    ''' <summary>
    ''' send all sync Messages from SQL DB
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartupSync()
        Dim DATA As SqlDataReader
        Dim MoreData As Boolean
        Dim SyncMessage As Byte()
        Dim Sent As Boolean

        Try
            StandbyTrace.Info("Start syncing via replication messages")
            ' The loop repeats as long as a pass found rows and sent at least one. Sent rows are
            ' deleted, so messages stored during the replay are picked up on the next pass.
            Do
                ' Example: on pass one, three rows are sent and deleted, so Sent and MoreData are
                ' True and the loop repeats. On pass two no rows remain, MoreData is False and the
                ' loop ends.
                Sent = False
                ' Each pass opens a fresh connection, so rows inserted during the previous pass
                ' are seen.
                Using ReplicationCon As New SqlConnection(SQLConnectionString)
                    ReplicationCon.Open()
                    Dim ReplicationCMD As New SqlClient.SqlCommand("Select * from ReplicationMessages", ReplicationCon)
                    ReplicationCMD.CommandTimeout = SQLCommandTimeout
                    DATA = ReplicationCMD.ExecuteReader
                    MoreData = DATA.HasRows

                    ' Rows are replayed only while the link is up; otherwise Sent stays False and
                    ' the loop ends after one pass.
                    If MoreData And Not TCPConnection Is Nothing AndAlso TCPConnection.Connected Then
                        While DATA.Read = True
                            Try
                                SyncMessage = DATA("Message")
                                If Not SyncMessage Is Nothing Then
                                    StandbyTrace.Info("Execute Message from later replication table ", DATA("id"))
                                End If
                                ' If the send throws, the delete below is skipped, so the row
                                ' stays for a later replay; the error is traced and the next row
                                ' is tried.
                                TCPConnection.SendMessage(SyncMessage)

                                Using DeleteCMD As SqlClient.SqlCommand = New SqlClient.SqlCommand
                                    DeleteCMD.CommandTimeout = SQLCommandTimeout
                                    ' A second connection is needed because the open reader still
                                    ' occupies ReplicationCon.
                                    Using DeleteCon As New SqlConnection(SQLConnectionString)
                                        DeleteCon.Open()
                                        DeleteCMD.Connection = DeleteCon
                                        DeleteCMD.CommandText = "Delete from ReplicationMessages where ID = @ID"
                                        DeleteCMD.Parameters.AddWithValue("@ID", DATA("ID"))
                                        DeleteCMD.ExecuteNonQuery()
                                        ' Sent becomes True only after a delete succeeds, so a
                                        ' pass where every send fails ends the loop.
                                        Sent = True
                                    End Using
                                End Using

                            Catch ex As Exception
                                StandbyTrace.Error(ex)
                            End Try
                        End While
                    ElseIf TCPConnection Is Nothing OrElse Not TCPConnection.Connected Then
                        ' Reached when the link is down, with or without stored rows; it attempts
                        ' a connect, and that connect's ConnectedEvent will start a new replay.
                        Connect()
                    End If
                End Using
            Loop While MoreData AndAlso Sent

            ' Realtime stats are pushed only when the server has been up more than 30 seconds; a
            ' link made 10 seconds after start skips them.
            If (ServerTime.Now - MCCServerData.StartTime).TotalSeconds > 30 Then
                SynRealtimeStats()
            End If
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    Public Sub SynRealtimeStats()
        Dim SyncRealtimeStats As New MSG_Sync_RealtimeStatistics
        With SyncRealtimeStats
            .RealtimeConversationStatistics = RealtimeConversationStatistics.Clone
            .RealtimeAgentStatistics = RealtimeAgentStatistics.Clone
        End With
        ' Only checks for a connection object, not whether it is connected.
        If Not TCPConnection Is Nothing Then
            TCPConnection.SendMessage(SyncRealtimeStats)
        End If
    End Sub

    Private Sub TCPConnection_ConnectionAttemptFailedEvent() Handles TCPConnection.ConnectionAttemptFailedEvent
        StandbyTrace.Info("Replication Link connection attempt failed")
        ' Clearing the field first lets Connect create a new connection instead of aborting on the
        ' existing one.
        CloseTCPConnection()
        ' The sleep blocks the event's thread for 500 ms, spacing out the retries.
        Threading.Thread.Sleep(500)
        Connect()
    End Sub

    ''' <summary>
    ''' Only traces; reconnecting is driven by the lost and failed-attempt events.
    ''' </summary>
    Private Sub TCPConnection_ConnectionClosedEvent() Handles TCPConnection.ConnectionClosedEvent
        StandbyTrace.Info("Replication Link connection closed")
    End Sub

    Sub ConnectionLost() Handles TCPConnection.ConnectionLostEvent
        StandbyTrace.Info("Replication Link connection lost")
        RaiseEvent OnConnectionLost()
        CloseTCPConnection()
        Threading.Thread.Sleep(500)
        Connect()
    End Sub

    ''' <summary>
    ''' Sync Messages vom Master empfangen und ausführen
    ''' </summary>
    ''' <param name="Message"></param>
    ''' <remarks></remarks>
    Function HandleMessage(ByVal Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
        If Message Is Nothing Then
            StandbyTrace.Info("Empty Message")
        Else
            StandbyTrace.Info("Received Message ", Message, " from Peer reconnect")
            Select Case Message.GetType
                ' Matched so it is not traced as unknown, but it triggers no action.
                Case GetType(MSG_Sync_Config_Start)

                Case GetType(MSG_Sync_Config_Complete)
                    ' Completion of the config sync is forwarded to all admin clients.
                    SendMessagesToAll.Admin_SendAll(Message)

                Case GetType(MSG_Sync_Tracking_Start)
                    ' Synchronisierung der Vorgangsdaten beginnt, also LÖSCHEN
                    RaiseEvent OnDataReseted()

                Case GetType(MSG_Sync_Tracking_Complete)
                    SendMessagesToAll.Admin_SendAll(Message)
                    ' IsSynchronizing is cleared only here, when the tracking sync completes.
                    IsSynchronizing = False
                Case GetType(MSG_Sync_Tracking_Proceed)
                    RaiseEvent OnDataSyncProceed()

                Case GetType(MSG_Sync_Admin_MessageACK)
                    ' Releases a Send_Admin_ReplicationMessage call waiting on the ACK.
                    AdminSyncAutoResetEvent.Set()

                Case Else
                    StandbyTrace.Info("Unknown  Message ", Message.GetType)
            End Select
        End If
        ' Every message type, handled or not, returns Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' einen Serverlauf beenden
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Close()
        Try
            ' Stopped is set before closing, so a reconnect handler triggered by the close aborts
            ' in Connect.
            Stopped = True
            CloseTCPConnection()
            StandbyTrace.Info("Replication Link closed")
        Catch ex As Exception
            StandbyTrace.Error(ex)
        End Try
    End Sub

    Private Sub CloseTCPConnection()
        Try
            If TCPConnection Is Nothing Then Exit Sub
            TCPConnection.Close(0)
            ' Clearing the field detaches the WithEvents handlers and lets a later Connect build a
            ' new connection.
            TCPConnection = Nothing
        Catch ex As Exception
            ' If Close throws, the field stays set, and later Connect calls then abort at the
            ' existing-connection check.
            StandbyTrace.Error(ex)
        End Try
    End Sub

End Class
