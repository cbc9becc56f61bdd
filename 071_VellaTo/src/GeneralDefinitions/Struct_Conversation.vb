' Holds one contact-centre conversation (call, e-mail, fax, web chat or dialer contact) as a
' protobuf-serialized record keyed by its GUID, which is stored in Name. SetState is the state
' machine. On each change it closes the old state into pastStates, adds its duration to
' TotalStateTime, stamps last-connected times on the ACD or Campaign, and reports to the shared
' realtime statistics objects. The Cycle, Abandoned, Rejected and duration properties then read
' back that history. Skill is derived lazily from ACD or Campaign, and setting either one discards
' the cached Skill.
Imports System.Collections.Concurrent
Imports wellevex
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated

Namespace GeneralDefinitions

''' <summary>
''' EnumPassthru makes protobuf-net write enum members such as State and ConversationType as their
''' raw integer values. The ProtoMember tag numbers below are the wire identity of each member, so
''' renumbering one breaks reading previously serialized conversations.
''' </summary>
<Serializable()> <ProtoBuf.ProtoContract(EnumPassthru:=True)> <ProtoBuf.ProtoSerializeInheritedAsBase()>
Public Class Struct_Conversation
  Implements IHasStringKey, IHasName, IFilterable

#Region "Constructors"

    ''' <summary>
    ''' These are shared by every conversation and may be Nothing. SetState checks each for Nothing
    ''' before use, so statistics reporting is skipped until they are assigned.
    ''' </summary>
    Public Shared RealtimeAgentStatistics As RealtimeAgentStatistics
    Public Shared RealtimeConversationStatistics As RealtimeConversationStatistics

    Protected ReadOnly StateChangeLock As New Object

    ''' <summary>
    ''' Field initializers run before this body, so InternalCreateTime and _stateChangeTime already
    ''' hold the creation time. The Initialized start recorded here is therefore consistent with the
    ''' initial _State.
    ''' </summary>
    Public Sub New()
        Me.Trace.Head = "Conversation: "

        Me.SetStateStartTime(ConversationState.Initialized, ServerTime.Now)

    End Sub

#End Region ' Constructors

#Region "Trace"

    ''' <summary>
    ''' Each instance gets its own Trace, prefixed "Conversation: " by the constructor, and every
    ''' trace message in this class goes through it.
    ''' </summary>
    Protected Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))

    Public Overrides Function ToString() As String
        Return String.Format("Conversation {0} {1} {2}", Me.ConversationType.ToString, OTOS(Me.Name), OTOS(Me.ConversationID))
    End Function

    ''' <summary>
    ''' A missing Agent or Language is written as an empty string instead of failing.
    ''' PreviousState-&gt;State shows the most recent transition made by SetState.
    ''' </summary>
    Public Function ToTraceString() As String
        Return (String.Format("Conversation with GUID:{0} State:{1}->{2} Agent:{3} Language:{4} Skill:{5} Type:{6}", Me.Name, Me.PreviousState, Me.State, If(Me.Agent IsNot Nothing, Me.Agent.Name, ""), If(Me.Language IsNot Nothing, Me.Language.Name, ""), Me.SkillName, Me.ConversationType))
    End Function

    ''' <summary>
    ''' ConversationID is preferred when set; a conversation without one is shown by its GUID
    ''' (Name).
    ''' </summary>
    Public Function DisplayName() As String
        If Not String.IsNullOrEmpty(Me.ConversationID) Then
            Return Me.ConversationID
        Else
            Return Me.Name
        End If
    End Function

#End Region ' Trace

#Region "Type and Info"

    ''' <summary>
    ''' IsCall is tested first and is true for every type that is not fax, e-mail or web chat. Any
    ''' other ConversationType value therefore maps to PhoneCall.
    ''' </summary>
    Public ReadOnly Property ChannelType As ChannelType
        Get
            If Me.IsCall Then
                Return ChannelType.PhoneCall
            ElseIf Me.IsFax Then
                Return ChannelType.Fax
            ElseIf Me.IsEmail Then
                Return ChannelType.EMail
            ElseIf Me.IsWebChat Then
                Return ChannelType.WebChat
            Else
                Return ChannelType.Undefined
            End If
        End Get
    End Property

    Public Overridable ReadOnly Property Info As String
        Get
            Return String.Format("Conversation {0}, GUID: {1}, ConversationID: {2}, State: {3}, Agent: {4}", Me.ConversationType, OTOS(Me.Name), OTOS(Me.ConversationID), OTOS(Me.State), OTOS(Me.Agent))
        End Get
    End Property

    ''' <summary>
    ''' This is not serialized, so a deserialized copy carries the time it was rebuilt, not when the
    ''' conversation began; StartTime is the serialized start.
    ''' </summary>
    Public Property InternalCreateTime As DateTime = ServerTime.Now

    <ProtoBuf.ProtoMember(1)>
    Public Property RecordingPermitted As Boolean

    <ProtoBuf.ProtoMember(2)>
    Public Property ConversationType As ConversationType

#End Region ' Type and Info

#Region "Name, CallIDAgentLine and ConversationID"

    ''' <summary>
    ''' Name is the single stored identifier. GUID, ID and Key all read and write it, and the
    ''' equality operators compare conversations through Key.
    ''' </summary>
    <ProtoBuf.ProtoMember(3)>
    Public Property Name As String Implements IHasName.Name
    ''' <summary>Another name of Name, the conversation's GUID.</summary>
    Public Property GUID As String
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property
    ''' <summary>Another name of Name, the conversation's GUID, as the server and the clients read it.</summary>
    Public Property ID As String
        Get
            Return Name
        End Get
        Set(value As String)
            Name = value
        End Set
    End Property
    Public ReadOnly Property Key As String Implements IHasStringKey.Key
        Get
            Return Me.Name
        End Get
    End Property

    <ProtoBuf.ProtoMember(4)>
    Public Property CallIDAgentLine As String

    <ProtoBuf.ProtoMember(5)>
    Public Overridable Property ConversationID As String

    <ProtoBuf.ProtoMember(6)>
    Public Property TransferID1 As String

    <ProtoBuf.ProtoMember(7)>
    Public Property TransferID2 As String

    <ProtoBuf.ProtoMember(8)>
    Public Property TransferID3 As String

    <ProtoBuf.ProtoMember(9)>
    Public Property TransferID4 As String

#End Region ' Name, ConversationID

#Region "State"

    ''' <summary>
    ''' TotalStateTime is filled only when a state is left, so it never includes the state currently
    ''' running. It is not serialized, so a deserialized conversation starts with no accumulated
    ''' totals.
    ''' </summary>
    Private TotalStateTime As New ConcurrentDictionary(Of ConversationState, TimeSpan)

    <ProtoBuf.ProtoMember(10)>
    Private _State As ConversationState = ConversationState.Initialized

    ''' <summary>
    ''' Nothing happens when newState equals the current state, so repeated notifications neither
    ''' add history nor reset timers. The outer Try swallows every exception, so a failing
    ''' transition leaves the object as far as it got, without a trace.
    ''' </summary>
    Public Overridable Sub SetState(newState As ConversationState, changeTime As DateTime)
        Try

            If _State <> newState Then
                ' The statistics entry describes the state being left: its type, its old state,
                ' and the span from _stateChangeTime to changeTime.
                If RealtimeConversationStatistics IsNot Nothing Then RealtimeConversationStatistics.AddOrUpdateStateEntry(Me.ConversationType, _State, changeTime, Me._stateChangeTime, Me.Skill, Me.Language, Me.StartTime)

                ' PBXPick followed by Connected replaces the last Connected history entry with a
                ' PBXPick entry credited to the current agent, so the pick appears in the history
                ' only once.
                If _State = ConversationState.PBXPick And newState = ConversationState.Connected Then
                    pastStates.RemoveLast(ConversationState.Connected, ConversationID) 'first we remove the entry which was erroneously added by SetAgent()
                    pastStates.Add(Me._stateChangeTime, changeTime, _State, Me.Agent, Me.Skill, Me.Language, ConversationID) 'we add the regular pick entry instead
                Else
                    ' After the agent has been cleared, for example by PostCallHandling, the
                    ' closed state is still credited to PreviousAgent so the history keeps who
                    ' handled it.
                    If Me.Agent Is Nothing Then pastStates.Add(Me._stateChangeTime, changeTime, _State, Me.PreviousAgent, Me.Skill, Me.Language, ConversationID) Else pastStates.Add(Me._stateChangeTime, changeTime, _State, Me.Agent, Me.Skill, Me.Language, ConversationID)
                End If

                Try
                    If TotalStateTime.ContainsKey(_State) Then
                        ' The old state's duration is changeTime minus the time it was entered.
                        ' Example: Waiting entered at 10:00:00 and left at 10:00:45 adds 45 s to
                        ' Waiting; a later Waiting stretch of 15 s makes the total 1 min.
                        TotalStateTime(_State) += changeTime - _stateChangeTime
                    Else
                        TotalStateTime.TryAdd(_State, changeTime - _stateChangeTime)
                    End If

                    ' These side effects key on the new state, while the history and totals above
                    ' recorded the old one.
                    Select Case newState

                        Case ConversationState.Connected
                            ' PickTime is measured only on the first connect. Example: StartTime
                            ' 10:00:00 and first Connected at 10:01:30 give 1:30, and reconnecting
                            ' after hold does not change it.
                            If Not Me.WasConnected Then
                                Me.PickTime = changeTime - Me.StartTime
                                Me.WasConnected = True
                            End If

                            ' The ACD takes precedence. A conversation with an ACD never updates
                            ' its Campaign here, and only the three dialer types update a
                            ' Campaign.
                            If Me.ACD IsNot Nothing Then
                                Select Case Me.ConversationType
                                    Case ConversationType.InboundCall, ConversationType.OutboundCall, ConversationType.CallBack, ConversationType.DialIn, ConversationType.WebCallBack
                                        Me.ACD.LastConnectedCallTime = changeTime
                                    Case ConversationType.InboundEMail, ConversationType.OutboundEMail
                                        Me.ACD.LastConnectedEMailTime = changeTime
                                    Case ConversationType.InboundFax, ConversationType.OutboundFax
                                        Me.ACD.LastConnectedFaxTime = changeTime
                                    Case ConversationType.WebChat
                                        Me.ACD.LastConnectedWebChatTime = changeTime
                                End Select
                            Else
                                If Me.Campaign IsNot Nothing Then
                                    Select Case Me.ConversationType
                                        Case ConversationType.PredictiveDialer, ConversationType.PredictiveBroadcast, ConversationType.PreviewDialer
                                            Me.Campaign.LastConnectedCallTime = changeTime
                                    End Select
                                End If
                            End If

                            If Me.Agent IsNot Nothing Then
                                ' Each agent is listed once, and an agent whose ID is 0 is never
                                ' recorded as a connected agent.
                                If Not Me.PreviousConnectedAgents.Contains(Me.Agent) Then
                                    If Me.Agent.ID <> 0 Then Me.PreviousConnectedAgents.Add(Me.Agent)
                                End If
                            End If

                        Case ConversationState.PostCallHandling
                            ' Entering post-call handling clears the agent. SetAgent moves the
                            ' current agent into PreviousAgent, which later history entries fall
                            ' back to.
                            Me.SetAgent(Nothing, changeTime)

                    End Select

                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try

                ' These three assignments must follow the bookkeeping, because that code reads
                ' _State and _stateChangeTime as the old state and its start.
                Me._PreviousState = Me._State
                Me._State = newState
                Me._stateChangeTime = changeTime

                Me.SetStateStartTime(Me.State, changeTime)

                ' Finalized is the only state recorded on entry. Since _stateChangeTime was just
                ' set to changeTime, its history entry spans zero time.
                If Me.State = ConversationState.Finalized Then
                    If Me.ACD IsNot Nothing Then Me.ACD.LastActionTime = changeTime
                    pastStates.Add(Me._stateChangeTime, changeTime, Me.State, Agent, Skill, Language, ConversationID)
                    If RealtimeConversationStatistics IsNot Nothing Then RealtimeConversationStatistics.EnqueueAdd(Me)
                    If RealtimeAgentStatistics IsNot Nothing Then RealtimeAgentStatistics.EnqueueConversationStatistics(Me)
                    ' Start times are dropped once the conversation is finalized, so
                    ' StateStartTime returns DateTime.MinValue for every state afterwards.
                    Me.clearStateStartTimes()
                End If
            End If

        Catch ex As Exception
            ' suppress
        End Try
    End Sub

    Public Overridable ReadOnly Property State As ConversationState
        Get
            Return Me._State
        End Get
    End Property
#End Region ' State

#Region "TimeSpan a Time Since....."

    <ProtoBuf.ProtoMember(11)>
    Public Overridable Property StartTime As DateTime

    ''' <summary>
    ''' This is measured from StartTime as ServerTime computes it; an unset StartTime yields the
    ''' span since DateTime.MinValue.
    ''' </summary>
    Public ReadOnly Property StartedTimeSpan As TimeSpan
        Get
            Return ServerTime.GetTimeSpanSince(Me.StartTime)
        End Get
    End Property

    <ProtoBuf.ProtoMember(12)>
    Public Overridable Property QueueTime As DateTime

    Public ReadOnly Property QueuedTimeSpan As TimeSpan
        Get
            Return ServerTime.GetTimeSpanSince(Me.QueueTime)
        End Get
    End Property

#End Region ' TimeSpan a Time Since.....

#Region "Additional Data"

    <ProtoBuf.ProtoMember(13)>
    Public Overridable Property AttachedData As New Struct_ConversationAttachedData

    <ProtoBuf.ProtoMember(16)>
    Public Overridable Property VIPClass As Struct_VIPClass

    <ProtoBuf.ProtoMember(17)>
    Public Overridable Property Language As Struct_Language

    <ProtoBuf.ProtoMember(18)>
    Public Overridable Property ConversationClass As Struct_ConversationClass

    <ProtoBuf.ProtoMember(19)>
    Public Overridable Property Sender As String

    <ProtoBuf.ProtoMember(21)>
    Public Overridable Property Recipient As String

#End Region ' Additional Data

#Region "Agent"

    ''' <summary>
    ''' The setter routes through SetAgent stamped with the current server time. Any assignment,
    ''' including protobuf-net deserialization through this property, therefore updates
    ''' AgentChangeTime and possibly PreviousAgent.
    ''' </summary>
    <ProtoBuf.ProtoMember(25)>
    Public Property Agent As Struct_Agent
        Get
            Return Me._Agent
        End Get
        Set(value As Struct_Agent)
            Me.SetAgent(value, ServerTime.Now)
        End Set
    End Property
    Private _Agent As Struct_Agent

    ''' <summary>
    ''' Filled only by SetState on Connected, in first-connect order and without duplicates. It is
    ''' not serialized.
    ''' </summary>
    Public ReadOnly Property PreviousConnectedAgents As New KeyedList(Of Struct_Agent)

    ''' <summary>
    ''' Setting True stamps the ACD's or Campaign's last-arrival time for the conversation's
    ''' channel; setting False only stores the flag. Unlike SetState, there is no web-chat branch
    ''' here, so registering a web chat stamps nothing.
    ''' </summary>
    <ProtoBuf.ProtoMember(26)>
    Public Property IsRegistered As Boolean
        Get
            Return Me._IsRegistered
        End Get
        Set(value As Boolean)
            Me._IsRegistered = value
            If value Then
                ' Any failure while stamping is swallowed; the flag itself is already stored.
                Try
                    If Me.ACD IsNot Nothing Then
                        Select Case Me.ConversationType
                            Case ConversationType.InboundCall, ConversationType.OutboundCall, ConversationType.CallBack, ConversationType.DialIn, ConversationType.WebCallBack
                                Me.ACD.LastCallTime = ServerTime.Now
                            Case ConversationType.InboundEMail, ConversationType.OutboundEMail
                                Me.ACD.LastEMailTime = ServerTime.Now
                            Case ConversationType.InboundFax, ConversationType.OutboundFax
                                Me.ACD.LastFaxTime = ServerTime.Now
                        End Select
                    Else
                        If Me.Campaign IsNot Nothing Then
                            Select Case Me.ConversationType
                                Case ConversationType.PredictiveDialer, ConversationType.PredictiveBroadcast, ConversationType.PreviewDialer
                                    Me.Campaign.LastCallTime = ServerTime.Now
                            End Select
                        End If
                    End If
                Catch ex As Exception
                    ' suppress
                End Try
            End If
        End Set
    End Property
    Private _IsRegistered As Boolean = False

    ''' <summary>
    ''' Assigning any value, Nothing included, marks the conversation as quick-picked. The flag is
    ''' never reset.
    ''' </summary>
    Public Property QuickPickedBy As Struct_Agent
        Get
            Return Me._QuickPickedBy
        End Get
        Set(value As Struct_Agent)
            Me._QuickPickedBy = value
            Me._WasQuickPicked = True
        End Set
    End Property
    <ProtoBuf.ProtoMember(27)>
    Private _QuickPickedBy As Struct_Agent

    Public ReadOnly Property WasQuickPicked As Boolean
        Get
            Return Me._WasQuickPicked
        End Get
    End Property
    ''' <summary>
    ''' Only _QuickPickedBy is serialized, so a deserialized conversation reports WasQuickPicked
    ''' False even if it carries a QuickPickedBy agent.
    ''' </summary>
    Private _WasQuickPicked As Boolean

#End Region ' Agent

#Region "Diverse Member for calculating purposes"


    <ProtoBuf.ProtoMember(28)>
    Public Property ManualWrapup As Boolean

    <ProtoBuf.ProtoMember(29)>
    Public Property HolidayCloseOverrule As TriState

    <ProtoBuf.ProtoMember(30)>
    Public Property CalendarOpenOverrule As TriState

    <ProtoBuf.ProtoMember(31)>
    Public Property ManualOpenOverrule As TriState

    <ProtoBuf.ProtoMember(32)>
    Public Property WrapupTimeOverrule As Integer

    <ProtoBuf.ProtoMember(33)>
    Public Property MaxWaitTimeOverrule() As Integer
        Get
            Return Me._maxWaitTimeOverrule
        End Get
        Set(value As Integer)
            Me._maxWaitTimeOverrule = value
            Me.Trace.Info("MaxWaitTimeOverrule set to -> ", value)
        End Set
    End Property
    Private _maxWaitTimeOverrule As Integer

    <ProtoBuf.ProtoMember(34)>
    Public Property PickTime As TimeSpan

    <ProtoBuf.ProtoMember(35)>
    Public Property EffectiveWrapupTime As Integer

    <ProtoBuf.ProtoMember(36)>
    Public Property WarnConversationTime As Integer

    <ProtoBuf.ProtoMember(37)>
    Public Property MaxConversationTime As Integer

    <ProtoBuf.ProtoMember(38)>
    Public Overridable Property Position As Integer

    ''' <summary>
    ''' Because dictionary keys are unique, this sums at most one entry. The result covers only
    ''' completed Waiting stretches and excludes the one in progress.
    ''' </summary>
    Public ReadOnly Property TotalWaitTime As TimeSpan
        Get
            Return New TimeSpan(Me.TotalStateTime.Where(Function(T) T.Key = ConversationState.Waiting).Sum(Function(T) T.Value.Ticks))
        End Get
    End Property

    Public ReadOnly Property TotalActiveTime As TimeSpan
        Get
            Return New TimeSpan(Me.TotalStateTime.Where(Function(T) T.Key = ConversationState.Connected).Sum(Function(T) T.Value.Ticks))
        End Get
    End Property

    Public ReadOnly Property TotalHoldTime As TimeSpan
        Get
            Return New TimeSpan(Me.TotalStateTime.Where(Function(T) T.Key = ConversationState.OnHold).Sum(Function(T) T.Value.Ticks))
        End Get
    End Property

    ''' <summary>
    ''' Time spent in Initialized is what is reported as IVR time.
    ''' </summary>
    Public ReadOnly Property TotalIVRTime As TimeSpan
        Get
            Return New TimeSpan(Me.TotalStateTime.Where(Function(T) T.Key = ConversationState.Initialized).Sum(Function(T) T.Value.Ticks))
        End Get
    End Property

    ''' <summary>
    ''' Alerting and AgentAlerting are counted together as one alerting figure.
    ''' </summary>
    Public ReadOnly Property TotalAlertingTime As TimeSpan
        Get
            Return New TimeSpan(Me.TotalStateTime.Where(Function(T) T.Key = ConversationState.Alerting Or T.Key = ConversationState.AgentAlerting).Sum(Function(T) T.Value.Ticks))
        End Get
    End Property


#End Region ' Diverse Member for calculating purposes

#Region "Calculated Times"

    <ProtoBuf.ProtoMember(44)>
    Public Property ContactSelectTime As TimeSpan

    <ProtoBuf.ProtoMember(45)>
    Public Property CustomerLine_HookOffTime As TimeSpan

    <ProtoBuf.ProtoMember(46)>
    Public Property CustomerLine_DialTime As TimeSpan

    <ProtoBuf.ProtoMember(47)>
    Public Property CustomerLine_AlertingTime As TimeSpan

    <ProtoBuf.ProtoMember(48)>
    Public Property CustomerLine_ConversationTime As TimeSpan

    <ProtoBuf.ProtoMember(49)>
    Public Property DisconnectReason As DisconnectReason = DisconnectReason.NoReason

    <ProtoBuf.ProtoMember(50)>
    Public Property AgentLine_HookOffTime As TimeSpan

    <ProtoBuf.ProtoMember(51)>
    Public Property AgentLine_SearchTime As TimeSpan

    <ProtoBuf.ProtoMember(52)>
    Public Property AgentLine_DialTime As TimeSpan

    <ProtoBuf.ProtoMember(53)>
    Public Property AgentLine_AlertingTime As TimeSpan

    <ProtoBuf.ProtoMember(54)>
    Public Property AgentLine_ConversationTime As TimeSpan

    Public ReadOnly Property Connected As Boolean
        Get
            Return Me.WasConnected
        End Get
    End Property

    ''' <summary>
    ''' A conversation counts as abandoned only when all of the following hold: it was finalized
    ''' without ever connecting, it is neither Rejected nor Unhandled, it is not a made virtual
    ''' call, and it is not DialIn or CallBack. pastStates gets an entry when a state is left, with
    ''' Finalized also recorded on entry.
    ''' </summary>
    Public ReadOnly Property Abandoned As Boolean
        Get
            Return Not Me.WasConnected AndAlso Not Me.Rejected AndAlso Not Me.Unhandled AndAlso Me.CycleContains(ConversationState.Finalized) AndAlso Not Me.isMadeVirtualCall AndAlso Me.ConversationType <> ConversationType.DialIn AndAlso Me.ConversationType <> ConversationType.CallBack
        End Get
    End Property

    ''' <summary>
    ''' Any closure, limit or ban state left before a connect makes the conversation rejected. Once
    ''' WasConnected is set, this is False whatever the history holds.
    ''' </summary>
    Public ReadOnly Property Rejected As Boolean
        Get
            Return Not Me.WasConnected AndAlso (((Me.CycleContains(ConversationState.TooLongWaiting) OrElse Me.CycleContains(ConversationState.TooManyWaiting) OrElse Me.CycleContains(ConversationState.NoAgent) OrElse Me.CycleContains(ConversationState.CalendarClosed) OrElse Me.CycleContains(ConversationState.Closed) OrElse Me.CycleContains(ConversationState.HolidayClosed) OrElse Me.CycleContains(ConversationState.ManualClosed) OrElse Me.CycleContains(ConversationState.NotAllowed)) OrElse Me.CycleContains(ConversationState.Banned)))
        End Get
    End Property

    ''' <summary>
    ''' This looks at history, so it becomes True only after the conversation has left TimeOut.
    ''' TimedOut, by contrast, checks the current state.
    ''' </summary>
    Public ReadOnly Property Unhandled As Boolean
        Get
            Return Me.CycleContains(ConversationState.TimeOut)
        End Get
    End Property


#End Region


#Region "Properties to keep the pick informations"

    <ProtoBuf.ProtoMember(58)>
    Public Property IsManuallyCreated() As Boolean = False

    <ProtoBuf.ProtoMember(59)>
    Public Overridable Property PBXClusterMember As Struct_PBXClusterMember

    <ProtoBuf.ProtoMember(60)>
    Public Property IsRecording As Boolean

    ''' <summary>
    ''' Set by SetState on the first Connected and never cleared, so it stays True through later
    ''' holds and finalization.
    ''' </summary>
    <ProtoBuf.ProtoMember(61)>
    Public Property WasConnected As Boolean = False

    <ProtoBuf.ProtoMember(62)>
    Public Property TicketID As Integer

    <ProtoBuf.ProtoMember(63)>
    Public Overridable Property ParkingAgent As Struct_Agent

    <ProtoBuf.ProtoMember(64)>
    Public Overridable Property AnsweringAgent As Struct_Agent

    <ProtoBuf.ProtoMember(65)>
    Public Overridable Property IsSupervised As Boolean

    Public Property PreferredSupervisor As Struct_Agent

    <ProtoBuf.ProtoMember(66)>
    Public Overridable Property InSupervisorReview As Boolean

    <ProtoBuf.ProtoMember(67)>
    Public Overridable Property IntrusionMode As IntrusionMode

#End Region ' Properties to keep the pick informations

#Region "Change"

    Public ReadOnly Property StateChangeTime As DateTime
        Get
            Return Me._stateChangeTime
        End Get
    End Property
    ''' <summary>
    ''' This is the time the current state was entered. SetState uses it as the start of the state
    ''' being closed, so the initializer time is the start of Initialized.
    ''' </summary>
    <ProtoBuf.ProtoMember(68)>
    Private _stateChangeTime As DateTime = ServerTime.Now

    Public ReadOnly Property PreviousState As ConversationState
        Get
            Return Me._PreviousState
        End Get
    End Property
    <ProtoBuf.ProtoMember(69)>
    Private _PreviousState As ConversationState

    Public ReadOnly Property PreviousAgent As Struct_Agent
        Get
            Return Me._PreviousAgent
        End Get
    End Property
    <ProtoBuf.ProtoMember(70)>
    Private _PreviousAgent As Struct_Agent


    ''' <summary>
    ''' PreviousAgent changes only when the old agent is non-null and differs from the new one.
    ''' Clearing to Nothing keeps the last real agent as previous, while AgentChangeTime is updated
    ''' on every call, even if the agent is unchanged.
    ''' </summary>
    Public Sub SetAgent(value As Struct_Agent, changeTime As DateTime)

        If Me._Agent <> value Then
            If Me._Agent IsNot Nothing Then Me._PreviousAgent = Me._Agent
        End If

        Me._AgentChangeTime = changeTime
        Me._Agent = value
    End Sub

    Public ReadOnly Property AgentChangeTime As DateTime
        Get
            Return Me._AgentChangeTime
        End Get
    End Property
    <ProtoBuf.ProtoMember(71)>
    Private _AgentChangeTime As DateTime


#End Region

#Region "State Durations"

    ''' <summary>
    ''' Each key holds the latest start of that state, since SetStateStartTime overwrites earlier
    ''' starts on re-entry.
    ''' </summary>
    <ProtoBuf.ProtoMember(72)>
    Private Property StateStartTimes As ConcurrentDictionary(Of ConversationState, DateTime) = New ConcurrentDictionary(Of ConversationState, DateTime)

    Public Function StateStartTime(state As ConversationState) As DateTime
        ' An absent state returns DateTime.MinValue, which ActiveSince and RealActiveDuration read
        ' as "not entered".
        Return If(Me.StateStartTimes.ContainsKey(state), Me.StateStartTimes(state), DateTime.MinValue)
    End Function

    Public Sub SetStateStartTime(conversationState As ConversationState, StartTime As Date)
        Try
            Me.Trace.Info("Set StateStartTime for state ", conversationState, " to ", StartTime)
            ' Both the add and the update write the same StartTime, so the last call for a state
            ' wins.
            Me.StateStartTimes.AddOrUpdate(conversationState, StartTime, Function(a, b) StartTime)
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This runs before protobuf-net fills the instance, so the dictionary ends up with only the
    ''' serialized entries rather than those merged with entries already present, such as the
    ''' Initialized start the constructor records. SetState also calls it directly on Finalized.
    ''' </summary>
    <ProtoBuf.ProtoBeforeDeserialization()>
    Private Sub clearStateStartTimes()
        Me.StateStartTimes.Clear()
    End Sub

    ''' <summary>
    ''' Read-only, so deserialization fills the existing instance. The Cycle methods, Abandoned,
    ''' Rejected, Unhandled and the Active* durations all derive from it.
    ''' </summary>
    <ProtoBuf.ProtoMember(73)>
    Public ReadOnly pastStates As New PastConversationStates

#End Region ' State Durations

#Region "Utility for PBX and PBX Offset"

    Public ReadOnly Property PBX As String
        Get
            ' Without a cluster member, the PBX is an empty string and the offset below is 0.
            Return If(Me.PBXClusterMember IsNot Nothing, Me.PBXClusterMember.PBXServer, "")
        End Get
    End Property

    Public ReadOnly Property PBXOffset As Int64
        Get
            Return If(Me.PBXClusterMember IsNot Nothing, Me.PBXClusterMember.Offset, 0)
        End Get
    End Property

#End Region

#Region "Dispatch Informations"


    Public Property DispatchTarget As String

    ''' <summary>
    ''' Assignments are traced, and the field starts as PickMode.Undefined until a dispatch sets it.
    ''' </summary>
    Public Property DispatchMode As PickMode
        Get
            Return Me._DispatchMode
        End Get
        Set(value As PickMode)
            Me._DispatchMode = value
            Me.Trace.Verbose("Set DispatchMode to ", value.ToString)
        End Set
    End Property
    Private _DispatchMode As PickMode = PickMode.Undefined

    Public Property DispatchToAgentCount As Integer
        Get
            Return Me._DispatchToAgentCount
        End Get
        Set(value As Integer)
            Me._DispatchToAgentCount = value
            Me.Trace.Info("DispatchToAgentCount set to -> ", value)
        End Set
    End Property
    Private _DispatchToAgentCount As Integer = 0

    Public Property PushingAgent As Struct_Agent
        Get
            Return Me._PushingAgent
        End Get
        Set(value As Struct_Agent)
            Me._PushingAgent = value
            Me.Trace.Info("PushingAgent set to -> ", value)
        End Set
    End Property
    Private _PushingAgent As Struct_Agent = Nothing

#End Region

#Region "Skill"

    Public ReadOnly Property SkillName As String
        Get
            Return If(Me.Skill IsNot Nothing, Me.Skill.Name, String.Empty)
        End Get
    End Property

    ''' <summary>
    ''' On first read, a Skill is built from the ACD's ID and Name, or failing that the Campaign's.
    ''' If neither is set, the result stays Nothing and construction is retried on the next read.
    ''' </summary>
    Public ReadOnly Property Skill As Struct_Skill
        Get
            If Me._Skill Is Nothing Then
                Try
                    If Me.ACD IsNot Nothing Then
                        Me._Skill = New Struct_Skill With {.ID = Me.ACD.ID, .Name = Me.ACD.Name}
                    ElseIf Me.Campaign IsNot Nothing Then
                        Me._Skill = New Struct_Skill With {.ID = Me.Campaign.ID, .Name = Me.Campaign.Name}
                    End If
                Catch ex As Exception

                End Try
            End If

            Return Me._Skill
        End Get
    End Property
    ''' <summary>
    ''' _Skill is serialized but ACD and Campaign are not, so a deserialized conversation keeps its
    ''' derived skill without the objects it came from.
    ''' </summary>
    <ProtoBuf.ProtoMember(74)>
    Private _Skill As Struct_Skill

    Public Property ACD As Struct_ACD
        Get
            Return Me._ACD
        End Get
        Set(value As Struct_ACD)
            ' Clearing the cache forces Skill to be rebuilt from the new ACD on its next read.
            Me._ACD = value
            Me._Skill = Nothing
        End Set
    End Property
    Private _ACD As Struct_ACD

    Public Property Campaign As Struct_Campaign
        Get
            Return Me._Campaign
        End Get
        Set(value As Struct_Campaign)
            Me._Campaign = value
            Me._Skill = Nothing
        End Set
    End Property
    Private _Campaign As Struct_Campaign


    Public ReadOnly Property SkillID As Integer
        Get
            ' 0 stands for "no skill" here, and LanguageID below does the same for a missing
            ' language.
            Return If(Me.Skill IsNot Nothing, Me.Skill.ID, 0)
        End Get
    End Property

#End Region

#Region "Timeout"

    Public ReadOnly Property TimedOut As Boolean
        Get
            Return Me.State = ConversationState.TimeOut
        End Get
    End Property

#End Region

#Region "Language"
    Public ReadOnly Property LanguageID As Integer
        Get
            Return If(Me.Language Is Nothing, 0, Me.Language.ID)
        End Get
    End Property

#End Region


#Region "Enhanced Classification Data"


    Public Property Classification As String

#End Region

#Region "Esprit 4 Uses"

    ''' <summary>
    ''' CallBack, WebCallBack and DialIn count as inbound even though the conversation is placed
    ''' outward; IsOutboundCall covers only the dialer types and OutboundCall.
    ''' </summary>
    Public ReadOnly Property IsInboundCall As Boolean
        Get
            Return Me.ConversationType = ConversationType.InboundCall OrElse Me.ConversationType = ConversationType.CallBack OrElse Me.ConversationType = ConversationType.WebCallBack OrElse Me.ConversationType = ConversationType.DialIn
        End Get
    End Property

    Public ReadOnly Property IsOutboundCall As Boolean
        Get
            Return Me.ConversationType = ConversationType.PredictiveBroadcast OrElse Me.ConversationType = ConversationType.PredictiveDialer OrElse Me.ConversationType = ConversationType.PreviewDialer OrElse Me.ConversationType = ConversationType.OutboundCall
        End Get
    End Property

    Public ReadOnly Property IsEmail As Boolean
        Get
            Return Me.ConversationType = ConversationType.InboundEMail OrElse Me.ConversationType = ConversationType.OutboundEMail
        End Get
    End Property

    Public ReadOnly Property IsWebChat As Boolean
        Get
            Return Me.ConversationType = ConversationType.WebChat
        End Get
    End Property

    Public ReadOnly Property IsFax As Boolean
        Get
            Return Me.ConversationType = ConversationType.InboundFax OrElse Me.ConversationType = ConversationType.OutboundFax
        End Get
    End Property

    ''' <summary>
    ''' This is defined by exclusion, so any ConversationType outside fax, e-mail and web chat
    ''' counts as a call.
    ''' </summary>
    Public ReadOnly Property IsCall As Boolean
        Get
            Return Not Me.IsFax AndAlso Not Me.IsEmail AndAlso Not Me.IsWebChat
        End Get
    End Property

    Public ReadOnly Property IsInboundEmail As Boolean
        Get
            Return Me.ConversationType = ConversationType.InboundEMail
        End Get
    End Property

    Public ReadOnly Property IsInboundFax As Boolean
        Get
            Return Me.ConversationType = ConversationType.InboundFax
        End Get
    End Property

    Public ReadOnly Property IsOutboundEmail As Boolean
        Get
            Return Me.ConversationType = ConversationType.OutboundEMail
        End Get
    End Property

    Public ReadOnly Property IsOutboundFax As Boolean
        Get
            Return Me.ConversationType = ConversationType.OutboundFax
        End Get
    End Property

    Public ReadOnly Property IsPrivate As Boolean
        Get
            Return Not Me.IsQualified
        End Get
    End Property

    ''' <summary>
    ''' Conditions are tested in order. A missing or private language disqualifies first; then at
    ''' least one of ACD or Campaign must exist; then the ACD, when present, decides alone through
    ''' its dummy flag, and otherwise the Campaign does.
    ''' </summary>
    Public ReadOnly Property IsQualified As Boolean
        Get
            If Me.Language Is Nothing OrElse Me.Language.IsPrivate Then
                Return False
            ElseIf (Me.ACD Is Nothing) And (Me.Campaign Is Nothing) Then
                Return False
            ElseIf Me.ACD IsNot Nothing Then
                Return Not Me.ACD.IsDummy
            ElseIf Me.Campaign IsNot Nothing Then
                Return Not Me.Campaign.IsDummy
            End If
        End Get
    End Property

#End Region

#Region "SkillQualificationType"
    Public Property AgentlistCreated As Boolean = False
    Public ReadOnly Property SkillQualificationType As SkillQualificationType
        Get
            Return Struct_Conversation.GetSkillQualificationType(Me.ConversationType)
        End Get
    End Property

    ''' <summary>
    ''' This is a pure mapping usable without an instance. OutboundCall shares the InboundCall
    ''' qualification, CallBack and DialIn map to VirtualCall, and any unlisted type returns
    ''' Undefined.
    ''' </summary>
    Public Shared Function GetSkillQualificationType(conversationType As ConversationType) As SkillQualificationType
        Select Case conversationType
            Case ConversationType.InboundCall, ConversationType.OutboundCall
                Return SkillQualificationType.InboundCall
            Case ConversationType.WebCallBack
                Return SkillQualificationType.WebCallback
            Case ConversationType.InboundEMail, ConversationType.OutboundEMail
                Return SkillQualificationType.EMail
            Case ConversationType.InboundFax, ConversationType.OutboundFax
                Return SkillQualificationType.Fax
            Case ConversationType.WebChat
                Return SkillQualificationType.WebChat
            Case ConversationType.PredictiveDialer, ConversationType.PredictiveBroadcast
                Return SkillQualificationType.PredictiveCall
            Case ConversationType.PreviewDialer
                Return SkillQualificationType.PreviewCall
            Case ConversationType.CallBack, ConversationType.DialIn
                Return SkillQualificationType.VirtualCall
            Case Else : Return SkillQualificationType.Undefined
        End Select
    End Function

    Public ReadOnly Property IsAcdConversation As Boolean
        Get
            Return Struct_Conversation.IsAcdSkillQualificationType(Me.SkillQualificationType)
        End Get
    End Property

    Public ReadOnly Property IsCampaignConversation As Boolean
        Get
            Return Struct_Conversation.IsCampaignSkillQualificationType(Me.SkillQualificationType)
        End Get
    End Property

    ''' <summary>
    ''' Undefined is neither ACD nor campaign, so a conversation can be false for both
    ''' IsAcdConversation and IsCampaignConversation.
    ''' </summary>
    Public Shared Function IsAcdSkillQualificationType(skillQualificationType As SkillQualificationType) As Boolean
        Return skillQualificationType = SkillQualificationType.InboundCall OrElse _
               skillQualificationType = SkillQualificationType.EMail OrElse _
               skillQualificationType = SkillQualificationType.Fax OrElse _
               skillQualificationType = SkillQualificationType.VirtualCall OrElse _
               skillQualificationType = SkillQualificationType.WebCallback OrElse _
               skillQualificationType = SkillQualificationType.WebChat
    End Function
    Public Shared Function IsCampaignSkillQualificationType(skillQualificationType As SkillQualificationType) As Boolean
        Return skillQualificationType = SkillQualificationType.PredictiveCall OrElse _
               skillQualificationType = SkillQualificationType.PreviewCall
    End Function
#End Region

#Region "Preview Dialable Calls"

    Public ReadOnly Property InPreviewDialableState As Boolean
        Get
            ' Or evaluates all three comparisons; the result is the same as with OrElse.
            Return Me.State = ConversationState.DataAccepted Or Me.State = ConversationState.Presenting Or Me.State = ConversationState.AgentSearching
        End Get
    End Property

    Public ReadOnly Property IsPreviewDialableCall As Boolean
        Get
            Return Me.ConversationType = ConversationType.CallBack OrElse Me.ConversationType = ConversationType.WebCallBack OrElse Me.ConversationType = ConversationType.PreviewDialer
        End Get
    End Property

#End Region ' Preview Dialable Calls

#Region "Calculations based upon ProtoMember 73"
    ''' <summary>
    ''' Each visible sender element is appended as "Key[Value] " with a trailing space. Example:
    ''' elements Customer=42 and City=Bern give "Customer[42] City[Bern] ", and no matching element
    ''' gives an empty string.
    ''' </summary>
    Public ReadOnly Property AttachedDataDisplayText As String
        Get
            Dim resultString As String = String.Empty

            Dim Element As ContactDataElement
            For Each Element In Me.AttachedData.Elements
                With Element
                    If .IsVisible AndAlso .IsSenderData Then resultString &= String.Format("{0}[{1}] ", .Key, .Value)
                End With
            Next
            Return resultString
        End Get
    End Property

    Public ReadOnly Property ActiveSince As DateTime
        Get
            ' The first completed Connected stretch takes priority. DateTime.MinValue from First
            ' means no such entry.
            Dim connectedDate As DateTime = Me.pastStates.First(ConversationState.Connected)
            If connectedDate = DateTime.MinValue Then
                ' With no completed stretch, the start of the current Connected stretch is used.
                ' Otherwise the result is Nothing, which for DateTime is DateTime.MinValue.
                Return If(Me.State = ConversationState.Connected, Me.StateStartTime(ConversationState.Connected), Nothing)
            Else
                Return connectedDate
            End If
        End Get
    End Property

    Public ReadOnly Property ActiveDuration As TimeSpan
        Get
            ' Nothing compares equal to DateTime.MinValue, so a conversation never connected gets
            ' a zero TimeSpan instead of the time since MinValue.
            Return If(Me.ActiveSince = Nothing, Nothing, ServerTime.Now - Me.ActiveSince)
        End Get
    End Property

    ''' <summary>
    ''' This adds every completed Connected stretch to the one running now. Example: completed
    ''' stretches of 2 min and 3 min plus 1 min connected now give 6 min.
    ''' </summary>
    Public ReadOnly Property RealActiveDuration As TimeSpan
        Get
            If Me.pastStates.Any(ConversationState.Connected) Then
                Return New TimeSpan(Me.pastStates.All(ConversationState.Connected).Sum(Function(Entry) Entry.Duration.Ticks)) + If(Me.State = ConversationState.Connected, ServerTime.Now - Me.StateStartTime(ConversationState.Connected), TimeSpan.Zero)
            Else
                Return If(Me.State = ConversationState.Connected, ServerTime.Now - Me.StateStartTime(ConversationState.Connected), TimeSpan.Zero)
            End If
        End Get
    End Property
#End Region ' Calculations based upon ProtoMember 73

#Region "Local Filters for Visibility and Responsibility"
    Public Property MatchesLocalVisibilityFilter As Boolean
    Public Property MatchesLocalResponsibilityFilter As Boolean

#End Region

#Region "CallBack START Time and a re-offer indicator"
    <ProtoBuf.ProtoMember(75)>
    Public Property CallBackStartTime As DateTime = DateTime.MinValue

    Public ReadOnly Property CallBackStartTimeSpan As TimeSpan
        Get
            ' Only a future start yields a non-zero value, and it is negative. Example: a callback
            ' due at 10:05 read at 10:00 gives -5 min; once the start has passed, the result is
            ' zero.
            Return If(Me.CallBackStartTime > ServerTime.Now, ServerTime.Now - Me.CallBackStartTime, TimeSpan.Zero)
        End Get
    End Property

    <ProtoBuf.ProtoMember(76)>
    Public Property isMadeVirtualCall() As Boolean = False

#End Region ' CallBack START Time and a re-offer indicator

#Region "ForceFeed"
    <ProtoBuf.ProtoMember(77)>
    Public Property ForceFeed As Boolean
#End Region

#Region "Unregister Reason"
    <ProtoBuf.ProtoMember(78)>
    Public Property UnregisterReason As UnregisterReason
#End Region

#Region "Filter"
    Public Function MatchesFilter(filter As MCCFilter) As Boolean Implements IFilterable.MatchesFilter
        Try
            ' A Nothing filter matches every conversation. A filter that throws is traced and
            ' treated as a non-match.
            Return filter Is Nothing OrElse filter.MatchesConversation(Me)
        Catch ex As Exception
            Me.Trace.Error(ex)
            Return False
        End Try
    End Function
#End Region

#Region "Cycle"
    ''' <summary>
    ''' All Cycle methods read the recorded history, so a state that is current but not yet left
    ''' (Finalized excepted) is not found.
    ''' </summary>
    Public Function CycleContains(conversationState As ConversationState) As Boolean
        Return Me.pastStates.Any(conversationState)
    End Function

    Public Function CycleFirstOccurence(conversationState As ConversationState) As DateTime
        Return Me.pastStates.First(conversationState)
    End Function

    Public Function CycleLastOccurence(conversationState As ConversationState) As DateTime
        Return Me.pastStates.Last(conversationState)
    End Function

    ''' <summary>
    ''' When First yields DateTime.MinValue for an absent state, as ActiveSince expects, the span
    ''' runs from MinValue to now.
    ''' </summary>
    Public Function CycleFirstOccurenceSpan(conversationState As ConversationState) As TimeSpan
        Return ServerTime.Now - Me.pastStates.First(conversationState)
    End Function

    Public Function CycleLastOccurenceSpan(conversationState As ConversationState) As TimeSpan
        Return ServerTime.Now - Me.pastStates.Last(conversationState)
    End Function
#End Region

#Region "Operators"
    ''' <summary>
    ''' Conversations are equal when their Keys, that is their GUIDs, are equal. Either operand
    ''' being Nothing makes the Key access throw a NullReferenceException.
    ''' </summary>
    Public Shared Operator =(A As Struct_Conversation, B As Struct_Conversation) As Boolean
        Return A.Key = B.Key
    End Operator

    Public Shared Operator <>(A As Struct_Conversation, B As Struct_Conversation) As Boolean
        ' Defined as the negation of =, so it shares the same Key comparison and the same
        ' behaviour on Nothing.
        Return Not (A = B)
    End Operator
#End Region

End Class

End Namespace
