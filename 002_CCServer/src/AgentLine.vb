' Tracks one phone line of an agent and keeps the agent's conversation, its statistics and its
' timers in step with line state changes reported by the telephony client. ChangeState is the
' entry point: it picks a StateTo handler from the incoming state, and only afterwards copies the
' new data into the line with Update. Because of that order, every handler still sees the previous
' Linestate and LineStateChangeTime. Each handler finds or binds a Conversation, moves it through
' its states, detects transfers, picks and pushes, and appends a ChannelAction through
' CreateStatistics. Leaving a call through StateToInactive ends in Reset, which decides whether to
' unregister the conversation, clears per-call agent fields, flushes the buffered statistics and
' redistributes waiting conversations. Two one-shot timers run on thread-pool threads beside this
' flow: AlertingTimer hooks on a line that rings too long, and SecondPhoneActiveCheckTimer polls a
' line that is active on a second phone.
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports CCServer.GlobalElements

Public Class AgentLine
    Inherits GeneralDefinitions.Line

  ''' <summary>
  ''' Upper bound of 20 s for the blocking waits on transfer events. StateRingingToInactiveInbound
  ''' blocks the thread that called ChangeState for up to this long, and the delayed unregister task
  ''' in StateToInactive waits the same time before it unregisters anyway.
  ''' </summary>
  Public Const WaitTimeOutInMilliseconds As Integer = 20000 'ms

  ''' <summary>
  ''' Never created here: UpdateWaitForCallStateEvent borrows the event of the current Inboundcall
  ''' conversation. StateToInactive waits on it only when it is set. Reset does not clear it, so it
  ''' keeps pointing at the last such call's event until another Inboundcall replaces it.
  ''' </summary>
  Private CallTransferStateChangedEvent As System.Threading.ManualResetEvent

  ''' <summary>
  ''' One-shot once started (StartAlertingTimer sets AutoReset to False). StateToActive, Reset and
  ''' Finalize stop it. Its Elapsed handler runs on a thread-pool thread, so it can run while
  ''' ChangeState is processing the same line.
  ''' </summary>
  Public WithEvents AlertingTimer As New Timers.Timer

  ''' <summary>
  ''' Set only by the constructors; most methods dereference it without a null check, so a line must
  ''' always be created with an agent.
  ''' </summary>
  Public ReadOnly Agent As Agent

  Public Property IsNipoLine As Boolean
  Public Property NipoTerminationSignalCounter As Integer = 0
  Public Const NipoTerminationSignalThreshold As Integer = 2

  ''' <summary>
  ''' Create a new agent line
  ''' </summary>
  ''' <param name="agent">The agent ...</param>
  ''' <param name="line">the serverdata of a line from TAPI driver (client process)</param>
  ''' <remarks></remarks>
  Public Sub New(agent As Agent, line As GeneralDefinitions.Line)
    MyBase.New(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
    Me.Agent = agent
    ' Update runs first so the base line holds the client's data (ID, peer, times), and Agent is
    ' already assigned so UpdateTraceHead can include it in the trace head.
    Update(line)
    UpdateTraceHead()
    ' State 0 marks a line with no real state yet. StateToTerminated returns at once for state 0,
    ' so a termination that arrives before any other change records no statistics.
    SetState(0, line.LineStateChangeTime)
  End Sub

  ''' <summary>
  ''' Used when only an ID is known; the line starts in state 0 stamped with the current server time
  ''' and has no peer data until the first ChangeState.
  ''' </summary>
  Public Sub New(agent As Agent, id As String)
    MyBase.New(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
    Me.ID = id
    Me.Agent = agent
    UpdateTraceHead()
    SetState(0, wellevex.ServerTime.Now)
  End Sub

  ''' <summary>
  ''' Stops the alerting timer so it cannot fire for a line that is being collected; any exception
  ''' is only traced, so nothing escapes the finalizer.
  ''' </summary>
  Protected Overrides Sub Finalize()
    Try
      Trace.Info("Finalizing object")
      If AlertingTimer IsNot Nothing Then
        AlertingTimer.Stop()
        Trace.Info("Finalize - AlertingTimer stopped")
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    MyBase.Finalize()
  End Sub

  ''' <summary>
  ''' Builds a head of the form "&lt;agent&gt; (&lt;agent id&gt;) (AgentLine)", or only the type
  ''' name when there is no agent. Caller text is put in front, so "X" becomes "X &lt;agent&gt;
  ''' (...)". On any error the head falls back to "AgentLine".
  ''' </summary>
  Public Overrides Sub UpdateTraceHead(Optional traceHeadInfo As String = Nothing)
    Try
      Dim _traceHeadInfo As String
      If Agent IsNot Nothing Then
        _traceHeadInfo = Trace.CreateString(Agent, " (", Agent.ID, ") (", Me.GetType.Name, ")")
      Else
        _traceHeadInfo = Me.GetType.Name
      End If

      If traceHeadInfo IsNot Nothing Then
        traceHeadInfo = Trace.CreateString(traceHeadInfo, " ", _traceHeadInfo)
      Else
        traceHeadInfo = _traceHeadInfo
      End If
    Catch ex As Exception
      Trace.Error(ex)
      traceHeadInfo = "AgentLine"
    End Try
    MyBase.UpdateTraceHead(traceHeadInfo)
  End Sub

  ''' <summary>
  ''' get or set the Conversation of this line
  ''' </summary>
  ''' <remarks></remarks>
  Private _conversation As Conversation
  ''' <summary>
  ''' Setting Nothing is how a line lets go of its call (Reset, duplicate detection while ringing,
  ''' the move to a second-phone line). The conversation's own Line reference is not touched here,
  ''' so callers set Conversation.Line separately.
  ''' </summary>
  Public Property Conversation As Conversation
    Get
      Return _conversation
    End Get
    Set(value As Conversation)
      ' A trace entry is written only when the reference actually changes, so assigning the same
      ' conversation again leaves no trace.
      If value IsNot _conversation Then
        _conversation = value
        Trace.Info("Conversation set to -> ", value)
      End If
    End Set
  End Property

  ''' <summary>
  ''' get or set the alerting state of this line
  ''' </summary>
  ''' <remarks></remarks>
  Private _alertingTimerElapsed As Boolean
  ''' <summary>
  ''' Set to True only by AlertingTimer_Elapsed, after it hooks on the line; nothing in Reset sets
  ''' it back.
  ''' </summary>
  Public Property AlertingTimerElapsed As Boolean
    Get
      Return _alertingTimerElapsed
    End Get
    Set(value As Boolean)
      _alertingTimerElapsed = value
      Trace.Info("AlertingTimerElapsed set to -> ", value)
    End Set
  End Property

  ''' <summary>
  ''' get or set if caller disconnected
  ''' </summary>
  ''' <remarks></remarks>
  Private _callerDisconnected As Boolean = False
  ''' <summary>
  ''' Set by the busy state, by a termination while alerting, by the alerting timer and by the
  ''' WaitServerFurther transfer outcome. CreateStatistics copies it into every later ChannelAction
  ''' as DisconnectByCaller, and Reset does not clear it.
  ''' </summary>
  Public Property CallerDisconnected As Boolean
    Get
      Return _callerDisconnected
    End Get
    Set(value As Boolean)
      _callerDisconnected = value
      Trace.Info("CallerDisconnected set to -> ", value)
    End Set
  End Property

  Private Property RingingUpdated As Boolean = False
  ''' <summary>
  ''' Gates unregistering in Reset for ACD, manual and connected callback calls. It becomes True
  ''' once the line goes active or a ringing ACD call is rejected or times out. Reset never sets it
  ''' back to False.
  ''' </summary>
  Private Property CallUnregisterAllowed As Boolean = False

  ''' <summary>
  ''' Stamped in StateToActive with the client's change time, not the server clock.
  ''' </summary>
  Public Property ActiveStartTime As Date

  ''' <summary>
  ''' for manual transfer from agent to agent
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public Property HasTransferredCall As Boolean = False

  ''' <summary>
  ''' get or set the phone number of a last ringing peer to detect a manual transfer
  ''' </summary>
  ''' <remarks></remarks>
  Public Property LastRingingPeerNumber As String = Nothing

  ''' <summary>
  '''get if the channel has a conversation
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasConversation As Boolean
    Get
      Return Me.Conversation IsNot Nothing
    End Get
  End Property

  ''' <summary>
  '''get if the channel has a callback call
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasCallBackCall As Boolean
    Get
      ' The type test is done first, so a conversation that is not an InboundConversation never
      ' counts as a callback, even when its VirtualQueueMode is Callback.
      Dim isInboundConversation = TypeOf Me.Conversation Is InboundConversation

      ' True for an InboundConversation of type CallBack or WebCallBack, or for any
      ' InboundConversation whose VirtualQueueMode is Callback (for example a plain InboundCall
      ' that was queued for callback).
      Return Me.Conversation IsNot Nothing AndAlso isInboundConversation AndAlso (Me.Conversation.VirtualQueueMode = VirtualQueueMode.Callback _
                                                                                  Or Me.Conversation.ConversationType = ConversationType.CallBack _
                                                                                  Or Me.Conversation.ConversationType = ConversationType.WebCallBack)
    End Get
  End Property

  ''' <summary>
  '''get if the channel has a preview dialer call
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasPreviewDialerCall As Boolean
    Get
      Return (Me.Conversation IsNot Nothing) AndAlso (Me.Conversation.ConversationType = ConversationType.PreviewDialer)
    End Get
  End Property

  ''' <summary>
  '''get if the channel has a predictive dialer call
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasPredictiveDialerCall As Boolean
    Get
      ' PredictiveBroadcast counts as predictive too, so every broadcast call is also reported by
      ' this property.
      Return (Me.Conversation IsNot Nothing) AndAlso ((Me.Conversation.ConversationType = ConversationType.PredictiveDialer) OrElse (Me.Conversation.ConversationType = ConversationType.PredictiveBroadcast))
    End Get
  End Property

  ''' <summary>
  '''get if the channel has a broadcast dialer call
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasBroadcastDialerCall As Boolean
    Get
      Return (Me.Conversation IsNot Nothing) AndAlso (Me.Conversation.ConversationType = ConversationType.PredictiveBroadcast)
    End Get
  End Property

  Public ReadOnly Property HasCallInTransferMode() As Boolean
    Get
      ' Transfer mode is read from the conversation's campaign; conversations without a campaign
      ' are never in transfer mode.
      Return (Conversation IsNot Nothing AndAlso Conversation.Campaign IsNot Nothing AndAlso Conversation.Campaign.MediastreamMode = MediastreamMode.Transfer)
    End Get
  End Property

  ''' <summary>
  '''get if the channel has a predictive dialer call in transfer mode
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasPredictiveDialerCallInTransferMode As Boolean
    Get
      Return Me.HasPredictiveDialerCall AndAlso Me.HasCallInTransferMode
    End Get
  End Property

  ''' <summary>
  ''' get if the channel has an ACD/Non-ACD inbound call
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasInboundCall As Boolean
    Get
      ' The double negation resolves to: type InboundCall, CallBack, DialIn or WebCallBack, or
      ' VirtualQueueMode Callback or Transfer. A preview conversation whose VirtualQueueMode is
      ' Transfer therefore counts as inbound, and StateToActive then casts it to
      ' InboundConversation.
      Return (Me.Conversation IsNot Nothing) AndAlso ((Not ((Me.Conversation.ConversationType <> ConversationType.InboundCall) AndAlso (Me.Conversation.ConversationType <> ConversationType.CallBack) AndAlso (Me.Conversation.ConversationType <> ConversationType.DialIn) AndAlso (Me.Conversation.ConversationType <> ConversationType.WebCallBack) AndAlso (Me.Conversation.VirtualQueueMode <> VirtualQueueMode.Callback)) OrElse (Me.Conversation.VirtualQueueMode = VirtualQueueMode.Transfer)))
    End Get
  End Property

  ''' <summary>
  ''' get if the channel has an ACD inbound call
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasAcdCall As Boolean
    Get
      If (Me.Conversation IsNot Nothing) Then
        ' InboundCall counts as ACD only when it was not created manually, DialIn always counts,
        ' and callbacks and every other type never do.
        Select Case Me.Conversation.ConversationType
            Case ConversationType.InboundCall
              Return Not Me.Conversation.IsManuallyCreated
            Case ConversationType.DialIn
              Return True
          Case Else
            Return False
        End Select
      Else
        Return False
      End If
    End Get
  End Property

  ''' <summary>
  ''' get if the channel has an manual call
  ''' </summary>
  ''' <value></value>
  ''' <returns></returns>
  ''' <remarks></remarks>
  Public ReadOnly Property HasManualConversation As Boolean
    Get
      Return Me.Conversation IsNot Nothing AndAlso Me.Conversation.IsManuallyCreated
    End Get
  End Property

  Public ReadOnly Property ConversationType As ConversationType
    Get
      ' Gives Undefined when the line has no conversation, so callers need no null check.
      Return If(HasConversation, Conversation.ConversationType, VellaTo.ConversationType.Undefined)
    End Get
  End Property

  ''' <summary>
  ''' Buffer of statistic records for the current call. CreateStatistics appends to it, and
  ''' writeStatistics writes and empties it at the end of every Reset.
  ''' </summary>
  Private ChannelActions As New List(Of ChannelAction)

  ''' <summary>
  ''' Records the state being left, not the one entered. ChangeState calls Update only after the
  ''' handlers, so Linestate and LineStateChangeTime still hold the old values. Example: Ringing
  ''' since t=100 s and new data stamped t=112 s gives a Ringing record spanning t=100 s to t=112 s.
  ''' </summary>
  Private Sub CreateStatistics(newLineData As GeneralDefinitions.Line)

    Try
      ' Without new data the record would have no stop time, so nothing is added.
      If newLineData Is Nothing Then
        Trace.Info("Can't create agent statistics. No line data or no new line data.")
        Return
      End If

      Trace.Info("Create agent statistics for state ", Linestate, ", ", Conversation)

      Dim CA = New ChannelAction()

      ' PastChannelStates holds the line's state history; the record is marked as first occurrence
      ' when this state appears in it at most once.
      CA.IsFirstOccurrance = PastChannelStates.Where(Function(CS) CS.State = Linestate).Count <= 1
      CA.Agent = Agent
      CA.Activator = ActionActivator.ByServer
      CA.StartTime = Me.LineStateChangeTime
      CA.StopTime = newLineData.LineStateChangeTime
      CA.DisconnectByCaller = CallerDisconnected
      CA.ChannelID = ID
      CA.ConversationID = ConversationID
      CA.DisconnectReason = newLineData.DisconnectReason
      ' Start values for a call without a conversation; the branches below overwrite them.
      CA.ConversationType = ConversationType.Undefined
      CA.TargetName = Agent.TargetName
      CA.PickMode = Agent.PickMode
      CA.ManuallyCreated = False

      ' Only a ringing record passes its pick mode and target name to the agent's pick logic
      ' before the record is stored.
      If Linestate = ChannelState.Ringing Then
        Agent.ApplyMCCPick(CA.PickMode, CA.TargetName)
      End If

      If Conversation IsNot Nothing Then
        CA.SkillID = Conversation.SkillID
        CA.CalledExtension = Conversation.Recipient
        CA.LanguageID = Conversation.LanguageID
        CA.ConversationType = Conversation.ConversationType
        CA.ManuallyCreated = Conversation.IsManuallyCreated
        ' A call counts as internal when either the peer number or the peer name belongs to a PBX
        ' user.
        CA.IsInternal = AgentAdminTasks.IsPBXUserPhoneNumber(PeerNumber) OrElse AgentAdminTasks.IsPBXUserPhoneNumber(PeerName)
      Else
        ' Calls without a conversation are booked on the private skill and language.
        CA.SkillID = SkillAdminTasks.GetPrivateSkillID
        CA.LanguageID = LanguageAdminTasks.PrivateLanguageID

        ' In these states the peer is the other party of a call the server did not create, so it
        ' becomes the called extension and the record is marked manual.
        If Linestate = ChannelState.Knocking _
          Or Linestate = ChannelState.Ringing _
          Or Linestate = ChannelState.Alerting _
          Or Linestate = ChannelState.ConferenceActive Then
          CA.CalledExtension = PeerNumber
          CA.CalledName = PeerName
          CA.ManuallyCreated = True

          If PeerNumber <> String.Empty Then
            ' Bestimmung der Anrufkonstellation
            CA.IsInternal = AgentAdminTasks.IsPBXUserPhoneNumber(PeerNumber) OrElse AgentAdminTasks.IsPBXUserPhoneNumber(PeerName)
            ' CA.ConversationType still holds Undefined from above, so this test always passes.
            ' The type comes only from IsOutgoingCall: an outgoing call becomes OutboundCall and
            ' an incoming one InboundCall.
            If CA.ConversationType <> ConversationType.CallBack AndAlso CA.ConversationType <> ConversationType.WebCallBack AndAlso CA.ConversationType <> ConversationType.InboundCall _
               AndAlso CA.ConversationType <> ConversationType.PreviewDialer AndAlso CA.ConversationType <> ConversationType.PredictiveDialer AndAlso CA.ConversationType <> ConversationType.PredictiveBroadcast Then
              CA.ConversationType = If(IsOutgoingCall, ConversationType.OutboundCall, ConversationType.InboundCall)
            End If
          Else
            ' With no peer number the direction cannot be judged, and the record is booked as
            ' outbound.
            CA.ConversationType = ConversationType.OutboundCall
          End If
        Else
          ' Hook-off and dialing without a conversation are the start of a manual outbound call;
          ' every other state keeps Undefined with empty called data.
          If Linestate = ChannelState.HookOffExternal Or Linestate = ChannelState.HookOffInternal Or Linestate = ChannelState.Dialing Then
            CA.ConversationType = ConversationType.OutboundCall
          End If
          ' Bestimmung der Anrufkonstellation
          CA.CalledName = String.Empty
          CA.CalledExtension = String.Empty
        End If
      End If

      CA.ChannelType = ChannelType.PhoneCall
      ' Terminated is stored as Busy, so statistics never hold a Terminated record.
      If Linestate = ChannelState.Terminated Then
        CA.State = ChannelState.Busy
      Else
        CA.State = Linestate
      End If
      ChannelActions.Add(CA)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Entry point for each change reported by the client for this line. The handler for the new
  ''' state runs first and Update runs last, so handlers can compare the old Linestate with
  ''' newLineData. Handlers that start the alerting timer or block on a transfer event run on this
  ''' caller's thread.
  ''' </summary>
  Public Sub ChangeState(newLineData As GeneralDefinitions.Line)

    Trace.Info("LSC: ", Linestate, "(", DisconnectReason, ") => ", newLineData.Linestate, "(", newLineData.DisconnectReason, ")",
               ", CallID: ", newLineData.ConversationID,
               ", Peer: ", newLineData.PeerName,
               ", PeerNumber: ", newLineData.PeerNumber,
               ", ConversationType: ", newLineData.ConversationType,
               ", StateChangeTime: ", newLineData.LineStateChangeTime,
               ", LastStateChangeTime: ", LineStateChangeTime)

    Trace.Info("LSC: ", Conversation, ", HasTransferredCall: ", HasTransferredCall,
               ", HasManualConversation: ", HasManualConversation,
               ", RingingUpdated: ", RingingUpdated,
               ", CallerDisconnect: ", CallerDisconnected,
               ", LastRingingPeerNumber: ", LastRingingPeerNumber)

    ' The disconnect reason is copied onto every conversation except Action and Undeliverable
    ' ones, before any handler reads it.
    If Conversation IsNot Nothing AndAlso Conversation.ConversationType <> ConversationType.Action AndAlso Conversation.ConversationType <> ConversationType.Undeliverable Then
      Conversation.DisconnectReason = newLineData.DisconnectReason
    End If

    ' HookOffExternal/HookOffInternal share one handler, and so do Active/ConferenceActive; a
    ' state not listed only gets a statistic record.
    Select Case newLineData.Linestate

        Case ChannelState.HookOffExternal, ChannelState.HookOffInternal
            StateToHookOff(newLineData)
        Case ChannelState.Dialing
            StateToDialing(newLineData)

        Case ChannelState.Busy
            StateToBusy(newLineData)
        Case ChannelState.Knocking
            StateToKnocking(newLineData)

        Case ChannelState.Alerting
            StateToAlerting(newLineData)

        Case ChannelState.Ringing
            StateToRinging(newLineData)

        Case ChannelState.Inactive
            StateToInactive(newLineData)

        Case ChannelState.Active, ChannelState.ConferenceActive
            StateToActive(newLineData)

        Case ChannelState.ActiveOnSecondPhone
            StateToActiveOnSecondPhone(newLineData)

        Case ChannelState.OnHold
            StateToOnHold(newLineData)

        Case ChannelState.Transferring
            StateToOnTransferring(newLineData)

        Case ChannelState.Terminated
            StateToTerminated(newLineData)

        Case Else
            CreateStatistics(newLineData)
    End Select

    ' Applied after the handler, so from here on Linestate and LineStateChangeTime describe the
    ' new state.
    Update(newLineData)
  End Sub

  ''' <summary>
  ''' A callback call is dialed by the agent, so its conversation is usually found at hook-off. With
  ''' no conversation yet and a CallBack or WebCallBack type in the new data, it takes the first
  ''' inbound conversation of that type assigned to this agent and moves it to Dialing.
  ''' </summary>
  Public Sub StateToHookOff(newLineData As GeneralDefinitions.Line)

    Try

      If Conversation Is Nothing Then
        If newLineData.ConversationType = ConversationType.CallBack OrElse newLineData.ConversationType = ConversationType.WebCallBack Then
          Conversation = FindInboundContact(Agent, newLineData.ConversationType)
          If Conversation IsNot Nothing Then
            ' Binds both ways: the line gets the conversation and the conversation gets this line.
            Conversation.Line = Me

            Conversation.SetState(ConversationState.Dialing, newLineData.LineStateChangeTime)
            Trace.Info(Conversation, " detected @ hookoff")
          End If
        End If
      End If

      CreateStatistics(newLineData)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub StateToDialing(newLineData As GeneralDefinitions.Line)

    Try
      If HasConversation Then

        ' A conversation ID of "0" in the new data is not copied, so the known ID is kept.
        If newLineData.ConversationID <> "0" Then
          Conversation.ConversationID = newLineData.ConversationID
        End If

        Conversation.SetState(ConversationState.Dialing, newLineData.LineStateChangeTime)

        ' An existing recipient is never overwritten; the dialed peer number only fills an empty
        ' one.
        If String.IsNullOrEmpty(Conversation.Recipient) Then
          Conversation.Recipient = newLineData.PeerNumber
        End If

        If HasPreviewDialerCall Then

          Dim previewCall = TryCast(Conversation, PreviewDialerCall)

          ' A preview call with a full session chain gets the dial time stamped on its customer
          ' data. Otherwise, including a preview-typed conversation that is not a
          ' PreviewDialerCall, the line borrows the transfer event instead.
          If previewCall IsNot Nothing AndAlso previewCall.SessionHandler IsNot Nothing AndAlso previewCall.SessionHandler.CustomerData IsNot Nothing Then
            previewCall.SessionHandler.CustomerData.LastDialTime = newLineData.LineStateChangeTime
          Else
            UpdateWaitForCallStateEvent()
          End If

              ElseIf HasCallBackCall OrElse HasManualConversation Then
                  UpdateWaitForCallStateEvent()
        End If
      End If

      ' The record here covers the state before dialing, for example hook-off.
      CreateStatistics(newLineData)

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Preview and callback calls that meet a busy peer are marked as ended by the caller and moved
  ''' to Busy. There is no Try block, so exceptions here reach the caller of ChangeState.
  ''' </summary>
  Private Sub StateToBusy(newLineData As GeneralDefinitions.Line)

    If (HasPreviewDialerCall Or HasCallBackCall) Then
      CallerDisconnected = True
      Conversation.SetState(ConversationState.Busy, newLineData.LineStateChangeTime)
    End If

    CreateStatistics(newLineData)
  End Sub

  Private Sub StateToKnocking(newLineData As GeneralDefinitions.Line)
    If HasConversation Then
      ' Unlike dialing, the conversation ID is copied even when it is "0" or empty.
      Conversation.ConversationID = newLineData.ConversationID
      Conversation.SetState(ConversationState.Knocking, newLineData.LineStateChangeTime)
      ' The timer length depends on the call type (see StartAlertingTimer); for other call types
      ' no timer starts.
      StartAlertingTimer()
    End If

    CreateStatistics(newLineData)

  End Sub

  Public Sub StateToAlerting(newLineData As GeneralDefinitions.Line)
    Try
      If HasConversation Then
        Conversation.ConversationID = newLineData.ConversationID
        Conversation.SetState(ConversationState.Alerting, newLineData.LineStateChangeTime)
        StartAlertingTimer()
      End If

      CreateStatistics(newLineData)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Binds a ringing line to its conversation. The search goes in order: a manually forwarded call
  ''' found by contact ID, then a presenting inbound call of this agent, then the agent's dialer
  ''' call. The statistic is written first so that it closes the previous state before the
  ''' conversation changes.
  ''' </summary>
  Public Sub StateToRinging(newLineData As GeneralDefinitions.Line)

    Try

      CreateStatistics(newLineData)

      LastRingingPeerNumber = newLineData.PeerNumber

      Dim loggedinAgentWithExtension = AgentHelperFunctions.GetLoggedinAgentWithExtension(newLineData.PeerNumber)
      ' When the calling peer is a logged-in agent who is active on a second phone, this line is
      ' hooked on at once and nothing else is bound.
      If loggedinAgentWithExtension IsNot Nothing AndAlso loggedinAgentWithExtension.IsActiveOnSecondPhone Then
        Agent.Response_Agent_HookOn(newLineData.ConversationID, "")
        Return
      End If


      'Wenn die line einen InboundCall mit einer newLineData.ConversationID als ContactID oder ContactID2 hat, wird der Call im State Ringing angezeigt.
      'Anschließend wird der line das Conversation call mit dieser newLineData.ConversationID als Contact zugewiesen
      'Ursache dafür ist die manuelle Weiterleitung von einem Agenten zum anderen, denn dabei wird ein neuer Anruf angezeigt

      Trace.Info("Check if ringing line has an inbound call.")

      If HasConversation = False Then
        ' A manual forward from one agent to another shows up as a new ringing call whose ID
        ' matches ContactID or ContactID2 of an existing inbound call.
        Conversation = FindInboundCallWithContactID(newLineData.ConversationID)

        If Conversation IsNot Nothing Then

          Trace.Info("Check if inbound call is also registered on another line")

          'Check if the current conversation is also registered with a different line
          For Each line As GeneralDefinitions.Line In Agent.Lines
            ' The IDs of this agent's lines are looked up on the conversation's agent. At most one
            ' other line is found, because the loop stops at the first match, and that line loses
            ' the conversation so it is not held twice.
            Dim registeredLine As AgentLine = Conversation.Agent.TryGetAgentLine(line.ID)
            If registeredLine IsNot Nothing AndAlso (registeredLine.Conversation Is Conversation) AndAlso registeredLine IsNot Me Then
              registeredLine.Conversation = Nothing
              Trace.Info("Inbound call is registered on another line, reset conversation (", Conversation.ToString, ") on line (", registeredLine.ToString, ")")
              Exit For
            End If
          Next
        End If
      End If

      If HasConversation = False Then
        ' Fallback for an ACD call the distribution is presenting to this agent; it is skipped
        ' when that call already sits on another of the agent's lines.
        Conversation = FindPresentingInboundCall(Agent)
      End If

      ' Runs whatever was found above, so a later ringing-to-inactive change can wait for the
      ' transfer outcome of an Inboundcall.
      UpdateWaitForCallStateEvent()

      If HasConversation = False Then
        ' Last fallback: the agent's current predictive or broadcast dialer call.
        TryFindPredictiveDialerCall(newLineData)
      End If

      If HasConversation Then
        ' The agent is written onto the conversation as well, because a call found by contact ID
        ' can still point at the forwarding agent.
        Conversation.Agent = Agent
        Conversation.Line = Me

        Trace.Info("Line is ringing and has ", Conversation)
        If HasPredictiveDialerCall Then
          If Agent.DialerCall IsNot Nothing _
          AndAlso Agent.DialerCall.Campaign IsNot Nothing Then
            ' The predictive ring limit comes from the campaign's MaxAlertingTime and is given in
            ' seconds.
            StartAlertingTimer(Agent.DialerCall.Campaign.MaxAlertingTime)
          End If
        End If
        If HasCallBackCall Then
          Select Case Conversation.ConversationType
            Case ConversationType.CallBack
              ' The callback ring limit is the ACD ring span in whole seconds, for example a 25 s
              ' span starts a 25 s timer; unlike StartAlertingTimer() there is no 15 s default
              ' here.
              StartAlertingTimer(CInt(Conversation.ACD.CallBack_RingTimeSpan.TotalSeconds))
            Case ConversationType.WebCallBack
              StartAlertingTimer(CInt(Conversation.ACD.WebCallBack_RingTimeSpan.TotalSeconds))
          End Select
        End If

        ' A conversation that is already Alerting is not set again, so its alerting start time
        ' stays as it is.
        If Conversation.State <> ConversationState.Alerting Then

          Trace.Info("PeerName: ", PeerName, ", PowerDialerUser: ", ServerDataAdminTasks.MCCServerData.PowerDialerUser)

          ' Damit der Anruf nicht im Waiting Bereich in der dashboard steht.
          ' Wenn Anruf vom PowerDialerUser kommt, sonst keine Anrufe möglich

          ' Grund: Wartende PwerDialer Contacts zurückschreiben
          ' Das PreviewDialer contact wird bei seiner EIngang zurückgeschrieben und kann nicht bearbeitet werden
          ' Bei der Annahme wird es in alerting gesetzt und es kann weitergearbeitet werden
          ' Bei einem PowerDialer contact gibt es nur 2 state Waiting (in der liste) und wartend auf den angenommen werden kann
          ' Alerting -> Contact ist nach annahme nicht editierbar erst wenn Connected (im Conversation!) ist es angenommen
          ' da bei einem zurückgeschriebenen Contact die closeAction noch immer aufgerufen wird (wenn nicht gleich aufgelegt wurde),
          ' wird hier state zurückgeschiebener PowerDialer contacts falsch gesetzt (alerting statt waiting)
          ' Um den Fehler zu beheben, wird abgefragt ob es ein PowerDialer Call ist
          ' wenn es ein PowerDialerCall ist dann wird nicht auf alerting gesetzt, da dieser von xContactEx und gesetzt wird

          If newLineData.PeerName <> ServerDataAdminTasks.MCCServerData.PowerDialerUser OrElse newLineData.PeerName = "" Then
            ' Reached when the peer name is not the configured power dialer user, or when it is
            ' empty.
            Trace.Info("Set ", Conversation, " to alerting")
            Conversation.SetState(ConversationState.Alerting, newLineData.LineStateChangeTime)
          Else
            Trace.Info("Call from power dialer (", ServerDataAdminTasks.MCCServerData.PowerDialerUser, "): Don't set ", Conversation, " to alerting")
          End If
        End If

      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' One-shot poll with a 1 s interval, re-armed from its own handler while the agent still has a
  ''' connected conversation.
  ''' </summary>
  Private WithEvents SecondPhoneActiveCheckTimer As New Timers.Timer

  ''' <summary>
  ''' The second phone is not reported by the client directly, so the poll checks every second
  ''' whether the call still exists.
  ''' </summary>
  Private Sub StateToActiveOnSecondPhone(newLineData As GeneralDefinitions.Line)

    Trace.Info("Start Check Timer for SecondPhone active state")

    SecondPhoneActiveCheckTimer.Interval = 1000
    SecondPhoneActiveCheckTimer.AutoReset = False
    SecondPhoneActiveCheckTimer.Start()

    CreateStatistics(newLineData)
  End Sub

  Private Sub SecondPhoneActiveCheckTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles SecondPhoneActiveCheckTimer.Elapsed

    Try

      ' The timer may fire after the line has changed state; then it only traces and is not
      ' re-armed.
      If Linestate = ChannelState.ActiveOnSecondPhone Then

        AgentTrace.Info("Check this line in state ", Linestate)

        ' Any connected conversation of the agent keeps the line alive, not only the one that was
        ' moved to this line.
        Dim conv As Conversation = ConversationAdminTasks.GetConversations(Agent, ConversationState.Connected).FirstOrDefault


        If conv Is Nothing Then

          Trace.Info("Line in state ", Linestate, " has no conversation. Set to inactive")

          ' No conversation is left: a fresh line record with this ID is passed through the agent
          ' as Terminated, which runs ChangeState on this line like a client report.
          Dim lineData = New VellaTo.GeneralDefinitions.Line() With {
            .ID = Me.ID
          }
          lineData.SetState(ChannelState.Terminated, wellevex.ServerTime.Now)

          Agent.ChangeLineState(lineData)

        Else
          ' Re-arming the one-shot timer gives another check one second later.
          SecondPhoneActiveCheckTimer.Start()
        End If
      Else
        Trace.Info("Line in state ", Linestate, ". Timer triggered in wrong state")
      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Going active ends the ringing phase: it stops the alerting timer, allows Reset to unregister
  ''' the call, clears the agent's pick target and stamps ActiveStartTime. Then it fills the sender
  ''' or recipient and moves the conversation to Connected.
  ''' </summary>
  Public Sub StateToActive(newLineData As GeneralDefinitions.Line)

    Try
      ' Audible Annoucement timer stoppen wenn gestartet
      AlertingTimer.Stop()
      Trace.Info("StateToActive - AlertingTimer stopped")
      CallUnregisterAllowed = True
      CreateStatistics(newLineData)
      Agent.MCCPickTargetName = Nothing
      ActiveStartTime = newLineData.LineStateChangeTime

      If HasConversation Then

        If HasInboundCall Then
          Dim inboundConv = DirectCast(Conversation, InboundConversation)

          If inboundConv.ConversationType = ConversationType.CallBack OrElse inboundConv.ConversationType = ConversationType.WebCallBack Then
            ' For callbacks the agent dialed out, so the peer is the recipient; for other inbound
            ' calls the peer is the sender. An existing value is never overwritten.
            If String.IsNullOrEmpty(inboundConv.Recipient) Then inboundConv.Recipient = newLineData.PeerNumber
          Else
            If String.IsNullOrEmpty(inboundConv.Sender) Then inboundConv.Sender = newLineData.PeerNumber
          End If


          If inboundConv.State <> ConversationState.Connected Then

            ' This case covers a call that was never connected, already had an agent, and that
            ' agent is not this one, so it reached this agent by pick or push.
            If Not inboundConv.WasConnected AndAlso inboundConv.PreviousAgent IsNot Nothing AndAlso inboundConv.PreviousAgent IsNot Agent Then
              ' When the pushing agent is the previous agent the call was pushed; otherwise it was
              ' picked. A call already in PostCallHandling returns here and stays as it is.
              If Conversation.PushingAgent Is Nothing OrElse Conversation.PushingAgent IsNot Conversation.PreviousAgent Then
                'ICW-1430 :If Conversation is within their last state, just return.
                If Conversation.State = ConversationState.PostCallHandling Then
                  Return
                End If


                ' ansonsten geht ein push agent bzw. pick agent
                Trace.Info(VellaTo.GeneralFunctions.OTOS(inboundConv), " was picked by ", VellaTo.GeneralFunctions.OTOS(Agent), ". Use ", newLineData.LineStateChangeTime, " as alerting starttime of the picker")
                inboundConv.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)
              Else
                Trace.Info(Conversation, " was picked by same agent ", Agent, ", expect call back from same agent for this conversation.")
                'ICW-1430 : Check if inbound call, so it won't override any other state changes.
                If inboundConv.State <> ConversationState.Connected Then
                  inboundConv.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)
                End If
              End If
            Else
              ' First connection by the agent it was delivered to; PostCallHandling is left
              ' unchanged.
              Trace.Info(inboundConv, " was connected by ", Agent)
              If Conversation.State <> ConversationState.PostCallHandling Then
                inboundConv.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)
              End If
            End If
          End If

        Else

          ' Other calls connect unless the peer is the configured power dialer user; an empty peer
          ' name also counts as a normal connection.
          If newLineData.PeerName <> ServerDataAdminTasks.MCCServerData.PowerDialerUser OrElse String.IsNullOrEmpty(newLineData.PeerName) Then

            Conversation.ConversationID = newLineData.ConversationID
            Conversation.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)

            ' Outbound conversations take the peer as recipient, every other type takes it as
            ' sender, and both overwrite any earlier value.
            If Conversation.ConversationType = ConversationType.OutboundCall Then
              Conversation.Recipient = newLineData.PeerNumber
            Else
              Conversation.Sender = newLineData.PeerNumber
            End If

          Else
            ' Nummer des dialers ist kein schöner Wert
            ' Wichtig um den conversation.recipent beim preview für die action dialednumber zu füllen
            If String.IsNullOrEmpty(Conversation.Recipient) Then
              ' For power dialer calls only an empty recipient is filled, so the dialed number is
              ' kept for later use.
              Conversation.Recipient = newLineData.PeerNumber
            End If
          End If
        End If
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub StateToOnHold(newLineData As GeneralDefinitions.Line)

    Try
      CreateStatistics(newLineData)
      ' PostCallHandling is the last state of a call and is never replaced by OnHold.
      If HasConversation AndAlso Conversation.State <> ConversationState.PostCallHandling Then
        Conversation.SetState(ConversationState.OnHold, newLineData.LineStateChangeTime)
      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub StateToOnTransferring(newLineData As GeneralDefinitions.Line)

    Try
      CreateStatistics(newLineData)
      If HasConversation Then
        If Conversation.State <> ConversationState.PostCallHandling Then
          ' As with hold, a call in PostCallHandling is not moved back to Transferring.
          Conversation.SetState(ConversationState.Transferring, newLineData.LineStateChangeTime)
        End If
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Public Sub StateToTerminated(newLineData As GeneralDefinitions.Line)


    Try

      ' State 0 is the value set in the constructors, so a line that never had a real state
      ' records nothing when it terminates.
      If Linestate = 0 Then Exit Sub

      If HasPreviewDialerCall Or HasCallBackCall Then
        ' A preview or callback call that ends while still alerting and carries any disconnect
        ' reason counts as ended by the caller.
        If Linestate = ChannelState.Alerting AndAlso newLineData.DisconnectReason <> DisconnectReason.NoReason Then
          CallerDisconnected = True
        End If
      End If

      If Conversation IsNot Nothing AndAlso Conversation.isUnregistered Then
        ' An unregistered conversation ends its record at its unregister time and not at the
        ' termination time. Example: unregister at t=50 s and termination reported at t=58 s gives
        ' a record ending at t=50 s.
        newLineData.SetState(newLineData.Linestate, Conversation.UnregisterTime)
        CreateStatistics(newLineData)
      Else
        CreateStatistics(newLineData)
      End If

      ' For every old state except Inactive and the two second-phone states, a predictive call in
      ' transfer mode is unregistered.
      Select Case Linestate
        Case ChannelState.Inactive
        Case ChannelState.LinestateHookOffOnSecondPhone
        Case ChannelState.LinestateInactiveOnSecondPhone
        Case Else
          UnregisterPredictiveDialerCall()
      End Select

      Select Case Linestate

        ' Picked while inactive only sets the picked flag, and Picked from a conference only
        ' switches off the database write of this line's statistics.
        Case ChannelState.Inactive, ChannelState.LinestateSuspended, ChannelState.LinestateMW
          UnregisterPredictiveDialerCall()

          If newLineData.DisconnectReason = DisconnectReason.Picked Then
            isBeingPicked = True
          End If

        Case ChannelState.ConferenceActive
          UnregisterPredictiveDialerCall()

          If newLineData.DisconnectReason = DisconnectReason.Picked Then
            writeStatisticsToDB = False
          End If

        Case ChannelState.ActiveOnSecondPhone
          Trace.Info("Line is ActiveOnSecondPhone and terminating. Set the follow-on line state to inactive.")

          ' A terminating second-phone line is driven on to Inactive through the agent, so the
          ' inactive handling and Reset run for it as well.
          Dim lineData = New VellaTo.GeneralDefinitions.Line() With {
            .ID = Me.ID
          }

          lineData.SetState(ChannelState.Inactive, newLineData.LineStateChangeTime)

          Agent.ChangeLineState(lineData)

        Case ChannelState.Knocking
          Trace.Info("Knocking line changes to terminate, check for conversations to be reset and redistribute")
          If Conversation IsNot Nothing Then
            ' A preview-dialable call that only knocked is released (no agent, state Unknown) so
            ' the distribution can offer it again.
            If Conversation.IsPreviewDialableCall Then
              Conversation.Agent = Nothing
              Conversation.SetState(ConversationState.Unknown, newLineData.LineStateChangeTime)
            End If
          End If

        Case ChannelState.Ringing
          ' Depends on the order of ConversationState values: a call below Transferring counts as
          ' rejected by the agent and goes to Rejected and then Unknown, while a call at or beyond
          ' Transferring is left as it is.
          If Conversation.State < ConversationState.Transferring Then
            Trace.Info(" ---> Rejected by agent")
            Conversation.SetState(ConversationState.Rejected, newLineData.LineStateChangeTime)
            Conversation.SetState(ConversationState.Unknown, newLineData.LineStateChangeTime)
          Else
            Trace.Info(" ---> Rejected by agent but call is undeliverable")
          End If

      End Select

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Private Sub UnregisterPredictiveDialerCall()
    ' Only predictive campaigns in transfer mode with a non-empty PostCallTransfer target are
    ' unregistered here; for every other call this does nothing.
    If Conversation IsNot Nothing AndAlso Conversation.Campaign IsNot Nothing AndAlso
       Conversation.Campaign.ConversationType = ConversationType.PredictiveDialer AndAlso
       Not String.IsNullOrEmpty(Conversation.Campaign.PostCallTransfer) AndAlso
       Conversation.Campaign.MediastreamMode = MediastreamMode.Transfer Then
      Conversation.Unregister(wellevex.UnregisterReason.Normal)
    End If
  End Sub

  ''' <summary>
  ''' Sets the preview contact's LastState: first from the state the line is leaving, then from the
  ''' disconnect reason. The second Select runs later and wins where both assign. Example: leaving
  ''' Alerting (AlertingTimeout) with reason Transferred ends as Connected.
  ''' </summary>
  Private Sub ToInactive_HandlePreviewContactState(newLineData As GeneralDefinitions.Line)
    Try
      Dim previewCall = TryCast(Conversation, PreviewDialerCall)

      Select Case Linestate

        Case ChannelState.ConferenceActive
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.Connected
        Case ChannelState.Alerting
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.AlertingTimeout
        Case ChannelState.Busy
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.Busy
        Case ChannelState.Dialing
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.Connecting

          ' wegen ungefangener ausnahme  Public Sub Handle_Channelstate_Knocking(ByVal msg As Response_Channelstate) im nipoline modul
        Case ChannelState.Knocking
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.Invalid

      End Select

      ' DisconnectReason here is the line's stored reason; the caller has not run Update yet when
      ' this runs.
      Select Case DisconnectReason

        Case DisconnectReason.Transferred
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.Connected
        Case DisconnectReason.DividedDestNotSat
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.Connecting
        Case DisconnectReason.NoAnswer, DisconnectReason.Unreachable
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.AlertingTimeout

        ' NoReason keeps whatever the first Select assigned.
        Case DisconnectReason.NoReason
          ' ok ist können wir uns aussuchen welcher

        Case DisconnectReason.Picked
          ' zu wenig informationen, d.h. picken
          ' neue action ini.action_skip einfügen
          Dim activity As New GeneralDefinitions.Struct_Activity() With {.ErrorType = GeneralEnums.AgentErrorType.AfterCallWork}
          ' Picked and Cancelled start a server activity of the matching error type for the agent,
          ' whether or not the call is a PreviewDialerCall.
          activity.Name = activity.ErrorType.ToString
          activity.ID = -2
          ' SkipInEscalation is copied from the configured special activity with the same ID.
          activity.SkipInEscalation = ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Keys.Where(Function(A) A.ID = activity.ID).FirstOrDefault.SkipInEscalation
          Agent.StartActivity(activity, ActionActivator.ByServer, wellevex.ServerTime.Now)

        Case DisconnectReason.Cancelled
          Dim activity As New GeneralDefinitions.Struct_Activity() With {.ErrorType = GeneralEnums.AgentErrorType.CallerCanceled}
          activity.Name = activity.ErrorType.ToString
          activity.ID = -2
          activity.SkipInEscalation = ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Keys.Where(Function(A) A.ID = activity.ID).FirstOrDefault.SkipInEscalation

          Agent.StartActivity(activity, ActionActivator.ByServer, wellevex.ServerTime.Now)

        Case DisconnectReason.SeizeQueueExpired
          If previewCall IsNot Nothing Then
            ' An expired seize queue moves the preview call to a callback reminder and marks the
            ' contact as already called.
            previewCall.SetState(ConversationState.CallbackReminder, newLineData.LineStateChangeTime)
            previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.ContactAlreadyCalled
          End If
        Case Else
          If previewCall IsNot Nothing Then previewCall.SessionHandler.CustomerData.LastState = OutboundContactState.Invalid

      End Select

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Private Function IsCallDiverted(newLineData As GeneralDefinitions.Line) As Boolean
    Try
      ' True only for the CallDiverted reason; any exception gives False.
      Return (newLineData.DisconnectReason = DisconnectReason.CallDiverted) Or
             (newLineData.DisconnectReason = DisconnectReason.CallDiverted)
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return False
  End Function


  ''' <summary>
  ''' Branch order matters. The end of ringing is checked first, then unconnected callbacks, then
  ''' ACD or listen-in transfers, then dialer calls of a campaign, then other consult
  ''' transfers. Reset in Finally runs on every path.
  ''' </summary>
  Public Sub StateToInactive(newLineData As GeneralDefinitions.Line)

    Try
      ' The preview contact state is set before any branch, while Linestate still holds the state
      ' being left.
      If HasPreviewDialerCall Then ToInactive_HandlePreviewContactState(newLineData)

      If Linestate = ChannelState.Ringing Then

        ' A diverted ringing call is treated as a PBX push with target name "Unknown". A
        ' non-diverted ACD call with a borrowed transfer event blocks in
        ' StateRingingToInactiveInbound until the transfer outcome is known or the 20 s wait ends.
        If IsCallDiverted(newLineData) Then
          HandleSwyxPush(newLineData, "Unknown")
        ElseIf HasAcdCall AndAlso CallTransferStateChangedEvent IsNot Nothing Then
          StateRingingToInactiveInbound(newLineData)
        Else
          CreateStatistics(newLineData)
        End If

      ElseIf HasCallBackCall AndAlso Not Conversation.WasConnected Then
        ' A callback that never connected is released only by its own agent and moved to
        ' WebCallback_OnHook so it can be dispatched again.
        If Conversation.Agent = Agent Then
          Conversation.Agent = Nothing

          Conversation.SetState(ConversationState.WebCallback_OnHook, newLineData.LineStateChangeTime)
          Trace.Info("Call back or web call back was not connected. Conversation state changed to waiting.")
        End If

      ElseIf (HasAcdCall _
               OrElse ((HasPredictiveDialerCall OrElse HasBroadcastDialerCall) AndAlso (Conversation.Campaign IsNot Nothing AndAlso Conversation.Campaign.MediastreamMode = MediastreamMode.Mediastream))) _
               AndAlso (newLineData.DisconnectReason = DisconnectReason.Transferred OrElse newLineData.DisconnectReason = 1000) Then

        ' Reached for ACD calls, or dialer calls in Mediastream mode, that end with reason
        ' Transferred or the raw value 1000. The detectors run in order ACD, agent,
        ' manual-to-inbound and then PBX user, and the first that succeeds stops the chain.
        If Conversation.Agent = Agent Then
          If Conversation.State <> ConversationState.PostCallHandling Then
            If Not CallTransferToACD(newLineData) Then
              If Not CallTransferToAgent(newLineData) Then
                If Not CallTransferOfManualCallToInboundCall(newLineData) Then
                  CallTransferToPBXUser(newLineData)
                End If
              End If
            End If
          End If

          ' Wakes the delayed unregister tasks of this agent's other manual calls, which wait in
          ' the branch below for this transfer.
          SignalTransferEvent()
        End If

        CreateStatistics(newLineData)

      ElseIf (Conversation IsNot Nothing AndAlso Conversation.Campaign IsNot Nothing) AndAlso (Conversation.ConversationType = ConversationType.PredictiveDialer Or Conversation.ConversationType = ConversationType.PredictiveBroadcast) Then
        ' Predictive and broadcast calls of a campaign that did not match above are unregistered
        ' straight away.
        Conversation.Unregister(wellevex.UnregisterReason.Normal)
      ElseIf HasConversation AndAlso (newLineData.DisconnectReason = DisconnectReason.Transferred OrElse newLineData.DisconnectReason = 1000) Then

        ' Transfers of any other conversation type: after the ACD and agent checks, the call is
        ' taken as handed to a PBX user.
        If Conversation.State <> ConversationState.PostCallHandling Then
          If Not CallTransferToACD(newLineData) Then
            If Not CallTransferToAgent(newLineData) Then

              Trace.Info("Call was transferred to PBX user. Unregister call.")

              ' A manual call with an ACD inbound call of the same agent still open is not
              ' unregistered at once, because its transfer onto that inbound call may come
              ' slightly later.
              If HasManualConversation AndAlso GetOtherInboundCallWithSameAgent() IsNot Nothing Then

                'Wait for transfer to other inbuoundcall 
                'manuell inbound call destination not selected directly
                'delayed unregister

                Dim unregisterConversation = Conversation
                ' The conversation is captured in a local first because Reset in Finally clears
                ' Conversation before the task runs.
                Task.Factory.StartNew(
                    Sub()
                      Try
                        Trace.Info("Task started to unregister call")
                        ' After the signal or after 20 s the task unregisters either way; the
                        ' timeout only changes the trace.
                        If unregisterConversation.CallOnOtherLineWasTransferredEvent.WaitOne(WaitTimeOutInMilliseconds) Then
                          Trace.Info("CallOnOtherLineWasTransferredEvent was signaled")
                        Else
                          Trace.Info("CallOnOtherLineWasTransferredEvent was not signaled (timeout)")
                        End If
                        unregisterConversation.Unregister(wellevex.UnregisterReason.Normal)
                      Catch ex As Exception
                        Trace.Error(ex)
                      End Try
                    End Sub)

                ' The flag keeps Reset and the PostCallHandling check below from unregistering the
                ' call before the task does.
                Conversation.UnregisterTaskStarted = True
              Else
                Trace.Info("Unregister call")
                'Unintuitative: In SetState spiegelt sich die Anruftiefe wider, das heißt, der (letzte)
                'state eines Calls bestimmt, wie das Calldepth später angezeigt und ausgewertet wird.
                'Dies darf nicht der UnregisterState sein und nur ausnahmsweise ein weiterer state.
                'Hier zum Beispiel wird der "State Transferred" unterdrückt...
                If newLineData.DisconnectReason = DisconnectReason.Transferred Then Conversation.SetState(ConversationState.Transferred, newLineData.LineStateChangeTime)
                ' With the raw value 1000 no Transferred state is set before unregistering, only
                ' with the Transferred reason.
                Conversation.Unregister(wellevex.UnregisterReason.Normal)
              End If
            End If
          End If
        End If

        ' A call already in PostCallHandling is unregistered here unless the delayed task owns it.
        If Conversation IsNot Nothing AndAlso Not Conversation.UnregisterTaskStarted AndAlso Conversation.State = ConversationState.PostCallHandling Then
          Trace.Info("Call is in state PostCallHandling. Unregister call.")
          Conversation.Unregister(wellevex.UnregisterReason.Normal)
        End If

        CreateStatistics(newLineData)

      Else
        CreateStatistics(newLineData)
      End If

      ' Record wrap time
      If (HasInboundCall OrElse HasPreviewDialerCall OrElse HasPredictiveDialerCall OrElse HasCallBackCall) AndAlso _
         Conversation IsNot Nothing AndAlso Conversation.WasConnected AndAlso newLineData.DisconnectReason <> DisconnectReason.Transferred Then
        ' Wrap time or a break is started only for calls that were connected and did not end in a
        ' transfer.
        Agent.SetWrapOrBreak(Conversation)
      Else
        ' ICW-107 Wrap time for power dialer
        If Conversation IsNot Nothing AndAlso Conversation.WasConnected AndAlso newLineData.DisconnectReason <> DisconnectReason.Transferred AndAlso (Conversation.ConversationType = ConversationType.InboundCall _
            OrElse Conversation.ConversationType = ConversationType.OutboundCall OrElse Conversation.ConversationType = ConversationType.OutboundCall) Then
          ' Catches connected InboundCall and OutboundCall conversations that the first test
          ' missed, for example a manual outbound call.
          Agent.SetWrapOrBreak(Conversation)
        End If
      End If


      ' Facebook needs the DisconnectReason to unregister the conversation
      Select Case newLineData.DisconnectReason
        ' Picked does nothing here; WrongNumber unregisters with its own reason.
        Case DisconnectReason.Picked
        Case DisconnectReason.WrongNumber
          If Conversation IsNot Nothing Then
            Conversation.Unregister(wellevex.UnregisterReason.WrongNumber)
          End If

        Case Else

      End Select

    Catch ex As Exception
      Trace.Error(ex)
    Finally
      Try
        ' Reset runs on every path, even after an exception; the transfer detectors may already
        ' have unregistered the call or handed it to another agent.
        Reset(newLineData)
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End Try
  End Sub

  ''' <summary>
  ''' Detects that the agent dialed into an ACD: it looks for a non-manual call of exact type
  ''' Inboundcall whose sender is one of this agent's numbers and is not yet claimed. On the first
  ''' match this call becomes Transferred, is linked by TransferID2, gets a dummy ACD agent and is
  ''' unregistered.
  ''' </summary>
  Private Function CallTransferToACD(newLineData As GeneralDefinitions.Line) As Boolean
    Try
      Trace.Info("Try to find InboundConversation with Sender = MyPhoneNumber")

      Dim inconvCollection As ICollection(Of InboundConversation) = InboundConversationAdminTasks.InboundConversations.Values
      For Each inconv In inconvCollection.Where(Function(C) C.GetType Is GetType(Inboundcall) _
                                              AndAlso C.ConversationType = ConversationType.InboundCall _
                                              AndAlso C.IsManuallyCreated = False)

        If inconv IsNot Nothing Then

          Trace.Info(inconv, " has Sender ", inconv.Sender, ", Agent.HasNumber: ", Agent.HasPhoneNumber(inconv.Sender))

          ' Both tests are always evaluated (And); a claimed call is skipped so that a second line
          ' of the same agent cannot match it again.
          If Agent.HasPhoneNumber(inconv.Sender) And inconv.AgentDetectedAsSender = False Then

            If inconv.ACD IsNot Nothing Then

              Trace.Info("Call Transfer to ACD ", inconv.ACD.Name, ", Call: ", inconv)


              inconv.AgentDetectedAsSender = True
              Conversation.SetState(ConversationState.Transferred, newLineData.LineStateChangeTime)
              Conversation.TransferID2 = inconv.ID
              Conversation.IsTransferred = True
              ' With a dummy agent as owner, Reset's owner checks fail afterwards, so Reset does
              ' not unregister the call a second time.
              Conversation.Agent = Agent.CreateDummyAgent(inconv.ACD.Name, DummyType.ACD)

              CreateStatistics(newLineData)

              Conversation.Unregister(wellevex.UnregisterReason.Normal)
              Return True
            End If
          End If
        End If
      Next

    Catch ex As Exception
      Trace.Error(ex)
    End Try

    Return False
  End Function

  ''' <summary>
  ''' Detects that the agent transferred this InboundCall onto their own manual outbound call. The
  ''' inbound call takes over the manual call's recipient, language, skills and type, goes through
  ''' Transferred, Alerting and Connected with a dummy transfer agent, and the manual call's
  ''' tracking is kept out of the database.
  ''' </summary>
  Private Function CallTransferOfManualCallToInboundCall(newLineData As GeneralDefinitions.Line) As Boolean
    Try
      Trace.Info("Try to detect call transfer of manual call to InboundCall")

      Dim inboundConv = TryCast(Conversation, InboundConversation)
      Dim otherManualCall = GetOtherManualCallWithSameAgent()

      If otherManualCall IsNot Nothing _
          AndAlso inboundConv IsNot Nothing _
          AndAlso inboundConv.ConversationType = ConversationType.InboundCall Then

        otherManualCall.TrackingWriter.WriteEntriesToDatabase = False

        Dim dummyAgent = Agent.CreateDummyAgent(otherManualCall.Recipient, otherManualCall.Recipient, DummyType.Transfer)

        Trace.Info("Transfer of manual outbound call ", otherManualCall, " with ", dummyAgent)

        inboundConv.SetState(ConversationState.Transferred, newLineData.LineStateChangeTime)
        inboundConv.SetState(ConversationState.Alerting, newLineData.LineStateChangeTime)

        If otherManualCall.Language IsNot Nothing Then
          inboundConv.Language = otherManualCall.Language
        End If

        If otherManualCall.ACD IsNot Nothing Then
          inboundConv.ReplaceSkills(otherManualCall.ACD.ID)
        End If

        inboundConv.ChangeConversationType(otherManualCall.ConversationType)
        inboundConv.DisconnectReason = DisconnectReason.NoReason
        inboundConv.Recipient = otherManualCall.Recipient
        inboundConv.Agent = dummyAgent
        inboundConv.IsTransferred = True
        inboundConv.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)

        Return True
      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Detect call transfer from agent to agent
  ''' </summary>
  Private Function CallTransferToAgent(newLineData As GeneralDefinitions.Line) As Boolean
    Try
      ' find the agent who gets the call, check also if the agent has an open line to transfer the call

      Trace.Info("CallTransferToAgent: ", "Try to find agent with LastRingingPeerNumber = MyPhoneNumber")

      For Each otherAgent In AgentAdminTasks.GetLoggedInAgents().Where(Function(Agent) Agent <> Me.Agent)

        Trace.Info("CallTransferToAgent: ", "Try to find agent with LastRingingPeerNumber = MyPhoneNumber, Check agent ", otherAgent)

        For Each otherLine In otherAgent.Lines.Values
          Dim otherAgentLine = TryCast(otherLine, AgentLine)
          If otherAgentLine IsNot Nothing Then

            Trace.Info("CallTransferToAgent: ", "Try to find agent with LastRingingPeerNumber = MyPhoneNumber, Check agent ", otherAgent, ", line ", otherAgentLine, ", LastRingingPeerNumber ", otherAgentLine.LastRingingPeerNumber)

            If otherAgentLine.HasTransferredCall Then
              Trace.Info("CallTransferToAgent: ", "Try to find agent with LastRingingPeerNumber = MyPhoneNumber, ", otherAgent, " Line ", otherAgentLine, " already has transferred call")
            ElseIf otherAgentLine.LastRingingPeerNumber = Me.LastPeerNumber OrElse Me.Agent.HasPhoneNumber(otherAgentLine.LastRingingPeerNumber) Then
              If Not String.IsNullOrEmpty(otherAgentLine.LastRingingPeerNumber) Then
                ' Call transfer when called from a pbx user to an conferenced agent
                ' And when called from anothor agent to an conferenced agent
                Trace.Info("CallTransferToAgent: ", otherAgent, ", line ", otherAgentLine, " has LastRingingPeerNumber ", otherAgentLine.LastRingingPeerNumber, " = MyPhoneNumber")
                Trace.Info("CallTransferToAgent: ", "Transfer call to ", otherAgent)
                TransferCall(otherAgent, otherAgentLine, newLineData)
                Return True
              Else
                Trace.Info("CallTransferToAgent: ", "LastRingingPeerNumber is empty, no transfer!")
                ' An empty number ends the whole search with False and does not go on to the next
                ' line.
                Return False
              End If
            End If
          End If
        Next
      Next
    Catch ex As Exception

      Trace.Error(ex)
    End Try
    Return False
  End Function
  ''' <summary>
  ''' Gives the first manual call of the same agent other than this line's conversation, in the
  ''' dictionary's order.
  ''' </summary>
  Private Function GetOtherManualCallWithSameAgent() As Conversation
    Try
      For Each otherCall As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
        If otherCall.IsCall AndAlso otherCall.Agent = Me.Agent AndAlso otherCall IsNot Conversation AndAlso otherCall.IsManuallyCreated Then
          Return otherCall
        End If
      Next
    Catch ex As Exception

      Trace.Error(ex)
    End Try
    Return Nothing
  End Function
  ''' <summary>
  ''' Gives the first non-manual InboundCall of the same agent other than this line's own; a
  ''' non-Nothing result makes StateToInactive delay the unregister.
  ''' </summary>
  Private Function GetOtherInboundCallWithSameAgent() As Conversation
    Try
      For Each otherCall As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
        If otherCall.Agent = Me.Agent AndAlso otherCall IsNot Conversation AndAlso otherCall.ConversationType = ConversationType.InboundCall AndAlso otherCall.IsManuallyCreated = False Then
          Return otherCall
        End If
      Next
    Catch ex As Exception

      Trace.Error(ex)
    End Try
    Return Nothing
  End Function

  Private Sub SignalTransferEvent()
    Try
      For Each otherCall As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
        ' Every matching call is signalled, not only the first, and unregistered calls are
        ' skipped.
        If otherCall.IsCall AndAlso otherCall.Agent = Me.Agent AndAlso otherCall IsNot Conversation AndAlso otherCall.IsManuallyCreated AndAlso Not otherCall.isUnregistered Then
          otherCall.SignalCallOnOtherLineWasTransferredEvent()
        End If
      Next
    Catch ex As Exception

      Trace.Error(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Moves the conversation to the receiving agent and line through Transferred, Alerting and
  ''' Connected. Once the agent changes, Reset on this line no longer unregisters it, because the
  ''' owner check fails.
  ''' </summary>
  Private Sub TransferCall(destinationAgent As Agent, destinationLineData As GeneralDefinitions.Line, newLineData As GeneralDefinitions.Line)
    Try
      Trace.Info("Call Transfer to ", destinationAgent, ", ", destinationLineData)

      If destinationAgent IsNot Nothing AndAlso destinationLineData IsNot Nothing Then
        Dim destinationAgentLine As AgentLine = destinationAgent.Lines.TryGetValue(destinationLineData.ID)

        Conversation.SetState(ConversationState.Transferred, newLineData.LineStateChangeTime)
        ' Marks the receiving line so that it is not matched again as a transfer target.
        destinationAgentLine.HasTransferredCall = True

        Conversation.SetState(ConversationState.Alerting, newLineData.LineStateChangeTime)

        Conversation.Agent = destinationAgent
        Conversation.Line = destinationAgentLine
        Conversation.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)
        Conversation.IsTransferred = True

        ' The receiving line is looked up again from the agent's lines and bound to the
        ' conversation.
        CType(destinationAgent.Lines.TryGetValue(destinationLineData.ID), AgentLine).Conversation = Conversation

        CreateStatistics(newLineData)

        destinationAgent.SendAgentConversationMessage(Conversation)
        ' The receiving agent gets the conversation and every client gets the new line state.
        SendMessagesToAll.Response_Agent_Linestate_ALL(destinationAgent.ID, destinationAgent.Lines.TryGetValue(destinationLineData.ID))
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  'Call transfer from agent to scc
  Private Sub CallTransferToPBXUser(newLineData As GeneralDefinitions.Line)

    Try
      ' PostCallHandling is the last state of a call, and no transfer is recorded after it.
      If Conversation.State = ConversationState.PostCallHandling Then Exit Sub

      Dim destination_pbxuser = String.Empty
      ' The last non-empty peer name over all of the agent's lines wins; a peer number is only
      ' taken while no name has been found. Example: line A with number 300 and no name, then line
      ' B named "Desk", gives "Desk".
      For Each transferline In Agent.Lines.Values
        If transferline.PeerName <> String.Empty Then
          destination_pbxuser = transferline.PeerName
        ElseIf destination_pbxuser = String.Empty Then
          destination_pbxuser = transferline.PeerNumber
        End If
      Next

      Dim destinationAgent = Agent.CreateDummyAgent(destination_pbxuser, destination_pbxuser, DummyType.Transfer)

      Trace.Info("Transfer call to PBX user ", destinationAgent)

      Conversation.SetState(ConversationState.Transferred, newLineData.LineStateChangeTime)
      Conversation.SetState(ConversationState.Alerting, newLineData.LineStateChangeTime)

      Conversation.Agent = destinationAgent
      Conversation.IsTransferred = True

      Conversation.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)

    Catch ex As Exception
      Trace.Error(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Handles a call pushed by the PBX to another party. The pick mode and target are set before the
  ''' statistic record so that the record carries them, and a non-manual call gets its agent set to
  ''' unknown when it still points at the pushing agent.
  ''' </summary>
  Private Sub HandleSwyxPush(newLineData As GeneralDefinitions.Line, targetName As String)
    'Push call, set also here the pick mode like in SwyxPick
    'At here the important setting for the statistic is to set the picking agents PickMode to Push, set also the targetName (the original called number)
    If HasConversation Then Conversation.Agent.PickMode = PickMode.PBXPush
    ' The caller passes the literal "Unknown" because the real target is not known here.
    Agent.TargetName = targetName
    CreateStatistics(newLineData)

    If HasConversation Then
      Trace.Info("SwyxPush detected, call with ", Conversation.Info)

      Conversation.SetState(ConversationState.PBXPush, newLineData.LineStateChangeTime)

      ' StateToActive uses the pushing agent to tell a push from a pick when the call connects
      ' elsewhere.
      Conversation.PushingAgent = Agent

      ' Dispatchmode als push kennzeichnen
      Conversation.DispatchMode = PickMode.PBXPush

      ' Weil unklar ob Puhser oder Angepushter agent dieses statechange ausgelöt hat
      ' bestimmen wir nach wem der Anruf geht. Dies ist nur der Gepushte!
      If Conversation.IsManuallyCreated = False Then Conversation.SetAgentToUnknownIfAgentEquals(Agent)
    Else
      Trace.Info("SwyxPush, No Call")
    End If
  End Sub

  'Call pick from agent to agent 
  Private Sub HandleSwyxPick(newLineData As GeneralDefinitions.Line)
    Agent.TargetName = Conversation.Agent.Name
    Conversation.Agent.PickMode = PickMode.PBXPick
    CreateStatistics(newLineData)

    If Conversation IsNot Nothing Then
      Trace.Info("SwyxPick detected, call with ", Conversation.Info)

      Conversation.DispatchMode = PickMode.PBXPick

      Conversation.SetState(ConversationState.PBXPick, newLineData.LineStateChangeTime)

      Conversation.SetState(ConversationState.Connected, newLineData.LineStateChangeTime)
    Else
      Trace.Info("SwyxPick, No Call")
    End If
  End Sub

  ''' <summary>
  ''' Decides how a ringing ACD call that went inactive ended. A manual call counts as rejected at
  ''' once. Otherwise the thread blocks until the call's transfer event fires or 20 s pass, and then
  ''' branches on the call's PBX transfer state.
  ''' </summary>
  Private Sub StateRingingToInactiveInbound(newLineData As GeneralDefinitions.Line)

    ' Its a ACD call

    Dim ringingCall As Inboundcall = TryCast(Conversation, Inboundcall)

    If ringingCall IsNot Nothing Then
      If ringingCall.IsManuallyCreated Then
        CreateStatistics(newLineData)

        Conversation.SetState(ConversationState.Rejected, newLineData.LineStateChangeTime)
        Conversation.SetState(ConversationState.Unknown, newLineData.LineStateChangeTime)
        ' Lets Reset unregister the rejected manual call, because it never became active.
        CallUnregisterAllowed = True
      Else
        Trace.Info(" ---> Wait for CallTransferStateChangedEvent to be signaled ")

        Dim sw = Stopwatch.StartNew()

        ' The event belongs to the conversation and is set elsewhere; only one waiter per signal
        ' is assumed here.
        If CallTransferStateChangedEvent.WaitOne(WaitTimeOutInMilliseconds) Then
          sw.Stop()
          Trace.Info(" ---> CallTransferStateChangedEvent was set (", sw.ElapsedMilliseconds, " ms)")

          ' Can be: Transfer from one agent to other agent
          'or Transfer from agent to queue
          Select Case ringingCall.PBXCallTransferState
            Case TransferState.PBXSuccess
              ' Success with the call still on this agent means it went on on the agent's second
              ' phone: a new line with a GUID ID takes the conversation and is driven to
              ' ActiveOnSecondPhone through the agent.
              If Conversation.Agent Is Agent Then
                CreateStatistics(newLineData)
                If Not Conversation.isUnregistered Then
                  Trace.Info("Agent is ActiveOnSecondPhone")

                  Dim lineID As String = Guid.NewGuid().ToString
                  Agent.AddLine(lineID)
                  Dim secondPhoneLine = Agent.TryGetAgentLine(lineID)
                  secondPhoneLine.Conversation = Conversation
                  ' Clearing the conversation on this line before the state change keeps Reset
                  ' from unregistering the moved call.
                  Conversation = Nothing
                  Dim lineData = New VellaTo.GeneralDefinitions.Line() With {
                    .ID = lineID
                  }
                  lineData.SetState(ChannelState.ActiveOnSecondPhone, newLineData.LineStateChangeTime)
                  Agent.ChangeLineState(lineData)
                End If
              Else
                ' Success with another agent on the call means that agent picked it.
                HandleSwyxPick(newLineData)
              End If

            Case TransferState.WaitServerFurther
              CallerDisconnected = True
              CreateStatistics(newLineData)
            Case TransferState.WaitClientTransfer
              ' The record's stop time is pulled back to the conversation's last state change
              ' time.
              newLineData.SetState(newLineData.Linestate, Conversation.StateChangeTime)
              CreateStatistics(newLineData)
            Case Else
              CreateStatistics(newLineData)
          End Select
        Else
          Trace.Info(" ---> CallTransferStateChangedEvent was not set, timeout after 20s")
          CreateStatistics(newLineData)

          ' Without a transfer outcome the call counts as rejected and goes back to Unknown for
          ' distribution; unregistering is then allowed in Reset.
          Conversation.SetState(ConversationState.Rejected, newLineData.LineStateChangeTime)
          Conversation.SetState(ConversationState.Unknown, newLineData.LineStateChangeTime)
          CallUnregisterAllowed = True
        End If
      End If
    End If
  End Sub

  Private Sub TryFindPredictiveDialerCall(newLineData As GeneralDefinitions.Line)
    Try

      If Agent IsNot Nothing AndAlso Agent.DialerCall IsNot Nothing Then
        If Agent.DialerCall.ConversationType = ConversationType.PredictiveDialer OrElse Agent.DialerCall.ConversationType = ConversationType.PredictiveBroadcast Then
          ' Only predictive and broadcast dialer calls are taken; preview calls of the agent are
          ' never bound here.
          Conversation = Agent.DialerCall
        End If
      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  Private Sub UpdateWaitForCallStateEvent()
    Try
      If Conversation IsNot Nothing Then
        ' The type test is exact, so subclasses of Inboundcall and other conversations leave the
        ' previous event in place.
        If Conversation.GetType Is GetType(Inboundcall) Then
          CallTransferStateChangedEvent = DirectCast(Conversation, Inboundcall).CallTransferStateChangedEvent
        End If
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' clear all parameters for this call
  ''' </summary>
  ''' <remarks></remarks>
  Protected Friend Sub Reset(newLineData As GeneralDefinitions.Line)

    Try
      Trace.Info("Reset Conversation, ", Conversation, ", Agent: ", Agent, ", HasCoversation: ", HasConversation,
               ", CallUnregisterAllowed: ", CallUnregisterAllowed, ", HasTransfer: ", HasTransferredCall,
               ", HasManual: ", HasManualConversation, ", Contact Type: ", If(Conversation IsNot Nothing, Conversation.ConversationType.ToString(), "-"),
               ", Conversation Agent: ", If(Conversation IsNot Nothing AndAlso Conversation.Agent IsNot Nothing, Conversation.Agent.ToString(), "-"),
               ", Conversation State: ", If(Conversation IsNot Nothing, Conversation.State.ToString(), "-"))

      ' A line that moves to a second phone keeps its conversation; only the agent's per-call
      ' fields and the timer below are reset.
      If newLineData.Linestate <> ChannelState.ActiveOnSecondPhone Then
        If (HasPredictiveDialerCallInTransferMode OrElse HasPreviewDialerCall) AndAlso HasManualConversation = False Then
          ' Preview and predictive transfer calls are unregistered only by their owning agent, not
          ' in PostCallHandling, and not while a delayed unregister task owns them.
          If Agent Is Conversation.Agent AndAlso (Conversation.State <> ConversationState.PostCallHandling AndAlso Not Conversation.UnregisterTaskStarted) Then
            Trace.Info("Unregister ", Conversation)
            Conversation.Unregister(wellevex.UnregisterReason.Normal)
          End If
        ' A manual call ends with its line as an ACD call does, unless its delayed unregister task runs.
        ElseIf (HasAcdCall OrElse HasManualConversation AndAlso Not Conversation.UnregisterTaskStarted) AndAlso CallUnregisterAllowed AndAlso Agent Is Conversation.Agent AndAlso Conversation.State <> ConversationState.PostCallHandling Then
          Trace.Info("Unregister ", Conversation)
          Conversation.Unregister(wellevex.UnregisterReason.Normal)
        ElseIf HasCallBackCall Then
          Select Case newLineData.DisconnectReason
            ' For callbacks the outcome depends on the disconnect reason.
            Case DisconnectReason.WrongNumber
              If Conversation IsNot Nothing Then
                Conversation.Unregister(wellevex.UnregisterReason.WrongNumber)
              End If
            ' Trunk and route failures do not use up a callback attempt: the dispatch count is
            ' lowered by one and the next try starts 60 s later. Example: a failure at t=200 s
            ' with count 3 gives count 2 and a start at t=260 s, and the admin is warned.
            Case DisconnectReason.SeizeQueueExpired, DisconnectReason.NoInternalRoute,
                 DisconnectReason.NoConfiguredES,
                 DisconnectReason.SeizeQueueFull, DisconnectReason.ConfiguredESUnreachable, DisconnectReason.ESBusyOrOverbooked,
                 DisconnectReason.ESResourceFailure
              ' Call(back)ACD call: Trunk does not answer
              ' filter for disconnectedreason for trunkbusy,trunkesrvicesuspended,...
              If Conversation IsNot Nothing Then
                ' The OnHook state is set for any callback, before the type check that only limits
                ' the retry fields.
                Conversation.SetState(ConversationState.WebCallback_OnHook, newLineData.LineStateChangeTime)
                If Conversation.ConversationType = ConversationType.CallBack OrElse Conversation.ConversationType = ConversationType.WebCallBack Then
                  With CType(Conversation, InboundConversation)
                    ' Set start time of next DispatchToAgent attempt
                    .DispatchToAgentCount -= 1
                    .CallBackStartTime = newLineData.LineStateChangeTime.AddSeconds(60)
                    Trace.Verbose("Dispatch to agent count corrected to: ", .DispatchToAgentCount, " Callbacktime set to: ", .CallBackStartTime)

                    Try
                      GlobalElements.AdminErrorManager.InformAdmin(AdminSeverity.Warning, AdminErrorType.LineFailure, Agent.Name, newLineData.DisconnectReason.ToString, {newLineData.DisconnectReason.ToString, Conversation.ID, Conversation.Recipient})
                    Catch ex As Exception
                      Trace.Error(ex)
                    End Try
                  End With
                End If
              End If
            ' A connected callback is unregistered only when unregistering is allowed and this
            ' agent still owns it. An unconnected one is retried or ended by its attempt count.
            ' Example: CallBack_Attempts 3 and count 3 gives TooManyAttempts, while count 2 clears
            ' the ID and agent and waits the idle span.
            Case DisconnectReason.NoReason
              If Conversation IsNot Nothing AndAlso Conversation.State <> ConversationState.PostCallHandling Then
                If Conversation.WasConnected Then
                  If CallUnregisterAllowed AndAlso Agent Is Conversation.Agent Then
                    Trace.Info("Unregister ", Conversation, ", CallBack Call was connected and was not transferred to another agent")
                    Conversation.Unregister(wellevex.UnregisterReason.Normal)
                  End If
                Else
                  If Agent Is Conversation.Agent OrElse Agent Is Conversation.PreviousAgent Then
                    Dim callBackCall = TryCast(Conversation, InboundConversation)
                    If callBackCall IsNot Nothing Then
                      Select Case callBackCall.ConversationType
                        Case ConversationType.CallBack
                          If callBackCall.DispatchToAgentCount >= callBackCall.ACD.CallBack_Attempts Then
                            Trace.Info("Unregister ", Conversation, ", CallBack Call with too many attempts")
                            callBackCall.Unregister(wellevex.UnregisterReason.TooManyAttempts)
                          Else
                            callBackCall.ConversationID = String.Empty
                            callBackCall.SetState(ConversationState.WebCallback_OnHook, newLineData.LineStateChangeTime)
                            callBackCall.Agent = Nothing
                            ' Set start time of next DispatchToAgent attempt
                            callBackCall.CallBackStartTime = newLineData.LineStateChangeTime + callBackCall.ACD.CallBack_AttemptIdleTimeSpan
                          End If
                        ' WebCallBack only gets a new start time, and its state, ID and agent are
                        ' left as they are.
                        Case ConversationType.WebCallBack
                          If callBackCall.DispatchToAgentCount >= callBackCall.ACD.WebCallBack_Attempts Then
                            Trace.Info("Unregister ", Conversation, ", WebCallBack Call with too many attempts")
                            callBackCall.Unregister(wellevex.UnregisterReason.TooManyAttempts)
                          Else
                            ' Set start time of next DispatchToAgent attempt
                            callBackCall.CallBackStartTime = newLineData.LineStateChangeTime + callBackCall.ACD.WebCallBack_AttemptIdleTimeSpan
                          End If
                      End Select
                    End If
                  End If
                End If
              End If
            Case Else
              ' Same rules as NoReason; any other exceptional disconnect of a connected callback
              ' only unregisters when the line was active and this agent owns the call.
              If Conversation IsNot Nothing AndAlso Conversation.State <> ConversationState.PostCallHandling Then
                If Conversation.WasConnected Then
                  ' CallBack Conversation needs a regular disconnection and may not be unregistered because of any exceptional disconnect
                  If CallUnregisterAllowed AndAlso Agent Is Conversation.Agent Then
                    Trace.Info("Unregister ", Conversation, ", CallBack Call was connected and was not transferred to another agent")
                    Conversation.Unregister(wellevex.UnregisterReason.Normal)
                  End If
                Else
                  If Agent Is Conversation.Agent OrElse Agent Is Conversation.PreviousAgent Then
                    Dim callBackCall = TryCast(Conversation, InboundConversation)
                    If callBackCall IsNot Nothing Then
                      Select Case callBackCall.ConversationType
                        Case ConversationType.CallBack
                          If callBackCall.DispatchToAgentCount >= callBackCall.ACD.CallBack_Attempts Then
                            Trace.Info("Unregister ", Conversation, ", CallBack Call with too many attempts")
                            callBackCall.Unregister(wellevex.UnregisterReason.TooManyAttempts)
                          Else
                            callBackCall.ConversationID = String.Empty
                            callBackCall.SetState(ConversationState.WebCallback_OnHook, newLineData.LineStateChangeTime)
                            callBackCall.Agent = Nothing
                            ' Set start time of next DispatchToAgent attempt
                            callBackCall.CallBackStartTime = newLineData.LineStateChangeTime + callBackCall.ACD.CallBack_AttemptIdleTimeSpan
                          End If
                        Case ConversationType.WebCallBack
                          If callBackCall.DispatchToAgentCount >= callBackCall.ACD.WebCallBack_Attempts Then
                            Trace.Info("Unregister ", Conversation, ", WebCallBack Call with too many attempts")
                            callBackCall.Unregister(wellevex.UnregisterReason.TooManyAttempts)
                          Else
                            ' Set start time of next DispatchToAgent attempt
                            callBackCall.CallBackStartTime = newLineData.LineStateChangeTime + callBackCall.ACD.WebCallBack_AttemptIdleTimeSpan
                          End If
                      End Select
                    End If
                  End If
                End If
              End If
          End Select
        End If

        ' The line always lets go of its call here, whether or not it was unregistered.
        Conversation = Nothing
      End If

      Agent.MCCPickTargetName = Nothing
      ' Pick and dialer fields are cleared on every reset, including the move to a second phone.
      Agent.TargetName = Nothing 'Namen zurücksetzen, sonst könnte es beim nächsten Call vom Script nicht erkannt werden
      Agent.PickMode = Nothing
      Agent.DialerCall = Nothing

      RingingUpdated = False

      If AlertingTimer IsNot Nothing Then
        AlertingTimer.Stop()
        Trace.Info("Reset - AlertingTimer stopped")
      End If

    Catch ex As Exception
      Trace.Error(ex)
    Finally
      ' Statistics are flushed and distribution runs on every path, even when the reset failed
      ' partway.
      writeStatistics()
      InboundConversationDistribution.DistributeConversations()
    End Try

  End Sub
  ''' <summary>
  ''' Cleared by a conference termination with reason Picked; nothing shown sets it back to True, so
  ''' later flushes of this line skip the database.
  ''' </summary>
  Private writeStatisticsToDB As Boolean = True
  ''' <summary>Set when the line went inactive because its call was picked by another.</summary>
  Private isBeingPicked As Boolean
  ''' <summary>
  ''' When a conference record exists, the first Ringing record takes over its skill and language
  ''' and is moved to the end of the list before writing. Example: a private-skill Ringing record
  ''' followed by a ConferenceActive record with skill 7 is written with skill 7.
  ''' </summary>
  Private Sub writeStatistics()
    If writeStatisticsToDB Then

      If ChannelActions.Any(Function(CA) CA.State = ChannelState.ConferenceActive) Then
        Dim ca_transfer = ChannelActions.Where(Function(CA) CA.State = ChannelState.ConferenceActive).FirstOrDefault
        Dim ca_transferred = ChannelActions.Where(Function(CA) CA.State = ChannelState.Ringing).FirstOrDefault
        ChannelActions.Remove(ca_transferred)
        ca_transferred.SkillID = ca_transfer.SkillID
        ca_transferred.LanguageID = ca_transfer.LanguageID
        ChannelActions.Add(ca_transferred)
      End If

      For Each action In ChannelActions
        ActionWriter.WriteChannelAction(action)
      Next

    End If
    ' The buffer is emptied even when database writing is disabled, so records never carry over to
    ' the next call.
    ChannelActions.Clear()
  End Sub

  Private Function FindPresentingInboundCall(lineAgent As Agent) As Inboundcall
    Try
      If lineAgent IsNot Nothing Then
        For Each cnv As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
          ' Only exact Inboundcall instances in Presenting state whose agent has this agent's ID
          ' qualify.
          If (cnv IsNot Nothing) AndAlso
              (cnv.GetType Is GetType(Inboundcall)) AndAlso
              (cnv.State = ConversationState.Presenting) AndAlso
              (cnv.Agent IsNot Nothing) AndAlso
              (cnv.Agent.ID = lineAgent.ID) Then

            Trace.Info("Check if conversation registered on another line")
            'Check if the current conversation is also registered with a different line
            For Each line As GeneralDefinitions.Line In lineAgent.Lines
              Dim registeredLine As AgentLine = cnv.Agent.TryGetAgentLine(line.ID)
              If registeredLine IsNot Nothing AndAlso (registeredLine.Conversation Is cnv) AndAlso registeredLine IsNot Me Then
                Trace.Info("Inbound call is registered on another line, do not set conversation (", cnv.ToString, ") for me")
                ' A match that already sits on another of the agent's lines ends the search with
                ' Nothing and does not try further candidates.
                Return Nothing
              End If
            Next

            Trace.Info("Presenting ", cnv, " found with Agent ", lineAgent)
            Return CType(cnv, Inboundcall)
          End If
        Next
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return Nothing
  End Function

  Private Function FindInboundContact(lineAgent As Agent, contactType As ConversationType) As InboundConversation
    Try
      Trace.Info("Try to find InboundConversation with agent ", lineAgent, " and ContactType ", contactType)
      ' Type 0 or a missing agent returns Nothing; matching ignores the conversation's state, and
      ' the first match in dictionary order wins.
      If lineAgent IsNot Nothing AndAlso contactType <> 0 Then
        For Each cnv As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values
          If (cnv IsNot Nothing) AndAlso
              (cnv.ConversationType = contactType) AndAlso
              (cnv.Agent IsNot Nothing) AndAlso
              (cnv.Agent.ID = lineAgent.ID) Then

            Trace.Info(cnv, " found with Agent ", lineAgent, " and ContactType ", contactType)
            Return cnv
          End If
        Next
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return Nothing
  End Function

  Private Function FindInboundCallWithContactID(contactID As String) As InboundConversation
    Try

      For Each candidate As InboundConversation In InboundConversationAdminTasks.InboundConversations.Values.Where(Function(C) C.GetType Is GetType(Inboundcall))

        If candidate IsNot Nothing Then
          ' Each candidate is checked against ContactID before ContactID2, and the first candidate
          ' in dictionary order that matches either one wins.
          If candidate IsNot Nothing AndAlso candidate.ConversationID = contactID Then
            Trace.Info(candidate, " found with ContactID ", candidate.ConversationID)
            Return candidate

          ElseIf candidate IsNot Nothing AndAlso candidate.ConversationID2 = contactID Then
            Trace.Info(candidate, " found with ContactID2 ", candidate.ConversationID2)
            Return candidate

          End If
        End If
      Next
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return Nothing
  End Function

  ''' <summary>
  ''' start the alerting timer for the CallBackcall and the predictive call
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub StartAlertingTimer()
    ' A preview call uses the campaign's MaxAlertingTime from the agent's dialer call. Callbacks
    ' use the ACD ring span in whole seconds, and a zero span falls back to 15 s; example: a 40 s
    ' span starts a 40 s timer. Any other call starts no timer.
    Try
      If HasPreviewDialerCall Then
        If Agent.DialerCall IsNot Nothing AndAlso (Agent.DialerCall.Campaign IsNot Nothing) Then
          StartAlertingTimer(Agent.DialerCall.Campaign.MaxAlertingTime)
        End If
      End If

      If HasCallBackCall Then
        Select Case Conversation.ConversationType
          Case ConversationType.CallBack
            If Conversation.ACD.CallBack_RingTimeSpan = TimeSpan.Zero Then
              StartAlertingTimer(15)
            Else
              ' Auf ACD RingTime bounzen, fürs callack noch folowing Phone
              StartAlertingTimer(CInt(Conversation.ACD.CallBack_RingTimeSpan.TotalSeconds))
            End If
          Case ConversationType.WebCallBack
            If Conversation.ACD.WebCallBack_RingTimeSpan = TimeSpan.Zero Then
              StartAlertingTimer(15)
            Else
              ' Auf ACD RingTime bounzen, fürs callack noch folowing Phone
              StartAlertingTimer(CInt(Conversation.ACD.WebCallBack_RingTimeSpan.TotalSeconds))
            End If
          Case Else
            ' kein Timer
        End Select
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' start the alerting timer
  ''' </summary>
  ''' <param name="intervalInSeconds">the alerting interval</param>
  ''' <remarks></remarks>
  Private Sub StartAlertingTimer(intervalInSeconds As Integer)
    ' Converts seconds to milliseconds (30 gives 30000) and runs the timer once; setting Interval
    ' on a running timer restarts its countdown.
    Try
      Trace.Info("Start AlertingTimer with interval: ", intervalInSeconds, " seconds")
      AlertingTimer.AutoReset = False

      AlertingTimer.Interval = intervalInSeconds * 1000
      AlertingTimer.Start()
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Runs on a thread-pool thread when the ring limit passes. Predictive calls still ringing and
  ''' preview calls still alerting or knocking are hooked on and counted as ended by the caller.
  ''' Callbacks still alerting, knocking or busy are hooked on without changing CallerDisconnected.
  ''' </summary>
  Private Sub AlertingTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles AlertingTimer.Elapsed
    Try

      ' Linestate is read at the moment the timer fires; a line that went active in the meantime
      ' no longer matches, and is not hooked on.
      If (HasPredictiveDialerCall AndAlso Linestate = ChannelState.Ringing) _
          OrElse (HasPreviewDialerCall AndAlso (Linestate = ChannelState.Alerting Or Linestate = ChannelState.Knocking)) Then

        Trace.Info("Predictive/PreviewCall - AlertingTimer elapsed, hook on line.")
        Agent.Response_Agent_HookOn(Me)
        AlertingTimerElapsed = True
        CallerDisconnected = True
      End If

      If HasCallBackCall Then
        If Linestate = ChannelState.Alerting OrElse Linestate = ChannelState.Knocking OrElse
            Linestate = ChannelState.Busy Then
          Trace.Info("CallBack - AlertingTimer elapsed, hook on line.")
          Agent.Response_Agent_HookOn(Me)
          AlertingTimerElapsed = True
        End If
      End If

    Catch ex As Exception
      Trace.Error(ex)
    End Try

  End Sub

End Class
