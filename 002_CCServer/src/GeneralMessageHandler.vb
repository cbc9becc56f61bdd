' Each instance serves one accepted client socket: the constructor wraps the socket in a
' TCPConnection and registers the instance as that connection's message handler. Incoming messages
' are dispatched by their exact runtime type. Most go to shared handler modules, often together
' with the connection, and a few go to the overloads here, which answer through SendMessage on the
' same connection. When the connection is lost, the instance takes itself out of
' GeneralAdminTasks.GeneralMessageHandlers, where the listener put it under its GUID.
Imports System.Net.Sockets
Imports wellevex
Imports wellevex.Messaging
Imports wellevex.Net.Sockets
Imports wellevex.Tickets
Imports wellevex.Tickets.Comparers
Imports VellaTo.AgentMessaging
Imports wellevex.Tickets.Messages

Public Class GeneralMessageHandler
    Implements IHandleMessage

    Private ReadOnly trace As New Tracing.Trace(Tracing.TraceFacilities.ServerTraceFacility, Tracing.TraceSwitches.ServerTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' WithEvents lets TCPConnection_ConnectionLostEvent react when the client drops.
    ''' </summary>
    Private WithEvents TCPConnection As wellevex.Messaging.TCPConnection
    ''' <summary>
    ''' Set once in the constructor; it serves as the registry key and as part of the trace head.
    ''' </summary>
    Private ReadOnly _guid As String

    Public ReadOnly Property GUID As String
        Get
            Return _guid
        End Get
    End Property


    Public Sub New(socket As Socket)
        ' The GUID must exist before UpdateTraceHead, which puts it into the trace head.
        _guid = System.Guid.NewGuid.ToString()
        UpdateTraceHead()
        ' The connection traces under the global server trace head, not this handler's head.
        TCPConnection = New wellevex.Messaging.TCPConnection("MSG-SRV-General:", Tracing.TraceSwitches.GeneralMessagingTraceSwitch, GlobalElements.ServerTrace.Head, socket)
        TCPConnection.StartMessaging(Me)
        trace.Info("Init")

    End Sub

    Private Sub UpdateTraceHead()
        Try
            ' If building the head fails, a fixed class name keeps the trace output labelled.
            trace.Head = Tracing.Trace.CreateString("General ", GUID, " ")
        Catch ex As Exception
            trace.Error(ex)
            trace.Head = "GeneralMessageHandler"
        End Try
    End Sub

    ''' <summary>
    ''' Always returns Nothing; any reply goes out over the connection, and exceptions from a
    ''' handler are traced instead of reaching the connection.
    ''' </summary>
    Public Function HandleMessage(message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
        Try
            If Not message Is Nothing Then
                Dim mtype As Type = message.GetType
                ' Type equality matches exact types only, so a subclass of a listed message ends
                ' in Case Else.
                Select Case mtype
                    Case GetType(MSG_Agent_TransferConversationToSkillLanguage)
                        GlobalMessageHandlers.HandleMessage(CType(message, MSG_Agent_TransferConversationToSkillLanguage), TCPConnection)

                    Case GetType(MSG_Agent_Request_GreetingFiles)
                        HandleMessage(CType(message, MSG_Agent_Request_GreetingFiles))

                    Case GetType(MSG_Agent_GreetingFiles)
                        HandleMessage(CType(message, MSG_Agent_GreetingFiles))

                    Case GetType(MSG_EMail_MimeMessage)
                        MimeMessageHandlers.HandleMessage(CType(message, MSG_EMail_MimeMessage), Me.TCPConnection)

                    Case GetType(MSG_EMail_GetOriginal_MimeMessage)
                        MimeMessageHandlers.HandleMessage(CType(message, MSG_EMail_GetOriginal_MimeMessage), Me.TCPConnection)

                    ' These e-mail actions are handed over without the connection.
                    Case GetType(wellevex.EMail.Messages.MSG_EMail_Send_MimeMessage)
                        MimeMessageHandlers.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_Send_MimeMessage))

                    Case GetType(wellevex.EMail.Messages.MSG_EMail_RequestReview_MimeMessage)
                        MimeMessageHandlers.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_RequestReview_MimeMessage))

                    Case GetType(wellevex.EMail.Messages.MSG_EMail_RequestCorrections_MimeMessage)
                        MimeMessageHandlers.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_RequestCorrections_MimeMessage))

                    Case GetType(wellevex.EMail.Messages.MSG_EMail_Park_MimeMessage)
                        MimeMessageHandlers.HandleMessage(CType(message, wellevex.EMail.Messages.MSG_EMail_Park_MimeMessage))

                    Case GetType(MSG_GetMimeMessage)
                        GlobalMessageHandlers.HandleMessage(CType(message, MSG_GetMimeMessage), Me.TCPConnection)
                    Case GetType(MSG_Request_ConversationContent)
                        TicketMessageHandlers.HandleMessage(CType(message, MSG_Request_ConversationContent), Me.TCPConnection)

                    Case GetType(MSG_Request_CorrespondingConversationContent)
                        TicketMessageHandlers.HandleMessage(CType(message, MSG_Request_CorrespondingConversationContent), Me.TCPConnection)

                    Case GetType(MSG_Find_TicketsByTicketString)
                        TicketMessageHandlers.HandleMessage(CType(message, MSG_Find_TicketsByTicketString), Me.TCPConnection)

                    Case GetType(MSG_Find_Tickets)
                        TicketMessageHandlers.HandleMessage(CType(message, MSG_Find_Tickets), Me.TCPConnection)

                    Case GetType(MSG_Agent_QueueConversationPrivate)
                        GlobalMessageHandlers.HandleMessage(CType(message, MSG_Agent_QueueConversationPrivate), Me.TCPConnection)

                    Case Else
                        ' Unknown types are only traced, and no reply is sent.
                        trace.Info("Unknown  Message ", mtype)

                End Select
            Else
                trace.Info("Empty Message")
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Sub HandleMessage(message As MSG_Agent_Request_GreetingFiles)
        Dim agentData As VellaTo.GeneralDefinitions.Struct_Agent = AgentAdminTasks.GetAgent(message.ID)
        ' Only an agent whose runtime type is exactly Agent answers; an unknown ID or another
        ' Struct_Agent type gets no reply. The agent works out the reply from the greeting files
        ' the client reports having.
        If Not agentData Is Nothing AndAlso agentData.GetType Is GetType(Agent) Then
            Me.SendMessage(CType(agentData, Agent).GetRequiredGreetingFiles(message.ExistingInboundGreetingAudioFiles))
        End If
    End Sub

    Public Sub HandleMessage(message As MSG_Agent_GreetingFiles)
        Dim agentData As VellaTo.GeneralDefinitions.Struct_Agent = AgentAdminTasks.GetAgent(message.ID)
        ' Echoes the request back with the agent's greeting files filled in; an unknown agent gets
        ' no reply.
        If Not agentData Is Nothing Then
            message.InboundGreetingAudioFiles = agentData.GreetingAudioFiles
            Me.SendMessage(message)
        End If
    End Sub

    Public Sub HandleMessage(message As MSG_GetMimeMessage)
        Try
            ' Takes the first data record for the message ID and returns its content in the same
            ' message object; any failure is traced and nothing is sent.
            Dim data As EMailData = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData(message.MessageID).FirstOrDefault
            message.SerializedMimeMessage = data.Data
            Me.SendMessage(message)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Public Sub SendMessage(message As MessageBase)
        Try
            ' Without a connection the send is skipped, and send errors are traced rather than
            ' thrown to the caller.
            If Not TCPConnection Is Nothing Then
                TCPConnection.SendMessage(message)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try

    End Sub

    Public Sub Unregister()
        Try
            trace.Info("Unregister")
            Dim Result As GeneralMessageHandler = Nothing
            ' Removal comes before closing, so the handler leaves the registry even if Close
            ' throws; the removed instance itself is not needed.
            GeneralAdminTasks.GeneralMessageHandlers.TryRemove(GUID, Result)
            TCPConnection.Close(0)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub TCPConnection_ConnectionLostEvent() Handles TCPConnection.ConnectionLostEvent
        Try
            trace.Info("Connection lost")
            ' Losing the connection is what unregisters the handler; nothing else in this class
            ' calls Unregister.
            Unregister()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

End Class
