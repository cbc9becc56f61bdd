' Handles server messages by finding the affected conversation, report design or ticket and
' handing the work to the admin-task services, often sending the same message back on the sender's
' connection as the reply. Conversations are looked up by ID in
' ConversationAdminTasks.Conversations, and when none matches nothing happens and no reply is
' sent. Handlers with a Try block log exceptions instead of rethrowing, so a failure leaves the
' sender without a reply. The three SendRealtimeStatistics overloads build the same statistics
' configuration from server data and differ only in which statistics they include and where the
' message goes.
Option Explicit On
Option Strict Off
Option Infer Off

Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters
Imports System.Security.Permissions
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraRichEdit.Import.Html
Imports DevExpress.XtraRichEdit.Model

Imports System.Reflection
Imports System.Collections
Imports System.Collections.Generic
Imports System.Runtime.CompilerServices
Imports System.Linq
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralEnums
Imports VellaTo.ApplicationConfiguration
Imports VellaTo.GeneralTrace
Imports VellaTo.GeneralMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.ReportMessaging
Imports VellaTo.ConversationMessaging

Imports wellevex.Messaging
Imports wellevex.EMail


Public Module GlobalMessageHandlers

    ''' <summary>
    ''' Save_ReportDesign receives localonly unchanged, and errors go to AdminTrace, so the caller
    ''' is never told that a save failed.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Save_ReportDesign, localonly As Boolean)
        Try
            Call ReportDesignAdminTasks.Save_ReportDesign(Message.Design, localonly)
        Catch ex As Exception
            Call AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The request object doubles as the reply: its MIME data and comments are filled from the
    ''' first stored message of the ticket and it is returned on the same connection.
    ''' </summary>
    Public Sub HandleMessage(message As wellevex.Tickets.Messages.MSG_GetMimeMessage, tcpConnection As wellevex.Messaging.TCPConnection)
        Try
            ' If the ticket has no data, FirstOrDefault returns Nothing and the fields stay unset.
            ' The reply is still sent.
            Dim eMailData As wellevex.Tickets.EMailData = TicketAdminTasks.MailFaxTicketService.GetTicketMessageData(message.MessageID).FirstOrDefault()
            If eMailData IsNot Nothing Then
                message.SerializedMimeMessage = eMailData.Data
                message.Comments = eMailData.EMail.Comments
            End If
            tcpConnection.SendMessage(message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Routing depends on the conversation. A predictive-dialer campaign conversation is handed to
    ''' its power dialer session and uses Message.Target. A call needs a known sender. Any other
    ''' channel needs a known receiver.
    ''' </summary>
    Public Sub HandleMessage(Message As MSG_Agent_QueueConversationPrivate, tcpConnection As wellevex.Messaging.TCPConnection)
        Try
            Dim foundConversation As Conversation = Nothing
            If ConversationAdminTasks.Conversations.TryGetValue(Message.ConversationID, foundConversation) Then
                Dim agentfrom As Struct_Agent = Nothing
                ' Checking the ID lists first keeps an unknown From or To as Nothing rather than
                ' calling GetAgent with it. Each branch below then tests only the agent it needs.
                If AgentAdminTasks.GetAgentIDs.Contains(Message.From) Then agentfrom = AgentAdminTasks.GetAgent(Message.From)
                Dim agentto As Struct_Agent = Nothing
                If AgentAdminTasks.GetAgentIDs.Contains(Message.To) Then agentto = AgentAdminTasks.GetAgent(Message.To)

                If foundConversation.ConversationType = ConversationType.PredictiveDialer AndAlso foundConversation.Campaign IsNot Nothing Then
                    ' The predictive-dialer path sends no reply, unlike the call and other-channel
                    ' paths.
                    If agentfrom IsNot Nothing Then
                        Dim _pds As PowerDialerSession = CampaignAdminTasks.GetPowerDialerSessionFromConversation(foundConversation)
                        _pds.TransferCustomerTo(agentfrom, Message.Target, Message.ToSkill, Message.ToLanguage)
                    End If
                ElseIf foundConversation.IsCall Then
                    If agentfrom IsNot Nothing Then
                        ' A call that is neither Inboundcall nor OutboundCall is not queued, but
                        ' the message is still echoed back.
                        If TypeOf foundConversation Is Inboundcall Then
                            DirectCast(foundConversation, Inboundcall).QueuePrivate(agentfrom, agentto, Message.ToSkill, Message.ToLanguage)
                        ElseIf TypeOf foundConversation Is OutboundCall Then
                            DirectCast(foundConversation, OutboundCall).QueuePrivate(agentfrom, agentto, Message.ToSkill, Message.ToLanguage)
                        End If

                        tcpConnection.SendMessage(Message)
                    End If
                Else
                    If agentto IsNot Nothing Then
                        Select Case foundConversation.ChannelType
                            Case ChannelType.Fax, ChannelType.EMail
                                ' Fax and e-mail carry the agent's edited content, turned into a
                                ' MIME message by ToMimeMessage, together with the comments.
                                DirectCast(foundConversation, EMailBase).QueuePrivate(agentto, Message.Data.ToMimeMessage, Message.Comments)
                            Case Else
                                ' A conversation that is not an InboundConversation makes this
                                ' cast throw. The exception is logged below and no reply is sent.
                                DirectCast(foundConversation, InboundConversation).QueuePrivate(agentto)
                        End Select

                        tcpConnection.SendMessage(Message)
                    End If
                End If
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The branch is chosen by the channel type carried in the message, not by the conversation's
    ''' own type. GetAgent is called with message.From without first checking the agent ID list.
    ''' </summary>
    Public Sub HandleMessage(message As MSG_Agent_TransferConversationToSkillLanguage, tcpConnection As wellevex.Messaging.TCPConnection)
        Try
            Dim foundConversation As Conversation = Nothing
            ConversationAdminTasks.Conversations.TryGetValue(message.GUID, foundConversation)
            If foundConversation IsNot Nothing Then
                Select Case message.ChannelType
                    Case ChannelType.PhoneCall
                        ' Predictive-dialer transfers send no reply. Preview-dialer calls and
                        ' every other phone call, treated as Inboundcall, echo the message.
                        If foundConversation.ConversationType = ConversationType.PredictiveDialer Then
                            Dim _pds As PowerDialerSession = CampaignAdminTasks.GetPowerDialerSessionFromConversation(foundConversation)
                            _pds.TransferCustomerToSkillLanguage(AgentAdminTasks.GetAgent(message.From), message.To, message.ToSkill, message.ToLanguage)
                        ElseIf foundConversation.ConversationType = ConversationType.PreviewDialer Then
                            DirectCast(foundConversation, PreviewDialerCall).TransferCustomerToSkillLanguage(AgentAdminTasks.GetAgent(message.From), message.To, message.ToSkill, message.ToLanguage)
                            tcpConnection.SendMessage(message)
                        Else
                            DirectCast(foundConversation, Inboundcall).TransferCustomerToSkillLanguage(AgentAdminTasks.GetAgent(message.From), message.To, message.ToSkill, message.ToLanguage)
                            tcpConnection.SendMessage(message)
                        End If

                    ' Mail and chat transfers send no reply. Instead they run a distribution pass
                    ' at once so the transferred conversation is offered through distribution.
                    Case ChannelType.Fax, ChannelType.EMail
                        DirectCast(foundConversation, EMailBase).Transfer(AgentAdminTasks.GetAgent(message.From), message.To, message.ToSkill, message.ToLanguage, message.Data, message.Comments)
                        InboundConversationDistribution.DistributeConversations()
                    Case ChannelType.WebChat
                        DirectCast(foundConversation, WebChat).Transfer(AgentAdminTasks.GetAgent(message.From), message.To, message.ToSkill, message.ToLanguage)
                        InboundConversationDistribution.DistributeConversations()
                End Select
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no Try block, so a null conversation or null data throws straight to the caller.
    ''' The attached data is replaced as a whole, not merged.
    ''' </summary>
    Public Sub Handle_Message(conversation As Conversation, ByVal Message As MSG_Conversation_ConversationAttachedData)
        Call Trace.Verbose("Received MSG_Contact_ContactAttachedData")
        conversation.AttachedData = Message.Data
        Call Trace.Info("AttachedData:", Environment.NewLine, conversation.AttachedData.TraceString)
    End Sub

    ''' <summary>
    ''' Broadcasts one snapshot, made with Clone, of the shared conversation and agent statistics to
    ''' all connections.
    ''' </summary>
    Public Sub SendRealtimeStatistics()
        Dim Message As New MSG_RealtimeStatistics
        With Message
            ' TotalSeconds is a Double and CInt rounds half to even. A 90.5-second width is sent
            ' as 90 and a 91.5-second width as 92.
            .StatisticsConfiguration = New Struct_StatisticsConfiguration With {
                 .EntryWidth = CInt(ServerDataAdminTasks.MCCServerData.StatisticsEntryWidth.TotalSeconds),
                 .HistogramBins = ServerDataAdminTasks.MCCServerData.HistogramBins,
                 .MaxTotalWidth = CInt(ServerDataAdminTasks.MCCServerData.StatisticsMaxTotalWidth.TotalSeconds)
            }
            .RealtimeConversationStatistics = RealtimeConversationStatistics.Clone
            .RealtimeAgentStatistics = RealtimeAgentStatistics.Clone
        End With

        SendMessagesToAll.SendAll(Message)
    End Sub

    ''' <summary>
    ''' Same contents as the broadcast overload, but sent only on the given connection.
    ''' </summary>
    Public Sub SendRealtimeStatistics(socket As wellevex.Messaging.TCPConnection)
        Dim Message As New MSG_RealtimeStatistics
        With Message
            .StatisticsConfiguration = New Struct_StatisticsConfiguration With {
                 .EntryWidth = CInt(ServerDataAdminTasks.MCCServerData.StatisticsEntryWidth.TotalSeconds),
                 .HistogramBins = ServerDataAdminTasks.MCCServerData.HistogramBins,
                 .MaxTotalWidth = CInt(ServerDataAdminTasks.MCCServerData.StatisticsMaxTotalWidth.TotalSeconds)
            }
            .RealtimeConversationStatistics = RealtimeConversationStatistics.Clone
            .RealtimeAgentStatistics = RealtimeAgentStatistics.Clone
        End With

        socket.SendMessage(Message)
    End Sub

    ''' <summary>
    ''' The conversation statistics are sent as a new, empty instance, and the agent statistics are
    ''' filtered to the given agents' IDs. An empty agent sequence yields an empty ID list for the
    ''' filter.
    ''' </summary>
    Public Sub SendRealtimeStatistics(ByVal agents As IEnumerable(Of Struct_Agent), socket As wellevex.Messaging.TCPConnection)
        Dim agentsIDs As New List(Of Long)
        Call agentsIDs.AddRange(VellaTo.GeneralFunctions.ToIDs(agents))

        Dim Message As New MSG_RealtimeStatistics
        With Message
            .StatisticsConfiguration = New Struct_StatisticsConfiguration With {
                 .EntryWidth = CInt(ServerDataAdminTasks.MCCServerData.StatisticsEntryWidth.TotalSeconds),
                 .HistogramBins = ServerDataAdminTasks.MCCServerData.HistogramBins,
                 .MaxTotalWidth = CInt(ServerDataAdminTasks.MCCServerData.StatisticsMaxTotalWidth.TotalSeconds)
            }
            .RealtimeConversationStatistics = New RealtimeConversationStatistics()
            .RealtimeAgentStatistics = RealtimeAgentStatistics.Clone(agentsIDs)
        End With

        socket.SendMessage(Message)
    End Sub

End Module
