' Ties one agent's working channel (phone, mail, fax or web chat) to the conversation it carries
' and keeps the two in step. Each channel state change goes through SetState under
' StateChangeLock. SetState moves the conversation to the matching state, broadcasts the new
' channel state, writes a statistics record for the state just left, and removes an inactive
' channel from its agent. After that it lets the agent settle into idle and triggers inbound
' distribution. A one-shot alerting timer returns an unanswered ringing channel to Inactive, which
' frees it for distribution again.
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.PBX
Imports VellaTo.PBX.Requests
Imports VellaTo.SwyxWareRelated

Public Class Channel
    Inherits Struct_Channel

    Public Sub New(agent As Agent, channelType As GeneralEnums.ChannelType)
        InitChannel(agent, channelType)
    End Sub

    ''' <summary>
    ''' Maps the conversation's direction onto a channel type. A conversation type not listed here
    ''' leaves InitChannel uncalled, so Agent, ID and the timer setup stay unset.
    ''' </summary>
    Public Sub New(agent As Agent, conversationType As ConversationType)
        Select Case conversationType
            Case ConversationType.OutboundCall, ConversationType.InboundCall
                InitChannel(agent, GeneralEnums.ChannelType.PhoneCall)
            Case ConversationType.OutboundEMail, ConversationType.InboundEMail
                InitChannel(agent, GeneralEnums.ChannelType.EMail)
            Case ConversationType.InboundFax, ConversationType.OutboundFax
                InitChannel(agent, GeneralEnums.ChannelType.Fax)
            Case ConversationType.WebChat
                InitChannel(agent, GeneralEnums.ChannelType.WebChat)
        End Select
    End Sub

    ''' <summary>
    ''' Takes the ID and type from the caller without running InitChannel, so no agent is attached.
    ''' </summary>
    Public Sub New(channelID As String, channelType As GeneralEnums.ChannelType)
        MyBase.New(channelID, channelType)
    End Sub

    Public Property Agent As Agent

    ''' <summary>
    ''' One-shot (AutoReset is set False in InitChannel); started when the channel starts ringing or
    ''' alerting.
    ''' </summary>
    Private WithEvents AlertingTimer As New Timers.Timer
    ''' <summary>
    ''' Per-channel flag that the channel has reached Active, RoutingOnServer or QueuedOnServer with
    ''' its current conversation; cleared whenever a different conversation is assigned.
    ''' </summary>
    Private WasConnected As Boolean

    ''' <summary>
    ''' If called the next wrap or break gets not set
    ''' </summary>
    ''' <remarks></remarks>
    Public Property SuppressWrapOrBreak As Boolean = False

    ''' <summary>
    ''' The agent's lines on this channel: a line carries the ID of the channel it was made for.
    ''' </summary>
    Public ReadOnly Property Lineinstances As Dictionary(Of String, GeneralDefinitions.Line)
        Get
            ' Returns Nothing rather than an empty dictionary when there is no agent or no line
            ' collection.
            If Agent Is Nothing OrElse Agent.Lines Is Nothing Then Return Nothing
            Return Agent.Lines.Values.Where(Function(l) l.ID = ID).ToDictionary(Function(l) l.ID)
        End Get
    End Property

    Private _conversation As InboundConversation
    Public Property Conversation As InboundConversation
        Get
            Return _conversation
        End Get
        Set(value As InboundConversation)
            Try
                ' Assigning the same instance again keeps WasConnected, so re-setting a
                ' conversation does not lose its connected history.
                If _conversation IsNot value Then WasConnected = False
                _conversation = value
                If _conversation IsNot Nothing Then ConversationID = _conversation.ID
                Trace.Info("Conversation set to -> ", value)
                ' With no agent this throws and is only traced; the new conversation and
                ' ConversationID remain set.
                Agent.SendAgentConversationMessage(Conversation, ID)
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Private _wasHold As Boolean = False
    Public Overrides Sub SetState(newState As ChannelState, changeTime As Date)
        Try

            SyncLock StateChangeLock

                ' Exit Sub still runs the outer Finally, so a repeated state still triggers the
                ' idle check and distribution.
                If newState = MyBase.State Then Exit Sub

                Trace.Info("ChannelState changed: ", MyBase.State, " -> ", newState)
                ' StateChanging stays True until the Finally block clears it, even when a step
                ' below fails.
                If Agent IsNot Nothing Then Agent.StateChanging = True

                Try

                    If Conversation IsNot Nothing Then

                        Select Case newState

                            Case ChannelState.PreCall
                                Conversation.SetState(ConversationState.NotOfferedConversation, changeTime)
                                Agent.SetClientChannelToState(ChannelType, ID, ChannelState.Inactive, changeTime)

                            Case ChannelState.Ringing, ChannelState.Alerting

                                ' SignalingTime is in seconds and Interval in milliseconds: a
                                ' SignalingTime of 20 gives 20000 ms before AlertingTimer_Elapsed
                                ' can force the channel Inactive.
                                AlertingTimer.Interval = Conversation.SignalingTime * 1000
                                AlertingTimer.Start()

                                Conversation.SetState(ConversationState.Alerting, changeTime)

                            Case ChannelState.Terminated
                                Conversation.SetState(ConversationState.ReleasingConversation, changeTime)

                            Case ChannelState.Active
                                Conversation.SetState(ConversationState.Connected, changeTime)
                                If WasConnected = False Then WasConnected = True

                            Case ChannelState.PendingSupervisionReady
                                ' A supervisor takes up a mail in review (the client's accept): he
                                ' corrects the answer in the review view.
                                Conversation.SetState(ConversationState.Correcting, changeTime)
                                ' The channel does not keep the requested state; it is stored as
                                ' ActiveCorrecting, and that is the state broadcast and recorded.
                                newState = ChannelState.ActiveCorrecting

                            Case ChannelState.SupervisionReadyBusy
                                ' The answering agent takes up a mail sent back for corrections.
                                Conversation.SetState(ConversationState.Reviewing, changeTime)
                                ' Stored and broadcast as ActiveReviewing rather than the
                                ' requested state.
                                newState = ChannelState.ActiveReviewing

                            Case ChannelState.OnHold
                                Conversation.SetState(ConversationState.OnHold, changeTime)

                            Case ChannelState.RoutingOnServer
                                Conversation.SetState(ConversationState.RoutingOnServer, changeTime)
                                If WasConnected = False Then WasConnected = True

                            Case ChannelState.QueuedOnServer
                                Conversation.SetState(ConversationState.Waiting, changeTime)
                                If WasConnected = False Then WasConnected = True

                            Case ChannelState.CTIReady
                                Conversation.SetState(ConversationState.PostCallHandling, changeTime)

                            Case ChannelState.Inactive
                                ' Receives the state being left, because the base state has not
                                ' been changed yet at this point.
                                HandleStateToInactive(MyBase.State, changeTime)
                        End Select

                    End If

                Catch ex As Exception
                    Trace.Error(ex)
                End Try

                ' Runs even if the conversation update above failed, so the channel state always
                ' advances.
                MyBase.SetState(newState, changeTime)

                SendMessagesToAll.SendAll(New VellaTo.AgentMessaging.MSG_Agent_Channelstate With {.AgentID = If(Agent IsNot Nothing, Agent.ID, Nothing), .ChannelID = ID, .ChannelType = ChannelType, .ChannelState = State, .ConversationID = If(Conversation IsNot Nothing, Conversation.ID, Nothing), .ChangeTime = changeTime})

                ' The record covers the state just left (PreviousState). It is a first occurrence
                ' when the history holds exactly one entry for that state: leaving Active for the
                ' first time counts 1, so True; a second Active period counts 2, so False.
                CreateStatistics(PreviousState, PreviousStateStartTime, StateStartTime, PastChannelStates.Where(Function(Entry) Entry.State = PreviousState).Count = 1)

                If State = ChannelState.Inactive AndAlso Agent IsNot Nothing Then
                    ' An inactive channel no longer belongs to its agent; later lookups by ID
                    ' through Agent.Channels will not find it.
                    Agent.Channels.Remove(ID)
                End If

                If State = ChannelState.OnHold Then _wasHold = True

            End SyncLock

        Catch ex As Exception
            Trace.Error(ex)
        Finally
            Try
                If Agent IsNot Nothing Then
                    ' A channel still ringing or alerting after the change clears the agent's
                    ' Marked flag.
                    If State = ChannelState.Ringing OrElse State = ChannelState.Alerting Then Agent.Marked = False
                    Agent.StateChanging = False
                    '*** An agent who has released all connections (but is still logged on) is in WrapUP (or Break). 
                    '*** If a new/next contact comes in, he is told to go "Available" (segregating by each channel type)
                    Agent.CheckAndSetIdleState()

                    ' Distribution is only worth running when this agent can take a contact on
                    ' some channel type. Without an agent it always runs.
                    If Agent.IsAvailableForAtLeastOneChannelType Then
                        InboundConversationDistribution.DistributeConversations()
                    End If
                Else
                    InboundConversationDistribution.DistributeConversations()
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Try
    End Sub

    Private Sub AgentSetWrapOrBreak()
        ' Uses the conversation's own WasConnected, not the channel field. Callers only reach this
        ' with a non-null Conversation.
        If Agent IsNot Nothing AndAlso Not SuppressWrapOrBreak AndAlso Conversation.WasConnected Then
            Agent.SetWrapOrBreak(Conversation)
        End If
    End Sub

    Private Sub HandleStateToInactive(oldState As ChannelState, changeTime As Date)
        Try
            ' Requires a logged-in agent and a conversation; for any other channel type, such as
            ' web chat, nothing happens here.
            If Agent.Login AndAlso Conversation IsNot Nothing Then

                Select Case ChannelType
                    Case GeneralEnums.ChannelType.PhoneCall, GeneralEnums.ChannelType.EMail
                        ' A conversation held and connected externally keeps its state. Otherwise
                        ' it is reset to Initialized, unless the channel is leaving Terminated,
                        ' where it was already set to ReleasingConversation.
                        If Conversation.State = ConversationState.HoldConnectedExternal Then

                        ElseIf oldState <> ChannelState.Terminated Then
                            Conversation.SetState(ConversationState.Initialized, changeTime)
                        End If

                        ' Wrap-up or break follows only channels that were talking or holding; an
                        ' unanswered ringing channel going Inactive does not trigger it.
                        If oldState = ChannelState.Terminated OrElse oldState = ChannelState.Active OrElse oldState = ChannelState.OnHold Then
                            AgentSetWrapOrBreak()
                        End If

                    Case GeneralEnums.ChannelType.Fax
                        If oldState = ChannelState.Active OrElse oldState = ChannelState.OnHold Then
                            AgentSetWrapOrBreak()

                            ' Unregistering runs on a pool thread, so it does not execute inside
                            ' the StateChangeLock that the caller holds.
                            Task.Factory.StartNew(Sub()
                                                      Conversation.Unregister(wellevex.UnregisterReason.Normal)
                                                  End Sub)

                        Else
                            ' A fax that never became Active or OnHold goes back to Initialized
                            ' and is not unregistered.
                            Conversation.SetState(ConversationState.Initialized, changeTime)
                        End If
                End Select

            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub InitChannel(agent As Agent, channelType As GeneralEnums.ChannelType)
        Me.ChannelType = channelType
        Me.Agent = agent
        ' Every channel built through InitChannel gets a fresh GUID string as its ID;
        ' Lineinstances matches lines against this value.
        ID = Guid.NewGuid.ToString

        ' Calls the base directly, so the initial Inactive state sends no broadcast, writes no
        ' statistics and does not touch distribution.
        MyBase.SetState(ChannelState.Inactive, wellevex.ServerTime.Now)
        ' Runs after Agent is assigned so the trace head can include the agent.
        UpdateTraceHead()

        AlertingTimer.AutoReset = False
    End Sub

    Private Sub CreateStatistics(channelState As ChannelState, startTime As Date, stopTime As Date, isFirstOccurance As Boolean)
        Dim chActivity As New ChannelAction
        chActivity.Agent = Agent
        chActivity.LastConversationID = String.Empty
        chActivity.CalledExtension = String.Empty
        chActivity.DisconnectReason = Nothing
        chActivity.State = channelState
        chActivity.StartTime = startTime
        chActivity.StopTime = stopTime
        chActivity.Activator = VellaTo.GeneralEnums.ActionActivator.ByServer
        ' Statistics without a conversation fall back to Undefined, not manually created, the
        ' private skill and the private language.
        chActivity.ConversationType = If(Me.Conversation IsNot Nothing, Me.Conversation.ConversationType, ConversationType.Undefined)
        chActivity.ChannelType = Me.ChannelType
        chActivity.TargetName = String.Empty
        chActivity.PickMode = Nothing

        chActivity.DisconnectByCaller = Nothing
        chActivity.ManuallyCreated = If(Me.Conversation IsNot Nothing, Me.Conversation.IsManuallyCreated, False)
        chActivity.IsFirstOccurrance = isFirstOccurance

        If Me.Conversation IsNot Nothing Then
            chActivity.SkillID = Me.Conversation.SkillID
            chActivity.LanguageID = Me.Conversation.LanguageID
            chActivity.ConversationID = Me.Conversation.ID
            ' Assumes the InboundConversation is also a Conversation; a failing cast throws out to
            ' SetState's outer handler.
            chActivity.CalledName = CType(Me.Conversation, Conversation).Recipient
            ' Only a recorded CTIReady period gets the CTIReady disconnect reason; any other state
            ' with a conversation gets NoReason.
            If channelState = ChannelState.CTIReady Then
                chActivity.DisconnectReason = DisconnectReason.CTIReady
            Else
                chActivity.DisconnectReason = DisconnectReason.NoReason
            End If
        Else
            chActivity.SkillID = SkillAdminTasks.GetPrivateSkillID
            chActivity.LanguageID = LanguageAdminTasks.PrivateLanguageID
        End If
        GlobalElements.ActionWriter.WriteChannelAction(chActivity)
    End Sub

    Public Overrides Function ToString() As String
        Try
            Return String.Format("{0} {1} channel {2}", OTOS(Agent), OTOS(ChannelType), OTOS(ID))
        Catch : End Try
        ' Reached only if formatting throws.
        Return "Channel"
    End Function

    Public Overrides Sub UpdateTraceHead(Optional traceHeadInfo As String = Nothing)
        Try
            ' Builds the agent part of the trace head, or only the class name when there is no
            ' agent. Caller-supplied text is placed in front of it.
            Dim agentInfo As String = If(Agent IsNot Nothing, wellevex.Tracing.Trace.CreateString(Agent, " (", Agent.ID, ")", ServerDataAdminTasks.ServerStateTraceHead, "(", Me.GetType.Name, ")"), Me.GetType.Name)
            If traceHeadInfo IsNot Nothing Then
                traceHeadInfo = wellevex.Tracing.Trace.CreateString(traceHeadInfo, " ", agentInfo)
            Else
                traceHeadInfo = agentInfo
            End If
        Catch ex As Exception
            Trace.Error(ex)
            traceHeadInfo = "Channel"
        End Try
        MyBase.UpdateTraceHead(traceHeadInfo)
    End Sub

    Private Sub AlertingTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles AlertingTimer.Elapsed
        Try
            Dim timedOut As Boolean = False
            ' The state is re-checked under the lock because the channel may have been answered or
            ' released after the timer fired.
            SyncLock StateChangeLock
                If State = ChannelState.Alerting OrElse State = ChannelState.Ringing Then
                    SetState(ChannelState.Inactive, wellevex.ServerTime.Now)
                    timedOut = True
                End If
            End SyncLock
            ' Called outside the lock, and only when this timer actually ended the alerting.
            If timedOut Then InboundConversationDistribution.DistributeConversations()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub Finalize()
        Try
            ' Stops a timer that might still be pending.
            If AlertingTimer IsNot Nothing Then AlertingTimer.Stop()
        Catch : End Try
        MyBase.Finalize()
    End Sub

End Class
