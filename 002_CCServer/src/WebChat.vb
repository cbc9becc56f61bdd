Imports System.Collections.Concurrent
Imports wellevex
Imports VellaTo
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports CCServer.SignalR

''' <summary>
''' A web chat with a visitor of the SignalR hub (WebChatHub, "chatHub"), keyed by the browser's
''' connection id. The feed holds every message of the chat; the visitor is told of state,
''' position and agent messages through IWebChatClient, the agent and a supervisor who intrudes
''' through MSG_WebChat_Message. At unregister the feed and comments go to the chat ticket.
''' </summary>
<ProtoBuf.ProtoContract>
<ProtoBuf.ProtoSerializeInheritedAsBase>
Public Class WebChat
    Inherits InboundConversation

    Private ReadOnly _connection As IWebChatClient
    Private ReadOnly _feed As New List(Of ChatMessage)
    Private ReadOnly _comments As New List(Of Struct_Comment)
    Private ReadOnly _feedLock As New Object
    ''' <summary>
    ''' Agents who have fetched the feed; new messages are pushed to them.
    ''' </summary>
    Private ReadOnly _feedReaders As New ConcurrentDictionary(Of Long, Boolean)

    Public Property CustomerName As String = String.Empty
    ''' <summary>
    ''' The supervisor who intrudes (MSG_Agent_Chat_Intrusion), Nothing otherwise.
    ''' </summary>
    Public Property Supervisor As Agent = Nothing

    ''' <summary>
    ''' Returns Nothing if the id is already in Conversations or creation throws.
    ''' </summary>
    Public Shared Function CreateNew(ByVal id As String, ByVal connection As IWebChatClient, ByVal customerName As String, ByVal skill As String, ByVal language As String) As WebChat
        Dim chat As WebChat = Nothing
        Try
            ServerTrace.Info("Create WebChat with id ", id, ", customer ", customerName, ", skill ", skill, ", language ", language)
            SyncLock _createLock
                If Not ConversationAdminTasks.Conversations.ContainsKey(id) Then
                    chat = New WebChat(id, connection, customerName)
                Else
                    ServerTrace.Info("Create WebChat with id ", id, " failed. Conversation with id already exists.")
                End If
            End SyncLock
            If chat IsNot Nothing Then chat.Register(skill, language)
        Catch ex As Exception
            ServerTrace.Error("Create new WebChat with id ", id, " failed ", ex)
        End Try
        Return chat
    End Function

    Private Sub New(ByVal conversationId As String, ByVal connection As IWebChatClient, ByVal customerName As String)
        ConversationType = VellaTo.ConversationType.WebChat
        ID = conversationId
        _connection = connection
        Me.CustomerName = If(customerName, String.Empty)
        Sender = Me.CustomerName
        UpdateTraceHead()
        ConversationAdminTasks.AddContact(Me)
    End Sub

    Private Sub Register(ByVal skill As String, ByVal language As String)
        Try
            StartTime = ServerTime.Now
            ManualOpenOverrule = TriState.UseDefault
            CalendarOpenOverrule = TriState.UseDefault
            HolidayCloseOverrule = TriState.UseDefault
            WrapupTimeOverrule = -1
            MaxWaitTimeOverrule = -1
            SendMessagesToAll.SendAll_InboundContactRegisterMessage(Me)
            AddSkill(skill)
            AddLanguage(language)
            AttachedData.AddOrUpdate(wellevex.Localization.Localizer.Localize("Name"), CustomerName)
            SetState(ConversationState.Waiting, StartTime)
            IsRegistered = True
            Registered = True
            Trace.Info("Successfully registered")
            Queue()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A banned visitor is unregistered at once; otherwise the chat joins its ACD's queue and the
    ''' distribution runs.
    ''' </summary>
    Private Sub Queue()
        If SenderIsBanned Then
            SetState(ConversationState.Banned, ServerTime.Now)
            Unregister(UnregisterReason.Banned)
            Return
        End If
        SetVIPClass()
        SetContactClass()
        SetMaxWaitTime()
        SetWrapup()
        SetOpen()
        If ACD IsNot Nothing AndAlso HasACDOpen Then
            If Not CheckIfTooManyConversationsAreWaiting(ACD) Then CheckIfTooLongWaitingIsExpected(ACD)
            ACD.AddQueuedContact(Me)
            MaxConversationTime = CInt(ACD.WebChat_MaxHandlingTime.TotalSeconds)
            WarnConversationTime = CInt(ACD.WebChat_WarnHandlingTime.TotalSeconds)
        End If
        UpdateAgentList()
        QueueTime = ServerTime.Now
        PriorityChangeTime = QueueTime
        InboundConversationDistribution.PositionInboundContact(Me, True)
        If HasACDOpen Then
            CheckIfAgentAvailable()
            InboundConversationDistribution.DistributeConversations()
            If ACD IsNot Nothing Then ACD.UpdateTimes()
        End If
    End Sub

#Region "Feed"

    Public ReadOnly Property Feed As IEnumerable(Of ChatMessage)
        Get
            SyncLock _feedLock
                Return _feed.ToList()
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property Comments As IEnumerable(Of Struct_Comment)
        Get
            SyncLock _feedLock
                Return _comments.ToList()
            End SyncLock
        End Get
    End Property

    Public Sub NotifyFeedRead(ByVal agentID As Long)
        _feedReaders(agentID) = True
    End Sub

    Public Sub AddCustomerMessage(ByVal htmlMessage As String)
        Dim message As New ChatMessage(CustomerName, ParticipantType.Customer, htmlMessage)
        AddToFeed(message)
        SendToAgents(message)
    End Sub

    ''' <summary>
    ''' The visitor sees agent messages, but not what a supervisor whispers to the agent.
    ''' </summary>
    Public Sub AddAgentMessage(ByVal message As ChatMessage)
        If message Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(message.ID) Then message.ID = System.Guid.NewGuid.ToString
        If message.Time = DateTime.MinValue Then message.Time = ServerTime.Now
        AddToFeed(message)
        If message.IntrusionMode <> IntrusionMode.Whisper AndAlso message.IntrusionMode <> IntrusionMode.Listen Then
            _connection.AddMessage(message.ParticipantName, message.HtmlMessage)
        End If
        SendToAgents(message)
    End Sub

    ''' <summary>
    ''' A notice on the agent's side (e.g. "Interrupted" when the agent's line dropped).
    ''' </summary>
    Public Sub AddAgentMessage(ByVal htmlMessage As String)
        AddAgentMessage(New ChatMessage(If(Agent IsNot Nothing, Agent.Name, String.Empty), ParticipantType.System, htmlMessage))
    End Sub

    Public Sub AddComment(ByVal comment As Struct_Comment)
        If comment Is Nothing Then Exit Sub
        SyncLock _feedLock
            _comments.Add(comment)
        End SyncLock
    End Sub

    Public Sub AddComment(ByVal comments As IEnumerable(Of Struct_Comment))
        If comments Is Nothing Then Exit Sub
        For Each comment In comments
            AddComment(comment)
        Next
    End Sub

    Private Sub AddToFeed(ByVal message As ChatMessage)
        SyncLock _feedLock
            _feed.Add(message)
        End SyncLock
    End Sub

    ''' <summary>
    ''' Pushed to the chat's agent and supervisor once they have fetched the feed.
    ''' </summary>
    Private Sub SendToAgents(ByVal message As ChatMessage)
        Try
            For Each receiver As Agent In {Agent, Supervisor}.Distinct()
                If receiver IsNot Nothing AndAlso _feedReaders.ContainsKey(receiver.ID) Then
                    receiver.SendMessage(New MSG_WebChat_Message() With {.AgentID = receiver.ID, .GUID = GUID, .ChatMessage = message})
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Visitor notifications"

    Protected Overrides Sub OnStateChanged(oldConversationState As ConversationState, newConversationState As ConversationState)
        Try
            MyBase.OnStateChanged(oldConversationState, newConversationState)
            _connection.OnStateChanged(oldConversationState, newConversationState)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Property Position As Integer
        Get
            Return MyBase.Position
        End Get
        Set(ByVal value As Integer)
            Try
                If Not Position = value Then
                    MyBase.Position = value
                    _connection.OnPositionChanged(Position)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The transcript and comments are kept as a chat ticket before the conversation goes.
    ''' </summary>
    Public Overrides Sub Unregister(ByVal Reason As wellevex.UnregisterReason)
        If Not isUnregistered AndAlso _feed.Count > 0 Then
            Try
                TicketAdminTasks.ChatTicketService.Add(Me, Feed, Comments)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End If
        MyBase.Unregister(Reason)
    End Sub

End Class
