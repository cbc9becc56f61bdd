Imports System.Threading
Imports System.Timers
Imports wellevex
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

''' <summary>
''' Base of every conversation that comes in and waits in an ACD queue for an agent: calls from the
''' PBX script (Inboundcall, over its TCP connection), e-mail and fax (EMailBase) and web chat.
''' It holds the queue settings taken from the ACD (skill, language, open state, wrapup, maximum
''' wait time, VIP and conversation class), the agent list, dispatching to an agent, the
''' once-a-second update (priority increase, maximum wait time, escalation) and unregistering.
''' </summary>
Public MustInherit Class InboundConversation
    Inherits Conversation

    ''' <summary>
    ''' Shared by the CreateNew factories, so the ID check and the construction can't interleave.
    ''' </summary>
    Protected Shared ReadOnly _createLock As New Object

    Protected Friend WithEvents TCPConnection As wellevex.Messaging.TCPConnection
    Protected WithEvents UpdateTimer As New System.Timers.Timer(1000)
    Private WithEvents EscalationDelayTimer As New System.Timers.Timer With {.AutoReset = False}
    ''' <summary>
    ''' Created fresh for each dispatch attempt of a call; transfer-state replies signal it.
    ''' </summary>
    Protected Friend CallTransferStateChangedEvent As ManualResetEvent

    Public Sub New()
        Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.ACDTraceFacility,
                                           wellevex.Tracing.TraceSwitches.ACDTraceSwitch,
                                           GlobalElements.ServerVersion)
        PriorityChangeTime = ServerTime.Now
        UpdateTimer.AutoReset = True
        UpdateTimer.Start()
    End Sub

#Region "Properties"

    ''' <summary>
    ''' The extensions the PBX script asks to try first, comma separated.
    ''' </summary>
    Public Property FirstExtensions As String = String.Empty
    Public Property PriorityChangeTime As DateTime
    ''' <summary>
    ''' Sort key of the queue (InboundConversationDistribution.GetPositionIndex).
    ''' </summary>
    Public Property PositionIndex As Int64
    ''' <summary>
    ''' While True, the distribution leaves this conversation alone (park, draft, review).
    ''' </summary>
    Public Property DistributionSuspended As Boolean = False
    ''' <summary>
    ''' The agent who is quick-picking this conversation, Nothing when nobody is.
    ''' </summary>
    Public Property QuickPicker As Agent = Nothing
    ''' <summary>
    ''' Maximum wait time in seconds; 0 means no limit. Set by SetMaxWaitTime.
    ''' </summary>
    Public Property EffectiveMaxWaitTime As Integer = 0

    Public ReadOnly Property TraceHead As String
        Get
            Return Trace.Head
        End Get
    End Property

    ''' <summary>
    ''' A callback or dial-in copy that waits in a virtual queue instead of on the line.
    ''' </summary>
    Public ReadOnly Property IsVirtual As Boolean
        Get
            Return VirtualQueueMode <> GeneralEnums.VirtualQueueMode.NotVirtual
        End Get
    End Property

    ''' <summary>
    ''' True when the sender contains one of the ACD's banned numbers or addresses (case ignored).
    ''' </summary>
    Public ReadOnly Property SenderIsBanned As Boolean
        Get
            Try
                If ACD IsNot Nothing AndAlso ACD.BannedNumbers IsNot Nothing AndAlso Not String.IsNullOrEmpty(Sender) Then
                    Return ACD.BannedNumbers.Any(Function(b) Not String.IsNullOrEmpty(b) AndAlso Not String.IsNullOrEmpty(b.Trim()) AndAlso
                                                              Sender.IndexOf(b.Trim(), StringComparison.OrdinalIgnoreCase) >= 0)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Registered, not unregistered, not made by an agent by hand, not suspended and still waiting for an agent.
    ''' </summary>
    Public ReadOnly Property IsForDistribution As Boolean
        Get
            Return IsRegistered AndAlso Not isUnregistered AndAlso Not IsManuallyCreated AndAlso Not DistributionSuspended AndAlso
                   Not SenderIsBanned AndAlso InboundConversationDistribution.ConversationInWaiting(Me)
        End Get
    End Property

    Public ReadOnly Property QuickPickPossible As Boolean
        Get
            Return QuickPicker Is Nothing AndAlso DispatchToAgentAllowed()
        End Get
    End Property

    Public Overrides ReadOnly Property FirstSkill As Struct_Skill
        Get
            Try
                If ACD IsNot Nothing AndAlso SkillAdminTasks.Skills.ContainsKey(ACD.ID) Then
                    Return SkillAdminTasks.Skills(ACD.ID)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property EscalationConfiguration As EscalationConfiguration
        Get
            If ACD IsNot Nothing Then Return ACD.EscalationConfiguration
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property HasDelayedEscalation As Boolean
        Get
            Dim config As EscalationConfiguration = EscalationConfiguration
            Return config IsNot Nothing AndAlso
                   (config.DelayEscalation > 0 OrElse
                    config.DelayEscalationLongestWaitingCall > TimeSpan.Zero OrElse
                    config.DelayEscalationNumberWaitingCalls > 0 OrElse
                    config.DelayEscalationPercentage > 0)
        End Get
    End Property

#End Region

#Region "Trace and messages"

    Public Sub UpdateTraceHead()
        Try
            Trace.Head = OTOS(ConversationID) + " " +
                         OTOS(ID) + " " +
                         OTOS(ConversationType) + " " +
                         (OTOS(State) + " " +
                          OTOS(Agent)).PadRight(40, " "c).Substring(0, 40) + ": "
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "InboundConversation: "
        End Try
    End Sub

    ''' <summary>
    ''' Sends to the PBX side over this conversation's connection; without one nothing is sent.
    ''' </summary>
    Public Sub SendMessage(ByVal Message As MessageBase)
        Try
            If TCPConnection IsNot Nothing Then
                TCPConnection.SendMessage(Message)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected Sub SendState(ByVal newState As ConversationState, ByVal changeTime As DateTime)
        SendMessage(New MSG_Conversation_State() With {.GUID = GUID, .State = newState, .ChangeTime = changeTime})
    End Sub

#End Region

#Region "State"

    ''' <summary>
    ''' A repeated state is ignored. Statistics are taken while State still holds the state being
    ''' left; every client and the conversation's own connection (the PBX's ACD) are told of the new state, then
    ''' the subclass reacts in OnStateChanged.
    ''' </summary>
    Public Overrides Sub SetState(ByVal newState As ConversationState, ByVal changeTime As DateTime)
        Dim oldState As ConversationState
        SyncLock StateChangingSetLock
            If State = newState Then Exit Sub
            oldState = State
            Trace.Info("CSC: ", oldState, " => ", newState)
            CreateStatistics(changeTime)
            MyBase.SetState(newState, changeTime)
        End SyncLock
        UpdateTraceHead()
        SendMessagesToAll.SendAll(New MSG_Conversation_State() With {.GUID = GUID, .State = newState, .ChangeTime = changeTime})
        SendState(newState, changeTime)
        OnStateChanged(oldState, newState)
    End Sub

    Protected Overridable Sub OnStateChanged(ByVal oldConversationState As ConversationState, ByVal newConversationState As ConversationState)
    End Sub

#End Region

#Region "Skill, language and queue settings"

    Public Sub AddSkill(ByVal skillName As String)
        Try
            If String.IsNullOrEmpty(skillName) Then Exit Sub
            Dim found As ACD = ACDAdminTasks.AllACDs.Values.FirstOrDefault(Function(a) a IsNot Nothing AndAlso String.Equals(a.Name, skillName.Trim(), StringComparison.OrdinalIgnoreCase))
            If found IsNot Nothing Then
                AddSkill(found.ID)
            Else
                Trace.Info("AddSkill: no ACD named ", skillName)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the first skill sticks; use ReplaceSkills to change it.
    ''' </summary>
    Public Sub AddSkill(ByVal skillID As Integer)
        Try
            If ACD IsNot Nothing Then
                Trace.Info("AddSkill ", skillID, " ignored, skill is already ", ACD.Name)
            ElseIf ACDAdminTasks.AllACDs.ContainsKey(skillID) Then
                ACD = ACDAdminTasks.AllACDs(skillID)
                Trace.Info("Skill set to ", ACD.Name)
                SendAll(New MSG_Conversation_Skill With {.GUID = ID, .ConversationID = ConversationID, .SkillID = ACD.ID})
                UpdateTraceHead()
            Else
                Trace.Info("AddSkill: unknown skill ", skillID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub ReplaceSkills(ByVal skillID As Integer)
        Try
            If ACDAdminTasks.AllACDs.ContainsKey(skillID) Then
                If ACD IsNot Nothing AndAlso ACD.ID <> skillID Then ACD.RemoveQueuedContact(Me)
                ACD = ACDAdminTasks.AllACDs(skillID)
                Trace.Info("Skill replaced by ", ACD.Name)
                UpdateTraceHead()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub AddLanguage(ByVal languageName As String)
        Try
            If String.IsNullOrEmpty(languageName) Then Exit Sub
            Dim found As Struct_Language = LanguageAdminTasks.getLanguageDict().Values.FirstOrDefault(Function(l) Not l.Deleted AndAlso String.Equals(l.Name, languageName.Trim(), StringComparison.OrdinalIgnoreCase))
            If found IsNot Nothing Then
                Language = found
            Else
                Trace.Info("AddLanguage: no language named ", languageName)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub AddLanguage(ByVal languageID As Integer)
        Try
            Dim languages = LanguageAdminTasks.getLanguageDict()
            If languages.ContainsKey(languageID) AndAlso Not languages(languageID).Deleted Then
                Language = languages(languageID)
            Else
                Trace.Info("AddLanguage: unknown language ", languageID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first VIP class filter whose expression matches the sender sets the VIP class.
    ''' </summary>
    Protected Sub SetVIPClass()
        Try
            If String.IsNullOrEmpty(Sender) Then Exit Sub
            Dim classes = VIPClassAdminTasks.Get_VIPClasses()
            For Each filter As Struct_VIPClassFilter In VIPClassFilterAdminTasks.Get_VIPClassFilters().Values
                If Not String.IsNullOrEmpty(filter.RegExpression) AndAlso RegExParser.RegExpressionMatches(Sender, filter.RegExpression) AndAlso classes.ContainsKey(filter.VIPClass) Then
                    VIPClass = classes(filter.VIPClass)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The first conversation class filter whose expression matches the sender sets the class.
    ''' </summary>
    Protected Sub SetContactClass()
        Try
            If String.IsNullOrEmpty(Sender) Then Exit Sub
            Dim classes = PhoneClassAdminTasks.Get_PhoneClasses()
            For Each filter As Struct_ConversationClassFilter In ConversationClassAdminTasks.Get_ConversationClasses().Values
                If Not String.IsNullOrEmpty(filter.RegExpression) AndAlso RegExParser.RegExpressionMatches(Sender, filter.RegExpression) AndAlso classes.ContainsKey(filter.ConversationClass) Then
                    ConversationClass = classes(filter.ConversationClass)
                    Exit For
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The overrule from the PBX script (-1 = none) wins over the ACD's maximum wait time.
    ''' </summary>
    Protected Sub SetMaxWaitTime()
        Try
            If MaxWaitTimeOverrule >= 0 Then
                EffectiveMaxWaitTime = MaxWaitTimeOverrule
            ElseIf ACD IsNot Nothing Then
                EffectiveMaxWaitTime = ACD.MaxWaitTime
            End If
            Trace.Info("EffectiveMaxWaitTime set to -> ", EffectiveMaxWaitTime)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Wrapup time and manual wrapup per channel from the ACD; the overrule (-1 = none) wins.
    ''' </summary>
    Protected Overrides Sub SetWrapup()
        Try
            If ACD IsNot Nothing Then
                If IsEmail Then
                    EffectiveWrapupTime = CInt(ACD.EMail_WrapupTime.TotalSeconds)
                    ManualWrapup = ACD.Email_ManualWrapup
                ElseIf IsFax Then
                    EffectiveWrapupTime = CInt(ACD.Fax_WrapupTime.TotalSeconds)
                    ManualWrapup = ACD.Fax_ManualWrapup
                ElseIf IsWebChat Then
                    EffectiveWrapupTime = CInt(ACD.WebChat_WrapupTime.TotalSeconds)
                    ManualWrapup = ACD.WebChat_ManualWrapup
                Else
                    EffectiveWrapupTime = ACD.Call_WrapupTime
                    ManualWrapup = ACD.Call_ManualWrapup
                End If
            End If
            If WrapupTimeOverrule >= 0 Then EffectiveWrapupTime = WrapupTimeOverrule
            Trace.Info("EffectiveWrapupTime set to -> ", EffectiveWrapupTime, ", ManualWrapup set to -> ", ManualWrapup)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Open when manually open, inside business hours and not on a holiday; each of the three may be
    ''' overruled by the PBX script. A closed ACD puts the conversation in the matching closed state.
    ''' </summary>
    Protected Sub SetOpen()
        Try
            If ACD Is Nothing Then Exit Sub
            ManualOpen = If(ManualOpenOverrule = TriState.UseDefault, ACD.ManualOpen, ManualOpenOverrule = TriState.True)
            CalendarOpen = If(CalendarOpenOverrule = TriState.UseDefault, ACD.CalendarOpen, CalendarOpenOverrule = TriState.True)
            HolidayClosed = If(HolidayCloseOverrule = TriState.UseDefault, ACD.UseHolidays AndAlso ACD.HolidayClosed, HolidayCloseOverrule = TriState.True)
            HasACDOpen = ManualOpen AndAlso CalendarOpen AndAlso Not HolidayClosed
            If Not HasACDOpen Then
                Dim now As DateTime = ServerTime.Now
                If Not ManualOpen Then
                    SetState(ConversationState.ManualClosed, now)
                ElseIf HolidayClosed Then
                    SetState(ConversationState.HolidayClosed, now)
                Else
                    SetState(ConversationState.CalendarClosed, now)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Limit 0 means unlimited. As a percentage the limit is added to the logged-in agents of the
    ''' ACD (10 agents at 20 % allow 12 waiting). Over the limit, the state becomes TooManyWaiting.
    ''' </summary>
    Protected Function CheckIfTooManyConversationsAreWaiting(ByVal targetACD As ACD) As Boolean
        Try
            If targetACD Is Nothing OrElse targetACD.MaxConversationsWaiting <= 0 Then Return False
            Dim limit As Integer = targetACD.MaxConversationsWaiting
            If targetACD.MaxConversationsWaitingIsPercentage Then
                limit = CInt(targetACD.Agents.Count + targetACD.Agents.Count * targetACD.MaxConversationsWaiting / 100)
            End If
            Dim waiting As Integer = targetACD.Conversations.Values.Where(Function(c) c IsNot Me AndAlso InboundConversationDistribution.ConversationInWaiting(c)).Count
            If waiting >= limit Then
                Trace.Info("Too many conversations waiting in ", targetACD.Name, ": ", waiting, " >= ", limit)
                SetState(ConversationState.TooManyWaiting, ServerTime.Now)
                Return True
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Compares the expected wait time with the ACD's threshold (seconds, 0 = no check).
    ''' </summary>
    Protected Function CheckIfTooLongWaitingIsExpected(ByVal targetACD As ACD) As Boolean
        Try
            If targetACD Is Nothing OrElse targetACD.WaitTimeThreshold <= 0 Then Return False
            Dim expected As Double = ExpectedWaitTime(targetACD.Name)
            If expected > targetACD.WaitTimeThreshold Then
                Trace.Info("Too long waiting expected in ", targetACD.Name, ": ", expected, " > ", targetACD.WaitTimeThreshold)
                SetState(ConversationState.TooLongWaiting, ServerTime.Now)
                Return True
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Expected wait in seconds: the skill's average wait time for this channel, times this
    ''' conversation's place in the queue (at least 1).
    ''' </summary>
    Public Function ExpectedWaitTime(ByVal skillName As String) As Double
        Try
            Dim targetACD As ACD = ACDAdminTasks.AllACDs.Values.FirstOrDefault(Function(a) a IsNot Nothing AndAlso String.Equals(a.Name, skillName, StringComparison.OrdinalIgnoreCase))
            If targetACD IsNot Nothing Then
                Return InboundConversationDistribution.GetAverageWaitTime(targetACD.ID, ChannelType).TotalSeconds * Math.Max(1, Position)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Without a responsible agent the conversation is marked NoAgentAvailable; it stays queued.
    ''' </summary>
    Protected Function CheckIfAgentAvailable() As Boolean
        Try
            If GetNumberOfResponsibleAgents() > 0 Then Return True
            Trace.Info("No agent available")
            SetState(ConversationState.NoAgentAvailable, ServerTime.Now)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' A call that matches a waiting virtual conversation takes its place in the queue (start time,
    ''' classes, attached data, priority); the virtual one is then unregistered.
    ''' </summary>
    Protected Sub HandleVirtualContact(ByVal virtualContact As InboundConversation)
        Try
            If virtualContact Is Nothing OrElse virtualContact Is Me Then Exit Sub
            Trace.Info("Takes the place of virtual conversation ", virtualContact)
            StartTime = virtualContact.StartTime
            VIPClass = virtualContact.VIPClass
            ConversationClass = virtualContact.ConversationClass
            If virtualContact.AttachedData IsNot Nothing Then AttachedData = virtualContact.AttachedData
            Priority = virtualContact.Priority
            If InitiatingConversationGUID = String.Empty Then InitiatingConversationGUID = virtualContact.GUID
            virtualContact.Unregister(UnregisterReason.AcceptedAsVirtual)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Agent list and dispatching"

    ''' <summary>
    ''' Every logged-in agent the conversation may go to (under supervision: see
    ''' IsForAgentUnderSupervision) and who is qualified for its skill and language at the
    ''' escalation minimum becomes responsible.
    ''' </summary>
    Public Sub UpdateAgentList()
        Try
            Dim config As EscalationConfiguration = EscalationConfiguration
            Dim minSkill As Integer = If(config IsNot Nothing, config.MinSkillQualification, Integer.MaxValue)
            Dim minLanguage As Integer = If(config IsNot Nothing, config.MinLanguageQualification, Integer.MaxValue)
            ClearResponsibleAgents()
            If ACD IsNot Nothing Then
                For Each candidate As Agent In AgentAdminTasks.GetLoggedInAgents()
                    If candidate.ConversationCanBeDispatchedToAgent(Me) AndAlso IsForAgentUnderSupervision(candidate) AndAlso
                       candidate.HasSkillQualification(Me, minSkill) AndAlso
                       (Language Is Nothing OrElse candidate.HasLanguageQualification(Me, minLanguage)) Then
                        AddResponsibleAgent(candidate)
                    End If
                Next
            End If
            AgentlistCreated = True
            UpdateAgentSelectionMinQualification(ServerTime.Now)
            TraceResponsibleAgents()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A mail in supervisor review is for the supervisors, one sent back for corrections for the
    ''' agent who answered it; any other conversation is for every agent.
    ''' </summary>
    Private Function IsForAgentUnderSupervision(ByVal candidate As Agent) As Boolean
        If Not IsSupervised Then Return True
        If InSupervisorReview Then Return candidate.EffectiveAgentProfile.IsSupervisor
        Return AnsweringAgent Is Nothing OrElse AnsweringAgent.ID = candidate.ID
    End Function

    Protected Overrides Sub AddAgentLoad(ByVal AgentToAdd As Agent)
        Try
            If AgentToAdd IsNot Nothing AndAlso ACD IsNot Nothing Then
                AddAgentLoad(New AgentLoad(AgentToAdd, ACD, Language, ConversationType))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' While the escalation delay runs nothing escalates. Otherwise a conversation escalates to
    ''' the minimum qualification once it has waited its ACD's signaling time.
    ''' </summary>
    Protected Friend Overrides Function ShouldBeEscalated(ByVal checkTime As DateTime, ByVal currentSkillQualification As Int32, ByVal currentLanguageQualification As Int32) As Boolean
        Try
            If EscalationDelayTimer.Enabled Then Return False
            Return (checkTime - QueueTime).TotalSeconds >= SignalingTime
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return True
    End Function

    Public Sub StartEscalationDelayTimer()
        Try
            Dim config As EscalationConfiguration = EscalationConfiguration
            If config IsNot Nothing AndAlso config.DelayEscalation > 0 Then
                EscalationDelayTimer.Interval = config.DelayEscalation * 1000
                EscalationDelayTimer.Start()
                Trace.Info("Escalation delayed by ", config.DelayEscalation, " s")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub StopEscalationDelayTimer()
        Try
            EscalationDelayTimer.Stop()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub EscalationDelayTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles EscalationDelayTimer.Elapsed
        Try
            Trace.Info("Escalation delay over")
            UpdateAgentSelectionMinQualification(ServerTime.Now)
            InboundConversationDistribution.DistributeConversations()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overridable Function DispatchToAgentAllowed() As Boolean
        Return IsRegistered AndAlso Not isUnregistered AndAlso Not DistributionSuspended AndAlso Not SenderIsBanned
    End Function

    ''' <summary>
    ''' Called with TargetAgent.SelectLock held: the conversation must still be dispatchable, the
    ''' agent must take it (under supervision too) and nobody else may hold it. The agent is then
    ''' marked as selected.
    ''' </summary>
    Protected Function TryPrepareDispatchToAgent(ByVal TargetAgent As Agent) As Boolean
        Try
            If Not DispatchToAgentAllowed() Then Return False
            If Agent IsNot Nothing AndAlso Agent IsNot TargetAgent Then Return False
            If TargetAgent.Marked OrElse Not TargetAgent.ConversationCanBeDispatchedToAgent(Me) OrElse Not IsForAgentUnderSupervision(TargetAgent) Then Return False
            TargetAgent.Marked = True
            Return True
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Mail and chat: the conversation is offered to the agent's client on a new channel of the agent.
    ''' </summary>
    Public Overridable Function TryDispatchToAgent(ByVal TargetAgent As Agent) As Boolean
        Try
            If TargetAgent Is Nothing Then Return False
            SyncLock TargetAgent.SelectLock
                If TryPrepareDispatchToAgent(TargetAgent) Then
                    Agent = TargetAgent
                    DispatchToAgentCount += 1
                    SetState(ConversationState.Alerting, ServerTime.Now)
                    Dim offered As Channel = TargetAgent.AddChannel(ConversationType)
                    offered.Conversation = Me
                    offered.SetState(SwyxWareRelated.ChannelState.Alerting, ServerTime.Now)
                    Return True
                End If
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Public Sub DispatchManuallyToAgent(ByVal agentID As Long)
        Try
            Dim target As Agent = AgentAdminTasks.GetLoggedinAgent(agentID)
            If target Is Nothing Then
                Trace.Info("Manual dispatch: agent ", agentID, " is not logged in")
            ElseIf Not TryDispatchToAgent(target) Then
                Trace.Info("Manual dispatch to ", target, " failed")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An agent may quick-pick what he is responsible for, or what he parked himself.
    ''' </summary>
    Public Function IsQuickPickableOfAgent(ByVal pickingAgent As Agent) As Boolean
        If pickingAgent Is Nothing Then Return False
        Return IsResponsibleAgent(pickingAgent) OrElse (ParkingAgent IsNot Nothing AndAlso ParkingAgent.ID = pickingAgent.ID)
    End Function

    ''' <summary>
    ''' Queues the conversation for the target agent alone, ahead of the rest (priority 0).
    ''' </summary>
    Public Sub QueuePrivate(ByVal Target As Struct_Agent)
        Try
            Dim targetAgent As Agent = If(Target IsNot Nothing, AgentAdminTasks.GetLoggedinAgent(Target.ID), Nothing)
            UnmarkAgent()
            Agent = Nothing
            ClearResponsibleAgents()
            If targetAgent IsNot Nothing Then
                Trace.Info("Queue privately for ", targetAgent)
                Priority = 0
                AddResponsibleAgent(targetAgent)
                PrivateQueueTime = ServerTime.Now
                AgentlistCreated = True
            Else
                Trace.Info("Private queue target is not logged in, queue for the skill")
                UpdateAgentList()
            End If
            SetState(ConversationState.Waiting, ServerTime.Now)
            InboundConversationDistribution.PositionInboundContact(Me, True)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the conversation to another skill and/or language, or privately to the agent named
    ''' by Target, and queues it again. The caller starts the distribution.
    ''' </summary>
    Public Sub Transfer(ByVal From As Struct_Agent, ByVal Target As String, ByVal ToSkill As Struct_Skill, ByVal ToLanguage As Struct_Language)
        Try
            Trace.Info("Transfer from ", From, " to ", Target, ", skill ", ToSkill, ", language ", ToLanguage)
            Dim transferTime As DateTime = ServerTime.Now
            If Agent IsNot Nothing Then
                Dim agentChannel As Channel = Agent.GetChannelWithInboundConversation(Me)
                If agentChannel IsNot Nothing Then agentChannel.SetState(SwyxWareRelated.ChannelState.Inactive, transferTime)
            End If
            IsTransferred = True
            If ToSkill IsNot Nothing Then ReplaceSkills(ToSkill.ID)
            If ToLanguage IsNot Nothing Then Language = ToLanguage
            Dim targetAgent As Agent = Nothing
            Dim targetID As Long
            If Not String.IsNullOrEmpty(Target) AndAlso Long.TryParse(Target, targetID) Then targetAgent = AgentAdminTasks.GetLoggedinAgent(targetID)
            If targetAgent IsNot Nothing Then
                QueuePrivate(targetAgent)
            Else
                UnmarkAgent()
                Agent = Nothing
                SetState(ConversationState.Transferred, transferTime)
                SetState(ConversationState.Waiting, transferTime)
                UpdateAgentList()
                InboundConversationDistribution.PositionInboundContact(Me, True)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A call is moved by the PBX script: the awaiter tells the call's next registration which
    ''' skill, language or target it is for.
    ''' </summary>
    Public Sub TransferCustomerToSkillLanguage(ByVal From As Struct_Agent, ByVal ToTarget As String, ByVal ToSkill As Struct_Skill, ByVal ToLanguage As Struct_Language)
        Try
            Dim awaiter As New SkillLanguageQueueAwaiter With {.ChannelType = ChannelType, .GUID = GUID, .From = From.ID, .Target = ToTarget,
                                                               .Skill = ToSkill, .ConversationType = ConversationType, .Language = ToLanguage,
                                                               .AttachedData = AttachedData, .Sender = Sender, .Recipient = Recipient,
                                                               .PreviousConnectedAgents = PreviousConnectedAgents.ToList, .RecordingPermitted = RecordingPermitted}
            GlobalElements.QueueAwaiters.TryAdd(awaiter, ServerTime.Now)
            Trace.Info("Transfer customer to ", ToTarget)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub ExtendMaxConversationTime(ByVal ExtendBy As Integer)
        Try
            Trace.Info("Extend max conversation time by ", ExtendBy)
            If ExtendBy > 0 Then
                MaxHandlingTimeAdditionalTime = ExtendBy
                WarnHandlingTimeReached.Interval = ExtendBy * 1000
                WarnHandlingTimeReached.AutoReset = False
                WarnHandlingTimeReached.Start()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Update timer"

    ''' <summary>
    ''' Once a second while queued: after each PriorityIncreaseTime the conversation moves up to the
    ''' next better priority in use; past the maximum wait time it times out; otherwise the
    ''' qualification bound is escalated when due.
    ''' </summary>
    Private Sub InboundConversation_UpdateTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles UpdateTimer.Elapsed
        Try
            If Not IsRegistered OrElse isUnregistered OrElse Not IsForDistribution Then Exit Sub
            Dim now As DateTime = ServerTime.Now
            If EffectiveMaxWaitTime > 0 AndAlso State <> ConversationState.TimeOut AndAlso QueueTime > DateTime.MinValue AndAlso (now - QueueTime).TotalSeconds > EffectiveMaxWaitTime Then
                Trace.Info("Max wait time ", EffectiveMaxWaitTime, " s reached")
                SetState(ConversationState.TimeOut, now)
                SendState(ConversationState.TimeOut, now)
                Exit Sub
            End If
            Dim increaseTime As Integer = If(ACD IsNot Nothing, PriorityIncreaseTime, 0)
            If increaseTime > 0 AndAlso (now - PriorityChangeTime).TotalSeconds >= increaseTime Then
                Dim better As Integer = InboundConversationDistribution.GetNextBestPriority(Priority)
                PriorityChangeTime = now
                If better < Priority Then
                    Trace.Info("Priority increased ", Priority, " => ", better)
                    Priority = better
                    InboundConversationDistribution.PositionInboundContact(Me, True)
                End If
            End If
            UpdateAgentSelectionMinQualification(now)
            ' A callback's start time (the next dispatch attempt) has come and no agent has it: the distribution offers it.
            If Agent Is Nothing AndAlso CallBackStartTime <= now AndAlso CallBackStartTime > now.AddSeconds(-5) Then InboundConversationDistribution.DistributeConversations()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Connection and unregister"

    Friend Overridable Sub TCPConnection_ConnectionClosedEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCPConnection.ConnectionClosedEvent
        Trace.Info("Connection closed")
        Unregister(UnregisterReason.ConnectionLost)
    End Sub

    Friend Overridable Sub TCPConnection_ConnectionLostEvent(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCPConnection.ConnectionLostEvent
        Trace.Info("Connection lost")
        Unregister(UnregisterReason.ConnectionLost)
    End Sub

    Public Overrides Sub Unregister(ByVal Reason As wellevex.UnregisterReason)
        _Unregister(Reason)
    End Sub

    ''' <summary>
    ''' Runs once: leaves the ACD queue and the conversation lists, asks the agent to classify,
    ''' writes statistics, tracking and attached data, tells every client and closes the PBX
    ''' connection.
    ''' </summary>
    Protected Sub _Unregister(ByVal Reason As wellevex.UnregisterReason)
        SyncLock UnregisterLock
            If isUnregistered Then Exit Sub
            _isUnregistered = True
        End SyncLock
        Dim unregisterTime As DateTime = ServerTime.Now
        Try
            Trace.Info("Unregister, reason: ", Reason)
            UnregisterReason = Reason
            _UnregisterTime = unregisterTime
            UpdateTimer.Stop()
            EscalationDelayTimer.Stop()
            MaxHandlingTimeReached.Stop()
            WarnHandlingTimeReached.Stop()
            UnmarkAgent()
            If ACD IsNot Nothing Then ACD.RemoveQueuedContact(Me)
            InboundConversationAdminTasks.RemoveInboundContact(Me)
            InvokeClassifier()
            ' In Unregistered, CreateStatistics writes the tracking entries and the attached data.
            SetState(ConversationState.Finalized, unregisterTime)
            CreateStatistics(unregisterTime)
            SendMessagesToAll.Response_Contact_Unregister_All(Me, unregisterTime)
            ConversationAdminTasks.RemoveContact(Me)
            UnregisterTransferred()
            IndicatorEvaluatorAdminTasks.ContactEvaluators.RemoveSource(ID)
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            Registered = False
            Try
                If TCPConnection IsNot Nothing Then TCPConnection.Close()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            UpdateTimer.Dispose()
            EscalationDelayTimer.Dispose()
        End Try
        InboundConversationDistribution.DistributeConversations()
    End Sub

#End Region

End Class
