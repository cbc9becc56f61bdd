' Base class for the server's conversations, such as calls, faxes, e-mails, web chats, callbacks
' and dialer contacts. It holds their shared state, broadcasts most property changes to all
' clients through SendMessagesToAll, and raises StateChanged on each SetState. Routing runs
' through ResponsibleAgents, an ordered list kept by AddResponsibleAgent and AddAgentInList,
' together with per-agent loads in LoadValues and the best qualifications seen so far in
' BestAgentSkillQualification and BestAgentLanguageQualification. GetNextAgent first lets
' UpdateAgentSelectionMinQualification and the subclass's ShouldBeEscalated set the minimum
' levels. It then walks the list from NextAgentSearchStartIndex and picks the best available
' agent. CreateStatistics collects one tracking entry per finished state in TrackingWriter and
' writes them, with the attached data, once the conversation is Finalized, while two one-shot
' timers tell the agent when handling time reaches the warning or maximum limit.
Imports System.Collections.Concurrent
Imports System.Threading
Imports System.Timers
Imports ProtoBuf
Imports wellevex
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.ConversationMessaging
Imports VellaTo.CallMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralEnums
<ProtoContract, ProtoSerializeInheritedAsBase>
Public MustInherit Class Conversation
    Inherits Struct_Conversation
    ''' <summary>
    ''' Guards MyBase.SetAgent in the Agent setter and the compare-and-replace in
    ''' SetAgentToUnknownIfAgentEquals; SyncLock is re-entrant on the owning thread, so the latter
    ''' can assign Me.Agent while already holding it.
    ''' </summary>
    Protected SetAgentLock As New Object
    Protected StateChangingSetLock As New Object
    ''' <summary>
    ''' Load snapshot per responsible agent, stored by AddAgentLoad(AgentLoad) and removed in
    ''' TryRemoveResponsibleAgent; AddAgentInList reads it to order agents of equal qualification,
    ''' and TraceResponsibleAgents prints it.
    ''' </summary>
    Protected ReadOnly LoadValues As New ConcurrentDictionary(Of Agent, AgentLoad)
    ''' <summary>
    ''' Ordered candidate list for this conversation; the order comes from AddAgentInList, and
    ''' GetNextAgent walks it in that order starting at NextAgentSearchStartIndex.
    ''' </summary>
    Friend ReadOnly ResponsibleAgents As New KeyedList(Of Agent)
    Protected UnregisterLock As New Object
    Friend KnownAgent As Agent = Nothing
    Friend KnownAgentEffectiveSkill As Int32
    Friend KnownAgentEffectiveLanguage As Int32
    ''' <summary>
    ''' Receives one entry per finished state from CreateStatistics and AddTrackingEntry; the
    ''' entries are only written out, or cleared, when CreateStatistics runs for a Finalized
    ''' conversation.
    ''' </summary>
    Friend ReadOnly TrackingWriter As New ConversationTrackingWriter("ConversationTrackingDetails")
    ''' <summary>
    ''' Both timers are made one-shot in the constructor; when they elapse, the handlers below tell
    ''' the assigned agent that handling time has reached the warning or the maximum.
    ''' </summary>
    Protected WithEvents MaxHandlingTimeReached As New System.Timers.Timer
    Protected WithEvents WarnHandlingTimeReached As New System.Timers.Timer
    ''' <summary>
    ''' Created unset; SignalCallOnOtherLineWasTransferredEvent sets it, and as a manual-reset event
    ''' it stays set for all waiters until something resets it.
    ''' </summary>
    Friend ReadOnly CallOnOtherLineWasTransferredEvent As New ManualResetEvent(False)
    Public Event StateChanged As EventHandler(Of ConversationStateChangedEventArgs)
    ''' <summary>
    ''' Set only after a classifier-selection message was actually sent, so InvokeClassifier sends
    ''' at most once but can still try again after an earlier call found no agent.
    ''' </summary>
    Private classifierInvoked As Boolean = False
    ''' <summary>
    ''' Subclass hooks used by the routing below: EscalationConfiguration drives the qualification
    ''' comparisons, HasDelayedEscalation decides which busy agents count toward the best
    ''' qualification, and ShouldBeEscalated decides whether the selection minimum drops to the
    ''' configured floor.
    ''' </summary>
    Public MustOverride ReadOnly Property FirstSkill As Struct_Skill
    Public MustOverride ReadOnly Property EscalationConfiguration As EscalationConfiguration
    Public MustOverride ReadOnly Property HasDelayedEscalation As Boolean
    Protected MustOverride Sub AddAgentLoad(ByVal AgentToAdd As Agent)
    Protected Friend MustOverride Function ShouldBeEscalated(ByVal checkTime As DateTime, ByVal currentSkillQualification As Int32, ByVal currentLanguageQualification As Int32) As Boolean
    Public MustOverride Sub Unregister(ByVal Reason As wellevex.UnregisterReason)
    Protected MustOverride Sub SetWrapup()
    ''' <summary>
    ''' A new conversation begins in Waiting at the current server time, which also raises
    ''' StateChanged; both handling timers are made one-shot so each Start produces a single elapse.
    ''' </summary>
    Public Sub New()
        SetState(ConversationState.Waiting, ServerTime.Now)
        MaxHandlingTimeReached.AutoReset = False
        WarnHandlingTimeReached.AutoReset = False
    End Sub
    Protected Property Version As wellevex.Versioning.VersionNumber
    Public Property Line As AgentLine = Nothing
    Public Property UnregisterTaskStarted As Boolean = False
    Protected Property Registered As Boolean = False
    Protected Friend _isUnregistered As Boolean = False
    Public ReadOnly Property isUnregistered() As Boolean
        Get
            Return _isUnregistered
        End Get
    End Property
    Protected Friend _UnregisterTime As DateTime
    ''' <summary>
    ''' While _UnregisterTime still holds DateTime.MinValue, reads return the current server time,
    ''' so durations measured against it keep growing until the real time is stored.
    ''' </summary>
    Public ReadOnly Property UnregisterTime() As DateTime
        Get
            If _UnregisterTime = DateTime.MinValue Then
                Return ServerTime.Now
            Else
                Return _UnregisterTime
            End If
        End Get
    End Property
    Public Property AgentDetectedAsSender As Boolean = False
    Public Property StateChanging As Boolean = False
    ''' <summary>
    ''' Best levels, combined with KnowledgeLevel.GetBetter, among the responsible agents that count
    ''' for escalation; Integer.MaxValue is the starting value before any agent is folded in, and
    ''' UpdateBestAgentQualification falls back to it for an empty list.
    ''' </summary>
    Protected Friend Property BestAgentSkillQualification As Int32 = Integer.MaxValue
    Protected Friend Property BestAgentLanguageQualification As Int32 = Integer.MaxValue
    ''' <summary>
    ''' Extra seconds granted beyond the maximum handling time; MaxConversationTimeReached_Elapsed
    ''' uses them once to re-arm the timer and then sets them back to 0.
    ''' </summary>
    Protected Property MaxHandlingTimeAdditionalTime As Int32 = 0
    ''' <summary>
    ''' The setter traces the member and broadcasts the value read back from the base property
    ''' together with the conversation ID.
    ''' </summary>
    Public Overrides Property PBXClusterMember() As Struct_PBXClusterMember
        Get
            Return MyBase.PBXClusterMember
        End Get
        Set(ByVal value As Struct_PBXClusterMember)
            MyBase.PBXClusterMember = value
            Trace.Info("PBXClusterMember set to -> ", value)
            SendMessagesToAll.SendAll(New MSG_Conversation_PBX With {
                .GUID = ID,
                .PBXClusterMember = PBXClusterMember
                })
        End Set
    End Property
    Protected Property MaxWarnDiff As Int32
    Public Property IsTransferred As Boolean = False
    Public Property PrivateQueueTime As DateTime = Date.MaxValue ' Wartezeit in der privaten Warteschlage
    Public Property InitiatingConversationGUID As String
        Get
            Return _initiatingConversationGUID
        End Get
        Set(value As String)
            _initiatingConversationGUID = value
            Trace.Info("InitiatingConversationGUID set to -> ", value)
        End Set
    End Property
    Private _initiatingConversationGUID As String = String.Empty
    ''' <summary>
    ''' Until a value is assigned, the priority comes from the ACD setting for the conversation
    ''' type: fax, e-mail and web chat have their own, any other type uses the call priority.
    ''' Without an ACD, or on error, it is 0. Any assignment sets PrioChangedOnTheFly, and from then
    ''' on the stored value wins: after Priority = 7, reads return 7 whatever the ACD says.
    ''' </summary>
    Public Property Priority() As Int32
        Get
            Dim result As Integer
            Try
                If Not (PrioChangedOnTheFly) Then
                    If ACD IsNot Nothing Then
                        Select Case ConversationType
                            Case VellaTo.ConversationType.InboundFax
                                result = ACD.Fax_Priority
                                Return result
                            Case VellaTo.ConversationType.InboundEMail
                                result = ACD.EMail_Priority
                                Return result
                            Case VellaTo.ConversationType.WebChat
                                result = ACD.WebChat_Priority
                                Return result
                            Case Else
                                result = ACD.Call_Priority
                                Return result
                        End Select
                    Else
                        Return 0
                    End If
                Else
                    Return CurrentPriority
                End If
            Catch ex As Exception
                ACDTrace.[Error](ex)
            End Try
            Return 0
        End Get
        Set(ByVal Value As Int32)
            Try
                PrioChangedOnTheFly = True
                CurrentPriority = Value
            Catch ex As Exception
                ACDTrace.[Error](ex)
            End Try
        End Set
    End Property
    Private PrioChangedOnTheFly As Boolean = False
    Private CurrentPriority As Int32 = 0
    ''' <summary>
    ''' Seconds between priority increases for this conversation type; the fax, e-mail and web chat
    ''' settings are TimeSpans rounded with CInt, so 90.6 s becomes 91, while the call setting is
    ''' used as it is.
    ''' </summary>
    Public ReadOnly Property PriorityIncreaseTime() As Int32
        Get
            Try
                Select Case ConversationType
                    Case VellaTo.ConversationType.InboundFax
                        Return CInt((ACD.Fax_PriorityIncreaseTime.TotalSeconds))
                    Case VellaTo.ConversationType.InboundEMail
                        Return CInt((ACD.EMail_PriorityIncreaseTime.TotalSeconds))
                    Case VellaTo.ConversationType.WebChat
                        Return CInt((ACD.WebChat_PriorityIncreaseTime.TotalSeconds))
                    Case Else
                        Return ACD.Call_PriorityIncreaseTime
                End Select
            Catch ex As Exception
                ACDTrace.[Error](ex)
            End Try
            Return 0 ' To prevent infinite loops in classification/selection if PriorityIncreaseTime is not defined
        End Get
    End Property
    ''' <summary>
    ''' Picks the ACD's VIP replace time by conversation type, in the same way as Priority; an
    ''' error, for example when there is no ACD, is logged and gives TimeSpan.Zero.
    ''' </summary>
    Public ReadOnly Property VIPReplaceTime() As TimeSpan
        Get
            Try
                Select Case ConversationType
                    Case VellaTo.ConversationType.InboundFax
                        Return ACD.Fax_VIPReplaceTime
                    Case VellaTo.ConversationType.InboundEMail
                        Return ACD.EMail_VIPReplaceTime
                    Case VellaTo.ConversationType.WebChat
                        Return ACD.WebChat_VIPReplaceTime
                    Case Else
                        Return ACD.Call_VIPReplaceTime
                End Select
            Catch ex As Exception
                ACDTrace.[Error](ex)
            End Try
            Return TimeSpan.Zero
        End Get
    End Property
    ''' <summary>
    ''' Chooses by ChannelType, not ConversationType, and raises any result below 5 to 5: a call
    ''' setting of 3 gives 5, a fax setting of 12 s stays 12. Only when reading the settings throws
    ''' does the getter fall through to 0.
    ''' </summary>
    Public ReadOnly Property SignalingTime() As Int32
        Get
            Try
                Dim result As Int32 = 0
                Select Case ChannelType
                    Case ChannelType.FAX
                        result = CInt(ACD.Fax_SignalingTime.TotalSeconds)
                        Exit Select
                    Case ChannelType.EMail
                        result = CInt(ACD.EMail_SignalingTime.TotalSeconds)
                        Exit Select
                    Case ChannelType.WebChat
                        result = CInt(ACD.WebChat_SignalingTime.TotalSeconds)
                        Exit Select
                    Case Else
                        ' ConversationType.Call
                        result = ACD.Call_SignalingTime
                        Exit Select
                End Select
                If result < 5 Then
                    result = 5
                End If
                Return result
            Catch ex As Exception
                ACDTrace.[Error](ex)
            End Try
            Return 0 'keine Zeitverzögerung beim Klingeln
        End Get
    End Property
    ''' <summary>
    ''' Never returns Nothing: a base ID that is not set reads as "0".
    ''' </summary>
    Public Overrides Property ConversationID() As String
        Get
            If MyBase.ConversationID Is Nothing Then Return "0"
            Return MyBase.ConversationID
        End Get
        Set(ByVal value As String)
            Try
                ' Assigning the current value is a no-op, so there is no trace, no broadcast and
                ' no change to ConversationID2.
                If value = MyBase.ConversationID Then Return
                Trace.Info("ConversationID set to -> ", value, ", Caller: ", New StackFrame(1, True).GetMethod.Name, ", ", New StackFrame(2, True).GetMethod.Name)
                ' Only registered conversations announce the new ID to clients, and the broadcast
                ' goes out before the new ID is stored.
                If Me.IsRegistered Then
                    SendMessagesToAll.SendAll(New MSG_Change_ConversationID() With {
                        .GUID = Me.ID,
                        .NewConversationID = value
                        })
                End If
                ' Keeps the ID being replaced: changing "A" to "B" leaves ConversationID2 = "A",
                ' so one step of history survives.
                ConversationID2 = MyBase.ConversationID
                MyBase.ConversationID = value
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property
    Public Property ConversationID2() As String
        Get
            Return _conversationID2
        End Get
        Set(ByVal value As String)
            If Not value = _conversationID2 Then
                _conversationID2 = value
                Trace.Info("ConversationID2 set to -> ", value)
            End If
        End Set
    End Property
    Private _conversationID2 As String
    ''' <summary>
    ''' Typed view of the base ACD: TryCast gives Nothing when the base holds another type, and the
    ''' ACD-based getters here then take their missing-ACD or error path.
    ''' </summary>
    Public Overloads Property ACD() As ACD
        Get
            Return TryCast(MyBase.ACD, ACD)
        End Get
        Set(ByVal ACD As ACD)
            MyBase.ACD = ACD
        End Set
    End Property
    ''' <summary>
    ''' ParkingAgent and the overrides that follow store the value in the base, trace it and
    ''' broadcast it through a dedicated SendMessagesToAll call, whether or not the conversation is
    ''' registered.
    ''' </summary>
    Public Overrides Property ParkingAgent() As Struct_Agent
        Get
            Return MyBase.ParkingAgent
        End Get
        Set(ByVal value As Struct_Agent)
            MyBase.ParkingAgent = value
            Trace.Info("ParkingAgent set to -> ", value)
            SendMessagesToAll.SendAll_MSG_Contact_ParkingAgent(value, Me)
        End Set
    End Property
    Public Overrides Property AnsweringAgent() As Struct_Agent
        Get
            Return MyBase.AnsweringAgent
        End Get
        Set(ByVal value As Struct_Agent)
            MyBase.AnsweringAgent = value
            Trace.Info("AnsweringAgent set to -> ", value)
            SendMessagesToAll.SendAll_MSG_Contact_AnsweringAgent(value, Me)
        End Set
    End Property
    ''' <summary>
    ''' Assigning the same instance returns at once with no broadcast. Only the base SetAgent call,
    ''' stamped with ServerTime.Now, runs under SetAgentLock; the trace and the broadcast happen
    ''' after the lock is released.
    ''' </summary>
    Public Overridable Overloads Property Agent() As Agent
        Get
            Return TryCast(MyBase.Agent, Agent)
        End Get
        Set(ByVal _Agent As Agent)
            If (Me.Agent Is _Agent) Then Return
            SyncLock SetAgentLock
                MyBase.SetAgent(_Agent, ServerTime.Now)
            End SyncLock
            Trace.Info("Agent set to -> ", _Agent)
            SendMessagesToAll.SendAll_MSG_Contact_Agent(_Agent, Me)
        End Set
    End Property
    Public Overrides Property IsSupervised() As Boolean
        Get
            Return MyBase.IsSupervised
        End Get
        Set(ByVal value As Boolean)
            MyBase.IsSupervised = value
            Trace.Info("IsSupervised set to -> ", value)
            SendMessagesToAll.SendAll_MSG_Contact_IsSupervised(value, Me)
        End Set
    End Property
    Public Overrides Property InSupervisorReview() As Boolean
        Get
            Return MyBase.InSupervisorReview
        End Get
        Set(ByVal value As Boolean)
            MyBase.InSupervisorReview = value
            Trace.Info("InSupervisorReview set to -> ", value)
            SendMessagesToAll.SendAll_MSG_Contact_InSupervisorReview(value, Me)
        End Set
    End Property
    Public Overrides Property IntrusionMode() As VellaTo.GeneralEnums.IntrusionMode
        Get
            Return MyBase.IntrusionMode
        End Get
        Set(ByVal value As VellaTo.GeneralEnums.IntrusionMode)
            MyBase.IntrusionMode = value
            Trace.Info("IntrusionMode set to -> ", value)
            SendMessagesToAll.SendAll_MSG_Contact_IntrusionMode(MyBase.IntrusionMode, Me)
        End Set
    End Property
    ''' <summary>
    ''' Opening flags kept for subclasses: HasACDOpen starts True, while CalendarOpen, HolidayClosed
    ''' and ManualOpen start False. Each setter only traces, and HasCalendarClosed is simply the
    ''' negation of CalendarOpen.
    ''' </summary>
    Friend Property HasACDOpen() As Boolean
        Get
            Return _HasACDOpen
        End Get
        Set(ByVal value As Boolean)
            _HasACDOpen = value
            Trace.Info("HasACDOpen set to -> ", value)
        End Set
    End Property
    Private _HasACDOpen As Boolean = True
    Friend ReadOnly Property HasCalendarClosed() As Boolean
        Get
            Return Not CalendarOpen
        End Get
    End Property
    Protected Property HolidayClosed() As Boolean
        Get
            Return _HolidayClosed
        End Get
        Set(ByVal value As Boolean)
            _HolidayClosed = value
            Trace.Info("HolidayClosed set to -> ", value)
        End Set
    End Property
    Private _HolidayClosed As Boolean = False
    Protected Property ManualOpen() As Boolean
        Get
            Return _ManualOpen
        End Get
        Set(ByVal value As Boolean)
            _ManualOpen = value
            Trace.Info("ManualOpen set to -> ", value)
        End Set
    End Property
    Private _ManualOpen As Boolean = False
    Protected Property CalendarOpen() As Boolean
        Get
            Return _CalendarOpen
        End Get
        Set(ByVal value As Boolean)
            _CalendarOpen = value
            Trace.Info("CalendarOpen set to -> ", value)
        End Set
    End Property
    Private _CalendarOpen As Boolean = False
    ''' <summary>
    ''' Each assignment is broadcast, even before registration and even when the value is unchanged.
    ''' </summary>
    Public Overrides Property QueueTime() As DateTime
        Get
            Return MyBase.QueueTime
        End Get
        Set(ByVal value As DateTime)
            MyBase.QueueTime = value
            Trace.Info("QueueTime set to -> ", value)
            SendMessagesToAll.SendAll(New MSG_Conversation_QueueTime() With {
                .GUID = ID,
                .QueueTime = value
                })
        End Set
    End Property
    ''' <summary>
    ''' Unlike QueueTime, a new start time is broadcast only while the conversation is registered.
    ''' </summary>
    Public Overrides Property StartTime() As DateTime
        Get
            Return MyBase.StartTime
        End Get
        Set(ByVal value As DateTime)
            MyBase.StartTime = value
            Trace.Info("StartTime set to -> ", value)
            ' Immer noch schlimm, wenn die Signalisierung fehlt. LOG-643
            If Me.IsRegistered Then
                SendMessagesToAll.SendAll(New MSG_Conversation_StartTime() With {
                    .GUID = ID,
                    .StartTime = value
                    })
            End If
        End Set
    End Property
    Public Overloads Property Campaign() As Campaign
        Get
            Return TryCast(MyBase.Campaign, Campaign)
        End Get
        Set(ByVal Campaign As Campaign)
            MyBase.Campaign = Campaign
        End Set
    End Property
    ''' <summary>
    ''' Ignored once the conversation has timed out. Assigning the same object, or another language
    ''' object with the same ID, is a no-op, so clients get no repeated MSG_Conversation_Language.
    ''' Replacing a language with Nothing, or the reverse, does go through.
    ''' </summary>
    Public Overrides Property Language() As Struct_Language
        Get
            Return MyBase.Language
        End Get
        Set(ByVal value As Struct_Language)
            If TimedOut Then Return
            If MyBase.Language Is value Then Return
            If MyBase.Language IsNot Nothing AndAlso value IsNot Nothing AndAlso value.ID = MyBase.Language.ID Then Return
            MyBase.Language = value
            Trace.Info("Language set to -> ", value)
            SendMessagesToAll.SendAll(New MSG_Conversation_Language() With {
                .GUID = ID,
                .ConversationID = ConversationID,
                .Language = value
                })
        End Set
    End Property
    ''' <summary>
    ''' Like Sender, ignored after a timeout; otherwise each assignment is broadcast with the
    ''' current ConversationID, even when the value is unchanged.
    ''' </summary>
    Public Overrides Property Recipient() As String
        Get
            Return MyBase.Recipient
        End Get
        Set(ByVal _Recipient As String)
            If TimedOut Then Return
            MyBase.Recipient = _Recipient
            Trace.Info("Recipient set to -> ", _Recipient)
            SendMessagesToAll.SendAll(New MSG_Conversation_Recipient() With {
                .GUID = ID,
                .ConversationID = ConversationID,
                .Recipient = _Recipient
                })
        End Set
    End Property
    Public Overrides Property Sender() As String
        Get
            Return MyBase.Sender
        End Get
        Set(ByVal _Sender As String)
            If TimedOut Then Return
            MyBase.Sender = _Sender
            Trace.Info("Sender set to -> ", _Sender)
            SendMessagesToAll.SendAll(New MSG_Conversation_Sender() With {
                .GUID = ID,
                .ConversationID = ConversationID,
                .Sender = _Sender
                })
        End Set
    End Property
    ''' <summary>
    ''' Broadcast on each assignment without a trace entry; WriteAttachedDataToDB later stores these
    ''' elements when the conversation is finalized.
    ''' </summary>
    Public Overrides Property AttachedData() As Struct_ConversationAttachedData
        Get
            Return MyBase.AttachedData
        End Get
        Set(ByVal value As Struct_ConversationAttachedData)
            MyBase.AttachedData = value
            SendMessagesToAll.SendAll(New MSG_Conversation_ConversationAttachedData() With {
                .GUID = ID,
                .ConversationID = ConversationID,
                .Data = value
                })
        End Set
    End Property
    ''' <summary>
    ''' The message carries Me.VIPClass read back after the store, not the argument itself.
    ''' </summary>
    Public Overrides Property VIPClass() As Struct_VIPClass
        Get
            Return MyBase.VIPClass
        End Get
        Set(ByVal _VIPClass As Struct_VIPClass)
            MyBase.VIPClass = _VIPClass
            Trace.Info("VIPClass set to ->  ", _VIPClass)
            SendMessagesToAll.SendAll(New MSG_Conversation_VIPClass() With {
                .VIPClass = Me.VIPClass,
                .GUID = ID,
                .ConversationID = ConversationID
                })
        End Set
    End Property
    Public Overrides Property ConversationClass() As Struct_ConversationClass
        Get
            Return MyBase.ConversationClass
        End Get
        Set(ByVal value As Struct_ConversationClass)
            MyBase.ConversationClass = value
            Trace.Info("ConversationClass set to -> ", value)
            SendMessagesToAll.SendAll(New MSG_Conversation_ConversationClass() With {
                .ConversationClass = value,
                .GUID = ID,
                .ConversationID = ConversationID
                })
        End Set
    End Property
    ' Zeit, die in Halten Zuständen verbracht wurden
    Protected Property HoldTimePastStates() As TimeSpan
        Get
            ' Increased by UpdateTotalDurations each time CreateStatistics closes an OnHold state.
            Return _HoldTimePastStates
        End Get
        Set(ByVal value As TimeSpan)
            _HoldTimePastStates = value
            Trace.Verbose("HoldTimePastStates set to -> ", value, " s")
        End Set
    End Property
    Private _HoldTimePastStates As TimeSpan
    ' Zeit, die in alerting Zuständen verbracht wurden
    Protected Property AlertingTimePastStates() As TimeSpan
        Get
            ' Increased by UpdateTotalDurations each time CreateStatistics closes an Alerting
            ' state.
            Return _AlertingTimePastStates
        End Get
        Set(ByVal value As TimeSpan)
            _AlertingTimePastStates = value
            Trace.Verbose("AlertingTimePastStates set to -> ", value, " s")
        End Set
    End Property
    Private _AlertingTimePastStates As TimeSpan
    ' Zeit, die in wait Zuständen verbracht wurden
    Protected Property WaitTimePastStates() As TimeSpan
        Get
            ' Rebuilt from pastStates when a Waiting state closes and increased by each closed
            ' InQueue state, so both count as wait time.
            Return _WaitTimePastStates
        End Get
        Set(ByVal value As TimeSpan)
            _WaitTimePastStates = value
            Trace.Verbose("WaitTimePastStates set to -> ", value, " s")
        End Set
    End Property
    Private _WaitTimePastStates As TimeSpan
    ' Zeit, die in active Zuständen verbracht wurden
    Protected Property ActiveTimePastStates() As TimeSpan
        Get
            ' Increased by UpdateTotalDurations each time CreateStatistics closes a Connected
            ' state.
            Return _ActiveTimePastStates
        End Get
        Set(ByVal value As TimeSpan)
            _ActiveTimePastStates = value
            Trace.Verbose("ActiveTimePastStates set to -> ", value, " s")
        End Set
    End Property
    Private _ActiveTimePastStates As TimeSpan
    ''' <summary>
    ''' Defaults to False; the value lands in each tracking entry's isDisconnectByCaller, so a
    ''' subclass that can tell a customer hang-up overrides it.
    ''' </summary>
    Protected Overridable ReadOnly Property DisconnectedByCustomer() As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Only CallBack and WebCallBack with an ACD get a preview window; every other case returns
    ''' zero, which makes InPreparation expire on the next read.
    ''' </summary>
    Private Function MaxPreparationTime() As TimeSpan
        If ConversationType = VellaTo.ConversationType.CallBack AndAlso ACD IsNot Nothing Then Return ACD.CallBack_PreviewTimeSpan
        If ConversationType = VellaTo.ConversationType.WebCallBack AndAlso ACD IsNot Nothing Then Return ACD.WebCallBack_PreviewTimeSpan
        Return TimeSpan.Zero
    End Function
    Public Property InPreparation() As Boolean
        Get
            ' Reading can expire the flag: once more than MaxPreparationTime has passed since it
            ' was set, the getter clears it through the setter, which also traces and restamps the
            ' time. Example: with a 30 s CallBack preview set at t, a read at t+20 s gives True
            ' and a read at t+31 s gives False.
            If _InPreparation AndAlso (ServerTime.Now - _PreparationSetTime) > MaxPreparationTime() Then InPreparation = False
            Return _InPreparation
        End Get
        Set(ByVal value As Boolean)
            _InPreparation = value
            _PreparationSetTime = ServerTime.Now
            Trace.Info("InPreparation set to -> ", value)
        End Set
    End Property
    ''' <summary>
    ''' Starts a day in the past, so the initial state never looks freshly set.
    ''' </summary>
    Private _PreparationSetTime As DateTime = ServerTime.Now.AddDays(-1)
    Protected _InPreparation As Boolean
    Private _VirtualQueueMode As VirtualQueueMode
    Public Sub SetVirtualQueueMode(ByVal Mode As VirtualQueueMode)
        _VirtualQueueMode = Mode
    End Sub
    Public ReadOnly Property VirtualQueueMode() As VirtualQueueMode
        Get
            Return _VirtualQueueMode
        End Get
    End Property
    ''' <summary>
    ''' When set, ApplyMCCPick uses it to mark an Alerting tracking entry as MyCCPick with this
    ''' target, provided the agent supplied no pick mode.
    ''' </summary>
    Public Property MCCPickTargetName() As String
        Get
            Return _MCCPickTargetName
        End Get
        Set(ByVal value As String)
            _MCCPickTargetName = value
            Trace.Info("PickTargetName set to -> ", value)
        End Set
    End Property
    Private _MCCPickTargetName As String
    ''' <summary>
    ''' Agents in this list get past the AgentIsSelectable check in GetNextAgent, and as soon as one
    ''' of them becomes the best candidate the search stops.
    ''' </summary>
    Protected ReadOnly PreferredAgents As New List(Of Agent)
    ''' <summary>
    ''' Position in ResponsibleAgents where GetNextAgent begins; it is moved to one past each new
    ''' best agent, so the next search starts after the agent chosen last.
    ''' </summary>
    Friend NextAgentSearchStartIndex As Integer = 0
    ''' <summary>
    ''' These helpers guard against a Nothing list or agent, answering with nothing cleared, 0,
    ''' False or -1 instead of throwing.
    ''' </summary>
    Public Sub ClearResponsibleAgents()
        If ResponsibleAgents Is Nothing Then Return
        ResponsibleAgents.Clear()
    End Sub
    Public Function GetNumberOfResponsibleAgents() As Integer
        If ResponsibleAgents Is Nothing Then Return 0
        Return ResponsibleAgents.Count
    End Function
    Public Function IsResponsibleAgent(ByVal agent As Agent) As Boolean
        If ResponsibleAgents Is Nothing OrElse agent Is Nothing Then Return False
        Return ResponsibleAgents.Contains(agent)
    End Function
    Public Function IndexOfResponsibleAgent(ByVal agent As Agent) As Integer
        If ResponsibleAgents Is Nothing OrElse agent Is Nothing Then Return -1
        Return ResponsibleAgents.IndexOf(agent)
    End Function
    ''' <summary>
    ''' An agent is rejected, with only a trace, when the conversation is unregistered, the agent is
    ''' Nothing, has a blank name, is logged out or cannot take this conversation; the checks run in
    ''' that order, so the trace names the first reason that fails. An accepted agent has its load
    ''' recorded first, because AddAgentInList reads LoadValues to break ties, and may then improve
    ''' the best qualification.
    ''' </summary>
    Public Sub AddResponsibleAgent(ByVal agentToAdd As Agent)
        Try
            If _isUnregistered Then
                Trace.Info("Add responsible agent: ", "Conversation is Unregistered")
            ElseIf agentToAdd Is Nothing Then
                Trace.Info("Add responsible agent: ", "Agent is NOTHING")
            ElseIf String.IsNullOrEmpty(agentToAdd.Name) OrElse String.IsNullOrEmpty(agentToAdd.Name.Trim) Then
                Trace.Info("Add responsible agent: ", "Agent ", agentToAdd, " (", agentToAdd.ID, ") has no name")
            ElseIf Not agentToAdd.Login Then
                Trace.Info("Add responsible agent: ", agentToAdd, " is not logged in")
            ElseIf Not agentToAdd.ConversationCanBeDispatchedToAgent(Me) Then
                Trace.Info("Add responsible agent: ", " Conversation can NOT be dispatched to ", agentToAdd)
            Else
                Trace.Info("Add responsible agent: ", agentToAdd)
                AddAgentLoad(agentToAdd)
                AddAgentInList(agentToAdd)
                UpdateCurrentAgentQualifications(agentToAdd)
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the insertion position by walking the current list and stopping at the first entry the
    ''' new agent should precede. The configuration comes from the ACD or, without one, the
    ''' Campaign; with neither, the index stays 0 and the agent goes to the front.
    ''' </summary>
    Private Sub AddAgentInList(ByVal agentToAdd As Agent)
        Try
            Dim index As Integer = 0
            Dim EscalationConfiguration As EscalationConfiguration = Nothing
            If ACD IsNot Nothing Then
                EscalationConfiguration = ACD.EscalationConfiguration
            ElseIf Campaign IsNot Nothing Then
                EscalationConfiguration = Campaign.EscalationConfiguration
            End If
            If EscalationConfiguration IsNot Nothing Then
                ' Entries that are not registered or logged in are passed over but still counted,
                ' so the index remains a real list position.
                For Each entry As Agent In ResponsibleAgents.Values
                    If entry Is agentToAdd Then Continue For
                    If Not (entry.IsRegistered AndAlso entry.Login) Then
                        index += 1
                        Continue For
                    End If
                    ' With skill and language both in use, the new agent goes first if either
                    ' level is lower; on an equal skill level the skill load decides, otherwise an
                    ' equal language level lets the language load decide.
                    If EscalationConfiguration.UseEscalationBySkill And EscalationConfiguration.UseEscalationByLanguage Then
                        If agentToAdd.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) < entry.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) Or
                        agentToAdd.EffectiveLanguages(LanguageID).Qualification < entry.EffectiveLanguages(LanguageID).Qualification Then Exit For
                        If agentToAdd.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) = entry.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) Then
                            ' When a ?. lookup yields Nothing the comparison is Nothing, which If
                            ' treats as False, so the agent is not moved ahead on load.
                            If LoadValues.Item(agentToAdd)?.SkillLoad(ConversationType) < LoadValues.Item(entry)?.SkillLoad(ConversationType) Then Exit For
                        Else
                            If agentToAdd.EffectiveLanguages(LanguageID).Qualification = entry.EffectiveLanguages(LanguageID).Qualification Then
                                If LoadValues.Item(agentToAdd)?.LanguageLoad < LoadValues.Item(entry)?.LanguageLoad Then Exit For
                            End If
                        End If
                    ElseIf EscalationConfiguration.UseEscalationBySkill Then
                        ' Skill only, example: list A (level 2, load 3), B (level 3). A new D with
                        ' level 2 and load 1 ties A, wins on load 1 < 3 and stops at index 0,
                        ' ahead of A. With load 5 it passes A and stops at B because 2 < 3, giving
                        ' index 1.
                        If agentToAdd.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) < entry.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) Then Exit For
                        If agentToAdd.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) = entry.EffectiveSkills(SkillID).Qualification.KnowledgeLevel(SkillQualificationType) Then
                            If LoadValues.Item(agentToAdd)?.SkillLoad(ConversationType) < LoadValues.Item(entry)?.SkillLoad(ConversationType) Then Exit For
                        End If
                    ElseIf EscalationConfiguration.UseEscalationByLanguage Then
                        If agentToAdd.EffectiveLanguages(LanguageID).Qualification < entry.EffectiveLanguages(LanguageID).Qualification Then Exit For
                        If agentToAdd.EffectiveLanguages(LanguageID).Qualification = entry.EffectiveLanguages(LanguageID).Qualification Then
                            If LoadValues.Item(agentToAdd)?.LanguageLoad < LoadValues.Item(entry)?.LanguageLoad Then Exit For
                        End If
                    End If
                    index += 1
                Next
            End If
            Trace.Info("Add responsible agent: ", "Add ", agentToAdd, " on position ", index)
            ' Removing first makes re-adding an agent a move, not a duplicate; the index was
            ' counted while skipping the agent itself, so it still fits the list after the
            ' removal.
            ResponsibleAgents.Remove(agentToAdd)
            ResponsibleAgents.Insert(index, agentToAdd)
            Trace.Info("Add responsible agent: ", ResponsibleAgents.Count, " agents are responsible for this call")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores or replaces the load under its agent; a load without an agent is ignored. Both the
    ''' add value and the update delegate give the passed load, so the newest one wins.
    ''' </summary>
    Protected Sub AddAgentLoad(ByVal Load As AgentLoad)
        Try
            If Load Is Nothing OrElse Load.Agent Is Nothing Then Return
            Trace.Info("Add responsible agent: ", "Add AgentLoad for ", Load.Agent, " with SkillLoad ", Load.SkillLoad(ConversationType), ", LanguageLoad ", Load.LanguageLoad, " (", Language, ")")
            LoadValues.AddOrUpdate(Load.Agent, Load, Function() Load)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Drops the agent from both the ordered list and LoadValues; an agent that is not in the list
    ''' is only traced, and any load entry it has stays.
    ''' </summary>
    Public Sub TryRemoveResponsibleAgent(ByVal agentToRemove As Agent)
        Try
            If IsResponsibleAgent(agentToRemove) Then
                Trace.Verbose("Remove responsible agent ", agentToRemove)
                ResponsibleAgents.Remove(agentToRemove)
                Dim cal As AgentLoad = Nothing
                LoadValues.TryRemove(agentToRemove, cal)
            Else
                Trace.Verbose(agentToRemove, " is currently not a responsible agent")
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Printed positions count only registered, logged-in agents and start at 1, so they can differ
    ''' from the list indices that NextAgentSearchStartIndex refers to.
    ''' </summary>
    Protected Sub TraceResponsibleAgents()
        Try
            Dim index As Integer = 1
            For Each entry As Agent In ResponsibleAgents.Values.Where(Function(candidate) candidate.IsRegistered AndAlso candidate.Login)
                If LoadValues.ContainsKey(entry) Then
                    Trace.Info("Agent ", entry.ToString.PadLeft(20), " at Position ", index.ToString.PadLeft(3), " with SkillLoad ", LoadValues(entry).SkillLoad(ConversationType), ", LanguageLoad ", LoadValues(entry).LanguageLoad, ", SkillQualification ", entry.GetSkillQualification(Me), ", LanguageQualification ", entry.GetLanguageQualification(Me))
                Else
                    Trace.Info("Agent ", entry.ToString.PadLeft(20), " at Position ", index.ToString.PadLeft(3), " with SkillLoad Unknown LanguageLoad Unknown.")
                End If
                index += 1
            Next
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Minimum levels AgentIsSelectable checks against; both start at 1 and are recomputed by
    ''' UpdateAgentSelectionMinQualification at the start of each GetNextAgent.
    ''' </summary>
    Protected Friend Property AgentSelectionMinSkillQualification() As Int32
        Get
            Return _AgentSelectionMinSkillQualification
        End Get
        Set(ByVal value As Int32)
            _AgentSelectionMinSkillQualification = value
            Trace.Info("Agent selection: ", "AgentSelectionMinSkillQualification set to -> ", value)
        End Set
    End Property
    Private _AgentSelectionMinSkillQualification As Int32 = 1
    Protected Friend Property AgentSelectionMinLanguageQualification() As Int32
        Get
            Return _AgentSelectionMinLanguageQualification
        End Get
        Set(ByVal value As Int32)
            _AgentSelectionMinLanguageQualification = value
            Trace.Info("Agent selection: ", "AgentSelectionMinLanguageQualification set to -> ", value)
        End Set
    End Property
    Private _AgentSelectionMinLanguageQualification As Int32 = 1
    ''' <summary>
    ''' Predictive and preview calls take their classification setting from the Campaign, the other
    ''' listed types from the ACD. The force time is returned only when classification is enabled
    ''' for that channel; otherwise, for unlisted types or on error, the result is TimeSpan.Zero.
    ''' </summary>
    Public ReadOnly Property ClassificationForceTime() As TimeSpan
        Get
            Try
                Select Case SkillQualificationType
                    Case SkillQualificationType.InboundCall, SkillQualificationType.VirtualCall, SkillQualificationType.WebCallback
                        If ACD IsNot Nothing AndAlso ACD.Call_UseClassification Then Return ACD.ClassificationForceTime
                        Exit Select
                    Case SkillQualificationType.PredictiveCall, SkillQualificationType.PreviewCall
                        If Campaign IsNot Nothing AndAlso Campaign.Call_UseClassification Then Return Campaign.ClassificationForceTime
                        Exit Select
                    Case SkillQualificationType.Fax
                        If ACD IsNot Nothing AndAlso ACD.Fax_UseClassification Then Return ACD.ClassificationForceTime
                        Exit Select
                    Case SkillQualificationType.EMail
                        If ACD IsNot Nothing AndAlso ACD.EMail_UseClassification Then Return ACD.ClassificationForceTime
                        Exit Select
                    Case SkillQualificationType.WebChat
                        If ACD IsNot Nothing AndAlso ACD.WebChat_UseClassification Then Return ACD.ClassificationForceTime
                        Exit Select
                End Select
            Catch ex As Exception
                Trace.Error("ClassificationForceTime can NOT be delivered: ", ex)
            End Try
            Return TimeSpan.Zero
        End Get
    End Property
    ''' <summary>
    ''' StateChanging is True for the whole search and is cleared in Finally, even on error. The
    ''' loop walks the responsible agents once, from NextAgentSearchStartIndex. A candidate must be
    ''' dispatchable, have no state change after checkTime, be selectable or preferred, and have
    ''' availability above zero. It replaces the current best when better qualified, or equally
    ''' qualified with strictly higher availability. With no such agent the result is Nothing.
    ''' </summary>
    Friend Function GetNextAgent(ByVal checkTime As DateTime) As Agent
        Dim BestAgent As Agent = Nothing
        Try
            Trace.Info("Agent selection: ", "Start")
            StateChanging = True
            ' The minimum levels are refreshed first, because the AgentIsSelectable checks below
            ' compare against them.
            UpdateAgentSelectionMinQualification(checkTime)
            Trace.Info("Agent selection: ", "Agent list length: ", ResponsibleAgents.Count)
            Dim jumpedAgentsEnumerator = New ListEnumerator(Of Agent)(ResponsibleAgents.GetValuesAsList, NextAgentSearchStartIndex)
            Trace.Info("Agent selection: ", "Start Index: ", jumpedAgentsEnumerator.StartIndex)
            Dim BestAvailability As Integer = 0
            While jumpedAgentsEnumerator.MoveNext
                Try
                    Dim Agent As Agent = jumpedAgentsEnumerator.Current
                    Trace.Info("Agent selection: ", "Check ", Agent)
                    If Not Agent.ConversationCanBeDispatchedToAgent(Me) Then
                        Trace.Info("Agent selection: ", "Conversation can not be dispatched to ", Agent)
                    Else
                        Trace.Info("Agent selection: ", "Conversation can be dispatched to ", Agent)
                        If Agent.LastStateChangeTime > checkTime Then
                            Trace.Info("Agent selection: ", Agent, " state changed after distribution started: ", Agent.LastStateChangeTime)
                        Else
                            Trace.Info("Agent selection: ", Agent, " LastStateChangeTime: ", Agent.LastStateChangeTime, " <= ", checkTime)
                            If Not AgentIsSelectable(Agent) AndAlso (PreferredAgents Is Nothing OrElse Not PreferredAgents.Contains(Agent)) Then
                                Trace.Info("Agent selection: ", Agent, " is not selectable")
                            Else
                                Trace.Info("Agent selection: ", Agent, " is selectable")
                                Dim CurrentAgentAvailability As Integer = Agent.Availability(Me.ChannelType)
                                Trace.Info("Agent selection: ", Agent, " availability is ", CurrentAgentAvailability)
                                If CurrentAgentAvailability <= 0 Then
                                    Trace.Info("Agent selection: ", Agent, " is not available")
                                Else
                                    Trace.Info("Agent selection: ", Agent, " is available (", CurrentAgentAvailability, ")")
                                    ' Example: the best so far has availability 2; an equally
                                    ' qualified candidate with 3 replaces it, one with 2 does not,
                                    ' so among equals the first one found keeps the place. A
                                    ' better-qualified candidate wins whatever its availability.
                                    If BestAgent Is Nothing OrElse ((AgentHasBetterQualificationThan(Agent, BestAgent)) OrElse (AgentHasSameQualificationAs(Agent, BestAgent) AndAlso AgentHasBetterAvailabilityThan(Agent, CurrentAgentAvailability, BestAvailability))) Then
                                        Trace.Info("Agent selection: ", "BestAgent set to -> ", Agent, " (", CurrentAgentAvailability, ")")
                                        BestAgent = Agent
                                        BestAvailability = CurrentAgentAvailability
                                        ' Records one past the winner's position, so the next
                                        ' search starts after it.
                                        NextAgentSearchStartIndex = jumpedAgentsEnumerator.CurrentIndex + 1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Once a preferred agent is the best, the search ends at once, even if agents
                    ' later in the list would qualify better.
                    If BestAgent IsNot Nothing AndAlso PreferredAgents IsNot Nothing AndAlso PreferredAgents.Contains(BestAgent) Then Exit While
                Catch ex As Exception
                    ' An error on one agent is logged and the loop goes on with the next agent.
                    Trace.Error("Agent selection: ", ex)
                End Try
            End While
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            StateChanging = False
        End Try
        Trace.Info("Agent selection: ", "NextAgent: ", BestAgent)
        Return BestAgent
    End Function
    ''' <summary>
    ''' Returns False for Nothing or on any error. For predictive or preview dialer contacts of a
    ''' Nipo campaign, the agent must first be marked available for exactly that campaign. After
    ''' that, both the skill and the language qualification must meet the current minimums.
    ''' </summary>
    Protected Friend Function AgentIsSelectable(ByVal agent As Agent) As Boolean
        Dim result As Boolean = False
        Try
            If agent Is Nothing Then
                Trace.Info("Agent selection: ", "Agent: -", ", IsSelectable: false")
                Return False
            End If
            ' For CallExt and AssistDM in a Nipo campaign, the agent must be marked
            ' available for exactly this campaign.
            If (ConversationType = VellaTo.ConversationType.PredictiveDialer OrElse ConversationType = VellaTo.ConversationType.PreviewDialer) AndAlso Campaign IsNot Nothing AndAlso Campaign.ContactDatasourceType = ContactDatasourceType.Nipo Then
                If agent.AvailableForNipoCampaign IsNot Nothing AndAlso agent.AvailableForNipoCampaign.ID = Campaign.ID Then
                    Trace.Info("Agent selection: ", agent, ", is nipo available")
                Else
                    Trace.Info("Agent selection: ", agent, ", is NOT nipo available")
                    Return False
                End If
            End If
            Dim HasSkillQualification As Boolean = agent.HasSkillQualification(Me, AgentSelectionMinSkillQualification)
            ' Dialer contacts with an ACD also accept an agent that has an InboundCall skill
            ' qualification on that ACD, checked with Integer.MaxValue as the minimum, even when
            ' the regular skill check failed.
            If ACD IsNot Nothing AndAlso (ConversationType = VellaTo.ConversationType.PredictiveDialer Or ConversationType = VellaTo.ConversationType.PreviewDialer) Then
                If agent.HasSkillQualification(ACD.ID, SkillQualificationType.InboundCall, Integer.MaxValue) Then HasSkillQualification = True
            End If
            Dim HasLanguageQualification As Boolean = agent.HasLanguageQualification(Me, AgentSelectionMinLanguageQualification)
            result = (HasSkillQualification AndAlso HasLanguageQualification)
            Trace.Info("Agent selection: ", agent, " has skill qualification: ", HasSkillQualification, ", has language qualification: ", HasLanguageQualification, ", is selectable: ", result)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Compares according to the escalation configuration: skill only, language only, the worse of
    ''' both together, or separately with language or skill first. Returns False when either agent
    ''' or the configuration is missing, when Agent1 fails KnowledgeLevel.IsQualified for either
    ''' level, or when no escalation type is enabled.
    ''' </summary>
    Protected Friend Function AgentHasBetterQualificationThan(ByVal Agent1 As Agent, ByVal Agent2 As Agent) As Boolean
        Dim result As Boolean = False
        Try
            If Agent1 Is Nothing OrElse Agent2 Is Nothing OrElse EscalationConfiguration Is Nothing Then Return result
            Dim agent1LanguageQualification As Int32 = Agent1.GetLanguageQualification(Me)
            Dim agent1SkillQualification As Int32 = Agent1.GetSkillQualification(Me)
            If Not KnowledgeLevel.IsQualified(agent1LanguageQualification, Integer.MaxValue) OrElse Not KnowledgeLevel.IsQualified(agent1SkillQualification, Integer.MaxValue) Then Return result
            Dim agent2LanguageQualification As Int32 = Agent2.GetLanguageQualification(Me)
            If EscalationConfiguration.UseEscalationBySkill Then
                Dim agent2SkillQualification As Int32 = Agent2.GetSkillQualification(Me)
                If EscalationConfiguration.UseEscalationByLanguage Then
                    If EscalationConfiguration.EscalateSeparatly Then
                        If EscalationConfiguration.EscalateLanguageFirst Then
                            If KnowledgeLevel.IsWorse(agent1LanguageQualification, agent1SkillQualification) Then
                                result = KnowledgeLevel.IsBetter(agent1LanguageQualification, agent2LanguageQualification) OrElse KnowledgeLevel.IsBetterOrEqual(agent1LanguageQualification, agent2SkillQualification)
                            Else ' SkillQualification IsBetterOrEqual LanguageQualification
                                result = KnowledgeLevel.IsBetter(agent1SkillQualification, agent2LanguageQualification) OrElse KnowledgeLevel.IsBetter(agent1SkillQualification, agent2SkillQualification)
                            End If
                        Else ' EscalateSkillFirst
                            If KnowledgeLevel.IsWorse(agent1SkillQualification, agent1LanguageQualification) Then
                                result = KnowledgeLevel.IsBetter(agent1SkillQualification, agent2SkillQualification) OrElse KnowledgeLevel.IsBetterOrEqual(agent1SkillQualification, agent2LanguageQualification)
                            Else ' LanguageQualification IsBetterOrEqual SkillQualification
                                result = KnowledgeLevel.IsBetter(agent1LanguageQualification, agent2SkillQualification) OrElse KnowledgeLevel.IsBetter(agent1LanguageQualification, agent2LanguageQualification)
                            End If
                        End If
                    Else ' EscalateTogether
                        ' Together mode compares only each agent's worse level, so a strong skill
                        ' cannot make up for a weak language, or the reverse.
                        result = KnowledgeLevel.IsBetter(KnowledgeLevel.GetWorse(agent1SkillQualification, agent1LanguageQualification), KnowledgeLevel.GetWorse(agent2SkillQualification, agent2LanguageQualification))
                    End If
                Else ' just BySkill
                    result = KnowledgeLevel.IsBetter(agent1SkillQualification, agent2SkillQualification)
                End If
            ElseIf EscalationConfiguration.UseEscalationByLanguage Then ' just ByLanguage
                result = KnowledgeLevel.IsBetter(agent1LanguageQualification, agent2LanguageQualification)
            End If
            If result Then Trace.Info("Agent selection: ", Agent1, " has better qualification than: ", Agent2)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return result
    End Function
    ' Überprüft, auf gleiche Qualifikation
    Protected Friend Function AgentHasSameQualificationAs(ByVal agent1 As Agent, ByVal agent2 As Agent) As Boolean
        Dim result As Boolean = False
        Try
            If agent1 Is Nothing OrElse agent2 Is Nothing OrElse EscalationConfiguration Is Nothing Then Return result
            Dim agent1LanguageQualification As Int32 = agent1.GetLanguageQualification(Me)
            Dim agent2LanguageQualification As Int32 = agent2.GetLanguageQualification(Me)
            If EscalationConfiguration.UseEscalationBySkill Then
                Dim agent1SkillQualification As Int32 = agent1.GetSkillQualification(Me)
                Dim agent2SkillQualification As Int32 = agent2.GetSkillQualification(Me)
                If EscalationConfiguration.UseEscalationByLanguage Then
                    If EscalationConfiguration.EscalateSeparatly Then
                        If EscalationConfiguration.EscalateLanguageFirst Then
                            If KnowledgeLevel.IsWorse(agent1LanguageQualification, agent1SkillQualification) Then
                                result = KnowledgeLevel.AreEqual(agent1LanguageQualification, agent2LanguageQualification) AndAlso KnowledgeLevel.IsWorse(agent1LanguageQualification, agent2SkillQualification)
                            Else ' SkillQualification IsBetterOrEqual LanguageQualification
                                result = KnowledgeLevel.IsWorseOrEqual(agent1SkillQualification, agent2LanguageQualification) AndAlso KnowledgeLevel.AreEqual(agent1SkillQualification, agent2SkillQualification)
                            End If
                        Else ' EscalateSkillFirst
                            If KnowledgeLevel.IsWorse(agent1SkillQualification, agent1LanguageQualification) Then
                                result = KnowledgeLevel.AreEqual(agent1SkillQualification, agent2SkillQualification) AndAlso KnowledgeLevel.IsWorse(agent1SkillQualification, agent2LanguageQualification)
                            Else ' LanguageQualification IsBetterOrEqual SkillQualification
                                result = KnowledgeLevel.IsWorseOrEqual(agent1LanguageQualification, agent2SkillQualification) AndAlso KnowledgeLevel.AreEqual(agent1LanguageQualification, agent2LanguageQualification)
                            End If
                        End If
                    Else ' EscalateTogether
                        result = KnowledgeLevel.AreEqual(KnowledgeLevel.GetWorse(agent1SkillQualification, agent1LanguageQualification), KnowledgeLevel.GetWorse(agent2SkillQualification, agent2LanguageQualification))
                    End If
                Else ' just BySkill
                    result = KnowledgeLevel.AreEqual(agent1SkillQualification, agent2SkillQualification)
                End If
            Else ' just ByLanguage
                If EscalationConfiguration.UseEscalationByLanguage Then
                    result = KnowledgeLevel.AreEqual(agent1LanguageQualification, agent2LanguageQualification)
                Else ' neither skill nor language qualification is used to select best agent
                    result = True
                End If
            End If
            If result Then Trace.Info("Agent selection: ", agent1, " has same qualification as: ", agent2)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Strictly greater only; an equal availability keeps the current best agent.
    ''' </summary>
    Protected Function AgentHasBetterAvailabilityThan(ByVal Agent As Agent, ByVal AgentAvailability As Integer, ByVal AvailabilityToCompare As Integer) As Boolean
        Try
            If AgentAvailability > AvailabilityToCompare Then
                Trace.Info("Agent selection: ", Agent, " availability ", AgentAvailability, " > ", AvailabilityToCompare)
                Return True
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' When ShouldBeEscalated says so, the minimums drop to the configured floor; otherwise each is
    ''' the better of the best responsible agent's level and that floor, so before escalation only
    ''' agents as good as the best one present can be selected. Without a configuration the previous
    ''' minimums stay.
    ''' </summary>
    Protected Friend Sub UpdateAgentSelectionMinQualification(ByVal checkTime As DateTime)
        Try
            If EscalationConfiguration IsNot Nothing Then
                If ShouldBeEscalated(checkTime, AgentSelectionMinSkillQualification, AgentSelectionMinLanguageQualification) Then
                    AgentSelectionMinSkillQualification = EscalationConfiguration.MinSkillQualification
                    AgentSelectionMinLanguageQualification = EscalationConfiguration.MinLanguageQualification
                Else
                    AgentSelectionMinSkillQualification = KnowledgeLevel.GetBetter(BestAgentSkillQualification, EscalationConfiguration.MinSkillQualification)
                    AgentSelectionMinLanguageQualification = KnowledgeLevel.GetBetter(BestAgentLanguageQualification, EscalationConfiguration.MinLanguageQualification)
                End If
            Else
                Trace.Info("UpdateAgentSelectionMinQualification failed, EscalationConfiguration: -")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Folds one agent into the best levels. The agent is left out only when delayed escalation is
    ''' on, the agent is in an activity, and that activity has no type or is marked
    ''' SkipInEscalation.
    ''' </summary>
    Protected Friend Sub UpdateCurrentAgentQualifications(ByVal agent As Agent)
        Try
            If Not HasDelayedEscalation OrElse Not agent.Activity OrElse (agent.Activity AndAlso agent.ActivityType IsNot Nothing AndAlso Not agent.ActivityType.SkipInEscalation) Then
                Dim skillQualifications As Integer = agent.GetSkillQualification(Me)
                BestAgentSkillQualification = KnowledgeLevel.GetBetter(skillQualifications, BestAgentSkillQualification)
                Dim languageQualifications As Integer = agent.GetLanguageQualification(Me)
                BestAgentLanguageQualification = KnowledgeLevel.GetBetter(languageQualifications, BestAgentLanguageQualification)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes from the whole list with the same filter, starting at Integer.MaxValue, so an
    ''' empty list resets both values to it; unlike the one-agent update, this can also make the
    ''' best level worse after agents leave.
    ''' </summary>
    Public Sub UpdateBestAgentQualification()
        Try
            Dim skillQualifications As Integer = Integer.MaxValue
            Dim languageQualifications As Integer = Integer.MaxValue
            For Each agent As Agent In ResponsibleAgents.Values
                If Not HasDelayedEscalation OrElse Not agent.Activity OrElse (agent.Activity AndAlso agent.ActivityType IsNot Nothing AndAlso Not agent.ActivityType.SkipInEscalation) Then
                    Dim skillList As Integer = agent.GetSkillQualification(Me)
                    skillQualifications = KnowledgeLevel.GetBetter(skillList, skillQualifications)
                    Dim langaugeList As Integer = agent.GetLanguageQualification(Me)
                    languageQualifications = KnowledgeLevel.GetBetter(langaugeList, languageQualifications)
                End If
            Next
            BestAgentSkillQualification = skillQualifications
            BestAgentLanguageQualification = languageQualifications
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When False, a finalized conversation clears its collected tracking entries instead of
    ''' writing them.
    ''' </summary>
    Public writeStatistics As Boolean = True
    ''' <summary>
    ''' Called with the stop time of the state being left. For a Finalized conversation it updates
    ''' the collected entries with the unregister reason and abandonment (skipped for DialIn and
    ''' CallBack), writes them with the classification, signals the agent's WriteClassifierEvent and
    ''' stores the attached data. For any other state it adds one entry for the current state and
    ''' adds its duration to the totals.
    ''' </summary>
    Protected Sub CreateStatistics(ByVal StateStopTime As DateTime)
        Try
            If State = ConversationState.Finalized Then
                If writeStatistics Then
                    If (Me.ConversationType <> VellaTo.ConversationType.DialIn) AndAlso (Me.ConversationType <> VellaTo.ConversationType.CallBack) Then

                        If TypeOf Me Is Inboundcall Then
                            ' An inbound call that was made into a virtual call is not reported as
                            ' abandoned, whatever its past states say.
                            Dim abandoned As Boolean = pastStates.isAbandoned AndAlso DirectCast(Me, Inboundcall).isMadeVirtualCall = False
                            TrackingWriter.UpdateTrackingEntries(UnregisterReason, abandoned)
                        Else
                            TrackingWriter.UpdateTrackingEntries(UnregisterReason, pastStates.isAbandoned)
                        End If
                    End If

                    TrackingWriter.WriteEntries(Classification)
                    If Agent IsNot Nothing Then Agent.WriteClassifierEvent.Set()
                    WriteAttachedDataToDB()
                Else
                    TrackingWriter.Clear()
                End If
            ElseIf ConversationType = Nothing Then
                Exit Sub
            Else
                Dim StartOfState As DateTime = StateStartTime(State)
                Trace.Info(String.Format("Create statistics for state {0} from {1} to {2} [Duration {3}] for agent {4}", State, StartOfState, StateStopTime, StateStopTime - StartOfState, Agent))
                ' LOG-1044: Der Wert für den Wartezustand im "Übersicht Bestand" ist um eine Wartezeit zu klein.
                If Not initWrittenToDB AndAlso State = ConversationState.Waiting Then
                    TrackingWriter.AddEntry(createTrackingEntry(State, StartOfState, StateStopTime, Agent, Skill, Language))
                    UpdateTotalDurations(StartOfState, StateStopTime)
                    initWrittenToDB = True
                Else
                    If State <> ConversationState.Waiting Then
                        TrackingWriter.AddEntry(createTrackingEntry(State, StartOfState, StateStopTime, Agent, Skill, Language))
                        UpdateTotalDurations(StartOfState, StateStopTime)
                    End If
                End If


            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private initWrittenToDB As Boolean = False
    ''' <summary>
    ''' A missing skill or language is recorded as ID 0.
    ''' </summary>
    Private Function createTrackingEntry(ByVal trackingState As ConversationState, ByVal stateStartTime As DateTime, ByVal stateEndTime As DateTime, ByVal agent As Agent, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As ConversationTrackingDatabaseEntry

        Return createTrackingEntry(trackingState, stateStartTime, stateEndTime, agent, If(skill Is Nothing, 0, skill.ID), If(language Is Nothing, 0, language.ID))

    End Function
    ''' <summary>
    ''' Builds one database row from the conversation's current fields plus the given state, times,
    ''' agent, skill and language.
    ''' </summary>
    Private Function createTrackingEntry(ByVal trackingState As ConversationState, ByVal stateStartTime As DateTime, ByVal stateEndTime As DateTime, ByVal agent As Agent, ByVal skillID As Int32, ByVal languageID As Int32) As ConversationTrackingDatabaseEntry
        createTrackingEntry = New ConversationTrackingDatabaseEntry
        With createTrackingEntry
            ' If several cluster members share PBXOffset, the last one wins; with none, .PBX stays
            ' unset.
            For Each PBXClusterMember As Struct_PBXClusterMember In ServerDataAdminTasks.MCCServerData.PBXClusterMembers
                If PBXClusterMember.Offset = PBXOffset Then .PBX = PBXClusterMember.PBXServer
            Next
            ' True when pastStates has no entry for this state yet.
            .isFirstOccurred = Not pastStates.Any(trackingState)
            .Classification = Classification
            Select Case DispatchMode
                Case PickMode.AgentDispatch
                    .isAgentDispatch = True
                Case PickMode.ManagerDispatch
                    .isManagerDispatch = True
                Case PickMode.MyCCPick
                    .isMyCCPick = True
                Case PickMode.PBXPick
                    .isPBXPick = True
                Case PickMode.PBXPush
                    .isPBXPush = True
            End Select
            ' StateStartTime is MinValue if conversation is set to state Unregistered.
            If stateStartTime = DateTime.MinValue Then
                .StartTime = ServerTime.Now
            Else
                .StartTime = stateStartTime
            End If
            ' An unset end time is likewise replaced by the current time, so the row never carries
            ' MinValue for it.
            .EndTime = If(stateEndTime = DateTime.MinValue, ServerTime.Now, stateEndTime)

            .isConnected = WasConnected
            .ConversationType = ConversationType
            .isDisconnectByCaller = DisconnectedByCustomer
            .ConversationID = ConversationID
            .GUID = GUID
            ' ConversationStartTime is MinValue if the Agent sets the Call on Hold.
            .ConversationStartTime = If(StartTime = DateTime.MinValue, ServerTime.Now, StartTime)

            .Action = trackingState.ToString
            .SkillID = skillID
            .LanguageID = languageID
            .Target = Recipient
            .Sender = Sender
            .TransferID1 = TransferID1
            .TransferID2 = TransferID2
            .TransferID3 = TransferID3
            .TransferID4 = TransferID4

            .DisconnectReason = DisconnectReason.ToString
            .InitiatingConversationGUID = InitiatingConversationGUID
            If agent IsNot Nothing Then
                .AgentID = agent.ID
                .AgentName = agent.Name
                ' For a private conversation both qualifications are written as 1 instead of the
                ' agent's actual levels.
                If IsPrivate Then
                    .LanguageQualification = 1
                    .SkillQualification = 1
                Else
                    .LanguageQualification = agent.GetLanguageQualification(Me)
                    .SkillQualification = agent.GetSkillQualification(Me)
                End If
                ' Pick data is taken from the agent only for Alerting. .PickMode is taken
                ' after ApplyMCCPick, which fills the pick mode and .TargetName only when the
                ' agent has no pick mode and MCCPickTargetName is set.
                If trackingState = ConversationState.Alerting Then
                    Dim agentPickMode As PickMode? = agent.PickMode
                    .TargetName = agent.TargetName
                    ApplyMCCPick(agentPickMode, .TargetName)
                    .PickMode = agentPickMode.ToString()
                End If
            End If
            ' VB compares Nothing as equal to String.Empty, so an entry with no target name at
            ' all, such as a non-Alerting one, falls back to the conversation's DispatchTarget and
            ' DispatchMode.
            If .TargetName = String.Empty Then
                .TargetName = DispatchTarget
                .PickMode = DispatchMode.ToString()
            End If
            .VIPClass = VIPClass
            .ConversationClass = ConversationClass
            ' Disconnected entries never carry an agent ID, even when an agent was passed.
            If trackingState = ConversationState.Disconnected Then
                .AgentID = 0
            End If

            .isConnectedToPreferredExtensions = False
            ' Only exact Inboundcall instances with an agent are checked, since the GetType
            ' equality excludes subclasses. FirstExtensions is split on commas, and an item equal
            ' to the agent's name or to one of its phone numbers sets the flag; for "201,202", an
            ' agent owning 202 matches.
            If GetType(Inboundcall) Is [GetType]() AndAlso agent IsNot Nothing Then

                Dim call_ = TryCast(Me, Inboundcall)
                If call_ IsNot Nothing Then
                    If call_.FirstExtensions <> String.Empty Then
                        Dim FirstExtensions As String() = call_.FirstExtensions.Split(","c)

                        For i As Integer = 0 To FirstExtensions.Length - 1
                            Dim add As String = FirstExtensions(i)
                            If add = agent.Name OrElse agent.HasPhoneNumber(add) Then
                                .isConnectedToPreferredExtensions = True
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If

            .isManuallyCreated = Me.IsManuallyCreated
        End With
    End Function
    ''' <summary>
    ''' The duration is the absolute difference, so swapped times still give a positive span.
    ''' Waiting time is rebuilt from the sum of all Waiting entries in pastStates rather than from
    ''' this span, and InQueue spans are added to that same wait total.
    ''' </summary>
    Private Sub UpdateTotalDurations(ByVal StateStartTime As DateTime, ByVal StateStopTime As DateTime)

        Try
            Dim Duration As TimeSpan = If(StateStartTime > StateStopTime, StateStartTime - StateStopTime, StateStopTime - StateStartTime)
            Select Case State
                Case ConversationState.Waiting
                    WaitTimePastStates = New TimeSpan(pastStates.All(State).Sum(Function(Entry As Struct_ConversationStateEntry) Entry.Duration.Ticks))
                Case ConversationState.InQueue
                    WaitTimePastStates = WaitTimePastStates.Add(Duration)
                Case ConversationState.Alerting
                    AlertingTimePastStates = AlertingTimePastStates.Add(Duration)
                Case ConversationState.Connected
                    ActiveTimePastStates = ActiveTimePastStates.Add(Duration)
                Case ConversationState.OnHold
                    HoldTimePastStates = HoldTimePastStates.Add(Duration)
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Adds an entry that ends now. A Waiting entry starts at the conversation's StartTime, any
    ''' other state at StateStartTime for that state; the agent is passed ByRef but not changed
    ''' here.
    ''' </summary>
    Public Sub AddTrackingEntry(ByVal trackingState As ConversationState, ByRef Agent As Agent)
        Try

            If trackingState = ConversationState.Waiting Then
                TrackingWriter.AddEntry(createTrackingEntry(trackingState, StartTime, ServerTime.Now, Agent, SkillID, LanguageID))
            Else
                TrackingWriter.AddEntry(createTrackingEntry(trackingState, StateStartTime(trackingState), ServerTime.Now, Agent, SkillID, LanguageID))
            End If

        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts one CallAttachedData row per element with a parameterised command. Elements with an
    ''' empty key or value are skipped, and a failing element is logged without stopping the rest.
    ''' An empty GUID is stored as "-", and nothing is written when there is no attached data.
    ''' </summary>
    Protected Sub WriteAttachedDataToDB()
        Try
            ' write Call-Attached Data in DB
            Dim add_callAttachedData As New SQLBuilder("CallAttachedData", SQLBuilder.SQLType.Insert)
            If AttachedData Is Nothing OrElse AttachedData.Count <= 0 Then Exit Sub
            For Each call_AttachedData As ContactDataElement In AttachedData.Elements
                Try
                    If String.IsNullOrEmpty(call_AttachedData.Value) OrElse String.IsNullOrEmpty(call_AttachedData.Key) Then
                        Trace.Info("CallAttachedData Value Is empty ", call_AttachedData.Key, " ", call_AttachedData.Value)
                        Continue For
                    End If
                    Dim SqlCommand As New SQLCommand
                    SqlCommand.CommandText = "INSERT INTO CallAttachedData (CallID,GUID,[Key],Value) VALUES (@CallID,@GUID,@Key,@Value)"
                    SqlCommand.Parameters.Add("@CallID", SqlDbType.NVarChar)
                    SqlCommand.Parameters.Add("@GUID", SqlDbType.NVarChar)
                    SqlCommand.Parameters.Add("@Key", SqlDbType.NVarChar)
                    SqlCommand.Parameters.Add("@Value", SqlDbType.NVarChar)
                    SqlCommand.Parameters("@CallID").Value = ConversationID
                    SqlCommand.Parameters("@GUID").Value = If(String.IsNullOrEmpty(GUID), "-", GUID)
                    SqlCommand.Parameters("@Key").Value = call_AttachedData.Key
                    SqlCommand.Parameters("@Value").Value = call_AttachedData.Value
                    add_callAttachedData.Run(SqlCommand)
                Catch ex As Exception
                    Trace.[Error]("Writing ContactDataElement to DB failed ", ex)
                End Try
            Next
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' The base state change happens first, so StateChanged handlers, which run synchronously on
    ''' the caller's thread, see the updated state and PreviousState.
    ''' </summary>
    Public Overrides Sub SetState(ByVal newState As ConversationState, ByVal changeTime As DateTime)
        MyBase.SetState(newState, changeTime)
        RaiseEvent StateChanged(Me, New ConversationStateChangedEventArgs() With {
            .Conversation = Me,
            .PreviousState = Me.PreviousState,
            .State = newState
            })
    End Sub
    ''' <summary>
    ''' Acts only when the given agent is the one assigned. Manually created, outbound, CallBack and
    ''' WebCallBack conversations are unregistered on a background task. Inbound calls and DialIn
    ''' continue with a dummy ex-agent in Connected unless still waiting or alerting. E-mail, fax
    ''' and web chat go back to Waiting and trigger a new distribution unless already queued,
    ''' waiting, retrieving or finalized; web chat is redistributed unless finalized.
    ''' </summary>
    Public Sub TryRemoveAssignedAgent(ByVal AgentToRemove As Agent)
        Try
            If Agent Is Nothing OrElse Not (Agent = AgentToRemove) Then Return
            ' One timestamp for the whole removal, so the state change carries the moment the
            ' agent left; this local hides the UnregisterTime property.
            Dim UnregisterTime As DateTime = ServerTime.Now
            Trace.Info("Try remove assigned agent ", Agent)
            ' Unlike INBOUND conversations OUTBOUND conversations should not be redistributed, but unregistered if the agent disconnects before
            If IsManuallyCreated OrElse IsOutboundCall OrElse ConversationType = VellaTo.ConversationType.CallBack OrElse
                ConversationType = VellaTo.ConversationType.WebCallBack Then
                Task.Run(Sub() Unregister(wellevex.UnregisterReason.AgentDisconnect))
            ElseIf ConversationType = VellaTo.ConversationType.InboundCall OrElse ConversationType = VellaTo.ConversationType.DialIn Then
                If State = ConversationState.Waiting OrElse State = ConversationState.AlertingIn OrElse State = ConversationState.Alerting Then Return
                Agent = Agent.CreateDummyAgent(Agent, DummyType.ExAgent)
                SetState(ConversationState.Connected, UnregisterTime)
            ElseIf ConversationType = VellaTo.ConversationType.InboundEMail OrElse ConversationType = VellaTo.ConversationType.InboundFax Then
                If State = ConversationState.Retrieving OrElse State = ConversationState.TransferRetrieve OrElse State = ConversationState.InQueue OrElse State = ConversationState.Waiting OrElse State = ConversationState.Finalized Then Return
                Trace.Info("Redistribute conversation")
                InPreparation = False
                SetState(ConversationState.Waiting, UnregisterTime)
                Call InboundConversationDistribution.DistributeConversations()
            ElseIf ConversationType = VellaTo.ConversationType.WebChat Then
                If State = ConversationState.Finalized Then Return
                Trace.Info("Redistribute conversation")
                InPreparation = False
                ' The chat gets an "Interrupted" message before it is redistributed.
                CType(Me, WebChat).AddAgentMessage("Interrupted")
                SetState(ConversationState.Waiting, UnregisterTime)
                Call InboundConversationDistribution.DistributeConversations()
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the conversation whose TransferID2 equals this conversation's ID and unregisters the
    ''' first one found with reason Transferred; if none is found, nothing happens.
    ''' </summary>
    Public Sub UnregisterTransferred()
        Try
            Dim ConversationTransferred As Conversation = ConversationAdminTasks.Conversations.Values.Where(Function(C As Conversation) C.TransferID2 = ID).FirstOrDefault ' CC 6.0.0 SR1
            If ConversationTransferred IsNot Nothing Then
                Trace.Info("Found transferred conversation to unregister: ", ConversationTransferred)
                ConversationTransferred.Unregister(wellevex.UnregisterReason.Transferred)
            End If
        Catch ex As Exception
            ACDTrace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Fills both ByRef values only when no pick mode is given and MCCPickTargetName is set; an
    ''' existing pick mode and its target are left as they are.
    ''' </summary>
    Public Sub ApplyMCCPick(ByRef PickMode As PickMode?, ByRef TargetName As String)
        If PickMode Is Nothing AndAlso Not String.IsNullOrEmpty(MCCPickTargetName) Then
            PickMode = VellaTo.GeneralEnums.PickMode.MyCCPick
            TargetName = MCCPickTargetName
        End If
    End Sub
    ''' <summary>
    ''' The compare and the replace run under SetAgentLock, so no other assignment can come in
    ''' between them; the Agent setter takes the same lock again, which SyncLock allows on the
    ''' owning thread.
    ''' </summary>
    Public Sub SetAgentToUnknownIfAgentEquals(ByVal Agent As Agent)
        SyncLock SetAgentLock
            If Me.Agent = Agent Then
                Trace.Info("Agent Is ", Me.Agent, ": Set Agent To Unknown Agent")
                Me.Agent = CCServer.Agent.UnknownDummyAgent
            Else
                Trace.Info("Agent Is ", Agent, " which Is Not equal to ", Me.Agent, ": do nothing")
            End If
        End SyncLock
    End Sub
    ''' <summary>
    ''' Writes the base type directly and broadcasts it; type-based getters such as Priority and
    ''' PriorityIncreaseTime follow the new type from then on.
    ''' </summary>
    Public Sub ChangeConversationType(ByVal conversationType As VellaTo.ConversationType)
        Try
            Trace.Info("Change ConversationType to -> ", conversationType)
            MyBase.ConversationType = conversationType
            SendMessagesToAll.SendAll(New MSG_Conversation_ConversationType() With {
                .GUID = ID,
                .Type = conversationType
                })
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' With no extra time pending, the agent is told the maximum was reached, but only while
    ''' Connected or OnHold. With extra time, the timer is re-armed once for that many seconds and
    ''' the extra time is cleared, so the next elapse sends the notice; 30 extra seconds give an
    ''' interval of 30000 ms.
    ''' </summary>
    Private Sub MaxConversationTimeReached_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles MaxHandlingTimeReached.Elapsed
        Try
            Trace.Info("Max Conversation Time reached. Stop session and send Message")
            If MaxHandlingTimeAdditionalTime = 0 Then
                If Agent IsNot Nothing And (State = ConversationState.Connected Or State = ConversationState.OnHold) Then
                    Agent.Response_Agent_Max_HandlingTime(Me)
                End If
            Else
                MaxHandlingTimeReached.Interval = MaxHandlingTimeAdditionalTime * 1000
                MaxHandlingTimeAdditionalTime = 0
                MaxHandlingTimeReached.AutoReset = False
                MaxHandlingTimeReached.Start()
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Passes MaxWarnDiff to the agent under the same Connected or OnHold condition; as the timer
    ''' is one-shot, each Start yields at most one warning.
    ''' </summary>
    Private Sub WarnConversationTimeReached_Elapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs) Handles WarnHandlingTimeReached.Elapsed
        Try
            Trace.Info("Warn Conversation Time reached. Send Message")
            If Agent IsNot Nothing And (State = ConversationState.Connected Or State = ConversationState.OnHold) Then
                Agent.Response_Agent_Warn_HandlingTime(Me, MaxWarnDiff)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Sub SignalCallOnOtherLineWasTransferredEvent()
        Try
            Trace.Info("Signal CallOnOtherLineWasTransferredEvent")
            CallOnOtherLineWasTransferredEvent.[Set]()
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    ''' <summary>
    ''' Groups conversation types into strategies: callbacks and DialIn count as Inbound, dialer
    ''' types and outbound calls as Outbound, and unlisted types as NotUsed.
    ''' </summary>
    Private Function GetCurrentStrategy() As StrategyType
        Try
            Select Case ConversationType
                Case VellaTo.ConversationType.InboundCall, VellaTo.ConversationType.CallBack, VellaTo.ConversationType.DialIn, VellaTo.ConversationType.WebCallBack
                    Return StrategyType.Inbound
                Case VellaTo.ConversationType.InboundEMail, VellaTo.ConversationType.OutboundEMail
                    Return StrategyType.EMail
                Case VellaTo.ConversationType.InboundFax, VellaTo.ConversationType.OutboundFax
                    Return StrategyType.Fax
                Case VellaTo.ConversationType.PreviewDialer, VellaTo.ConversationType.PredictiveDialer, VellaTo.ConversationType.PredictiveBroadcast, VellaTo.ConversationType.OutboundCall
                    Return StrategyType.Outbound
                Case VellaTo.ConversationType.WebChat
                    Return StrategyType.WebChat
                Case Else
                    Return StrategyType.NotUsed
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function
    ''' <summary>
    ''' Sends a classifier-selection request for this conversation only if it was connected. The
    ''' current agent receives it; otherwise the previous agent does, if still logged in. With
    ''' neither, nothing is sent and a later call can try again.
    ''' </summary>
    Protected Friend Sub InvokeClassifier()
        Try
            If classifierInvoked Then
                Trace.Info("No classifier invoked, function has already been called")
                Return
            End If
            If Me.WasConnected Then
                If Me.Agent IsNot Nothing Then
                    Trace.Info("Classifier invoked and agent found ", Me.Agent)
                    Me.Agent.SendMessage(New MSG_Agent_Invoke_ClassifierSelection() With {.ConversationID = Me.ID})
                    classifierInvoked = True
                Else
                    If Me.PreviousAgent IsNot Nothing Then
                        Dim previousAgent As Agent = AgentAdminTasks.GetLoggedinAgent(Me.PreviousAgent.ID)
                        If previousAgent IsNot Nothing Then
                            Trace.Info("Classifier invoked and previousAgent found ", previousAgent)
                            previousAgent.SendMessage(New MSG_Agent_Invoke_ClassifierSelection() With {.ConversationID = Me.ID})
                            classifierInvoked = True
                        Else
                            Trace.Info("Classifier not invoked and no previousAgent found ")
                        End If
                    Else
                        Trace.Info("Classifier not invoked and no agent and no pastAgent found")
                    End If
                End If
            Else
                Trace.Info("No classifier invoked, conversation was not connected")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clears the assigned agent's Marked flag; with no agent, nothing happens.
    ''' </summary>
    Protected Sub UnmarkAgent()
        Try
            If Me.Agent IsNot Nothing Then
                Trace.Info("Unmark ", Me.Agent)
                Me.Agent.Marked = False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stops both timers when the object is finalized, ignoring any error, and then runs the base
    ''' finalizer.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If MaxHandlingTimeReached IsNot Nothing Then MaxHandlingTimeReached.Stop()
            If WarnHandlingTimeReached IsNot Nothing Then WarnHandlingTimeReached.Stop()
        Catch
        End Try
        MyBase.Finalize()
    End Sub
    ''' <summary>
    ''' True when either the ACD or the Campaign enables automatic recording; an error gives False.
    ''' </summary>
    Public Function HasAutomaticRecording() As Boolean
        Try
            Return (ACD IsNot Nothing AndAlso ACD.AutomaticRecording) OrElse (Campaign IsNot Nothing AndAlso Campaign.AutomaticRecording)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Recording is started through the assigned agent with the conversation's GUID; without an
    ''' agent, only an error is traced.
    ''' </summary>
    Public Sub StartRecording()
        Try
            If Agent IsNot Nothing Then
                Agent.StartRecording(GUID)
            Else
                Trace.[Error]("Can NOT start recording for conversation ", GUID, ". Agent is nothing.")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
