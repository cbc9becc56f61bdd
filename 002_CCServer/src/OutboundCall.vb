' Base class for outbound calls that a campaign places: it tracks the call through its states,
' enforces the campaign's time limits, and tears the call down exactly once. The constructor adds
' the call to the shared ConversationAdminTasks.Conversations registry, sets default data, enters
' the start state and arms CheckTimer. SetState is the hub for every transition: it writes
' statistics, refreshes the trace head, clears or credits the agent, starts the conversation-time
' timers and broadcasts the new state. CheckTimer fires every 10 s, compares the time spent in the
' current state with campaign limits, and calls Unregister when one is exceeded. Unregister
' finalizes the call, removes it from the registry and clears Registered, which stops CheckTimer
' from being restarted.
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.ConversationMessaging
Imports wellevex

Public MustInherit Class OutboundCall
	Inherits Conversation
  ''' <summary>
  ''' A one-shot 10-second watchdog. AutoReset is turned off in the constructor, and
  ''' CheckTimer_Elapsed restarts it in its Finally block only while Registered is True. Runs of the
  ''' handler therefore never overlap, and the timer stops on its own after Unregister.
  ''' </summary>
  Protected WithEvents CheckTimer As New Timers.Timer(10000)

	''' <summary>
	''' Raised by Unregister once the call has been removed from the registry, and also by
	''' RaiseUnregister.
	''' </summary>
	Public Event OnUnregistered(Sender As Object)
  ''' <summary>
  ''' Raises OnUnregistered without changing state or removing the call, so listeners can be
  ''' notified while the call stays registered.
  ''' </summary>
  Public Sub RaiseUnregister()
    RaiseEvent OnUnregistered(Me)
  End Sub

  ''' <summary>
  ''' When set, Unregister calls its Finalizer with the reason, unless the reason is
  ''' CampaignNotActive.
  ''' </summary>
  Protected PowerDialerSession As PowerDialerSession

	''' <summary>
	''' Builds a call in the given start state and registers it under MyGUID. Failures are traced
	''' instead of thrown, and the Finally block marks the call Registered and arms CheckTimer even
	''' when construction failed or exited early. Because of this, the watchdog still runs and can
	''' unregister a half-built call.
	''' </summary>
	Public Sub New(PhoneCallID As String,
								 ContactType As ConversationType,
								 MyGUID As String,
								 MyCampaign As Campaign,
								 MyLanguage As GeneralDefinitions.Struct_Language,
								 StartState As GeneralEnums.ConversationState)

		Try

			Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.PowerDialerTraceFacility,
																				wellevex.Tracing.TraceSwitches.PowerDialerTraceSwitch,
																				GlobalElements.ServerVersion)
			' One-shot timers. They are started only when the call reaches Connected, and their
			' intervals are set in SetState.
			MaxConversationTimeReached.AutoReset = False
			WarnConversationTimeReached.AutoReset = False

			' The first head is built before ID and ConversationID are assigned; it is rebuilt
			' below once both are known.
			UpdateTraceHead()

			Campaign = MyCampaign
			Language = MyLanguage
      ConversationType = ContactType
			Trace.Info("Register phonecall in internal structures")
			Trace.Info("NEW")

			' The call becomes reachable through the shared registry before its start state is
			' set.
			Dim ModSafe As Boolean = ConversationAdminTasks.Conversations.TryAdd(MyGUID, Me)
			ID = MyGUID.ToString
			ConversationID = PhoneCallID

			UpdateTraceHead()

      ' On timeout the defaults and start state below are skipped, but Finally still registers the
      ' call and starts the watchdog.
      If TimedOut Then
        Exit Sub
      End If

			StartTime = ServerTime.Now
			AttachedData = New GeneralDefinitions.Struct_ConversationAttachedData
			ACD = Nothing
			VIPClass = New GeneralDefinitions.Struct_VIPClass
			' An ID of -1 marks that no VIP class is assigned; the conversation class below uses
			' the same marker.
			VIPClass.ID = -1
			ConversationClass = New GeneralDefinitions.Struct_ConversationClass
			ConversationClass.ID = -1

			' Reads the wrapup settings from the Campaign that was just assigned, so it must run
			' after Campaign is set.
			SetWrapup()

			Trace.Info("NEW outbound phonecall created")

      ' SetState writes statistics, broadcasts the state, and for a fax campaign starting in
      ' Initialized it unregisters at once.
      SetState(StartState, StartTime)


      ' Outbound calls ignore manual and calendar closing and do not close for holidays.
      ManualOpenOverrule = TriState.True
      CalendarOpenOverrule = TriState.True
      HolidayCloseOverrule = TriState.False

			Trace.Info("NEW takes ", (ServerTime.Now - StartTime).TotalMilliseconds, " ms")
		Catch ex As Exception
			Trace.Error(ex)
		Finally
			Try
				Registered = True
				If CheckTimer IsNot Nothing Then
					CheckTimer.AutoReset = False
					CheckTimer.Enabled = True
				End If
			Catch exi As Exception
				Trace.Error(exi)
			End Try
		End Try

	End Sub
  ''' <summary>
  ''' Copies the contact's call data, marks Title, FirstName and SurName as visible sender data, and
  ''' takes Recipient from the Phone element. Any exception is traced and the remaining steps are
  ''' skipped, so Recipient may keep its previous value.
  ''' </summary>
  Protected Sub InitAttachedData(CustomerData As GeneralDefinitions.Struct_Contact)
    Try
      Trace.Info("Init AttachedData")
      AttachedData = CustomerData.GetCallAttachedData

      AttachedData.DataElement("Title").IsVisible = True
      AttachedData.DataElement("Title").IsSenderData = True
      AttachedData.DataElement("FirstName").IsVisible = True
      AttachedData.DataElement("FirstName").IsSenderData = True
      AttachedData.DataElement("SurName").IsVisible = True
      AttachedData.DataElement("SurName").IsSenderData = True

      Recipient = AttachedData.DataElement("Phone").Value

    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub
  ''' <summary>
  ''' Tears down the call once, no matter how many callers or threads reach it. Each later stage
  ''' sits in its own Try, so a failure in one stage still lets registry removal, finalization,
  ''' event notification and the contact check run.
  ''' </summary>
  Public Overrides Sub Unregister(reason As UnregisterReason)
		Dim mystopwatch As DateTime
		Try
			' The flag is tested and set under the lock, so only the first caller gets past this
			' point; every other caller returns immediately.
			SyncLock UnregisterLock
				If Not isUnregistered Then
					Trace.Info("_Unregister started, called by ", (New StackFrame(1, True).GetMethod).Name,
										 ", reason: ", reason)
          _isUnregistered = True
        Else
          Exit Sub
        End If
      End SyncLock

      UnregisterReason = reason

      Try
        mystopwatch = ServerTime.Now

        Trace.Info("Unregister started")

        ' When the campaign is no longer active, the dialer session is left as it is rather than
        ' finalized.
        If PowerDialerSession IsNot Nothing AndAlso
           Not reason = UnregisterReason.CampaignNotActive Then
          PowerDialerSession.Finalizer(reason)
        End If

        If WasConnected Then
          If Agent IsNot Nothing Then
						' For dummy agents the line statistics are written here. A StandAlone
						' dummy gets an Inactive entry at teardown time, and every dummy except
						' EmailAgent, StandAlone included, gets a Busy entry starting from when
						' Connected was entered.
						If Agent.IsDummy Then
              If Agent.DummyType = GeneralEnums.DummyType.StandAlone Then
                Agent.CreateStatisticsEntriesForSwyxUser(Me, SwyxWareRelated.ChannelState.Inactive, mystopwatch, Nothing)
              End If
              If Agent.DummyType <> GeneralEnums.DummyType.EmailAgent Then
                Agent.CreateStatisticsEntriesForSwyxUser(Me, SwyxWareRelated.ChannelState.Busy, StateStartTime(GeneralEnums.ConversationState.Connected), Nothing)
              End If
            End If
          End If
        End If

				' SetState still sees the previous state here, so its statistics close that state
				' at mystopwatch before Finalized is broadcast.
				SetState(GeneralEnums.ConversationState.Finalized, mystopwatch)
				CreateStatistics(mystopwatch)

        SendMessagesToAll.SendAll(New MSG_Conversation_State() With {.GUID = GUID,
                                                                     .ChangeTime = mystopwatch,
                                                                     .State = GeneralEnums.ConversationState.Finalized})

        SendMessagesToAll.Response_Contact_Unregister_All(Me, mystopwatch)
      Catch ex As Exception
        Trace.Error(ex)
      End Try

			Try
        Try
          ' Registered is cleared in Finally even if removal throws. This makes the pending
          ' CheckTimer run skip its restart.
          ConversationAdminTasks.RemoveContact(Me)
				Catch ex As Exception
					Trace.Error(ex)
				End Try
			Finally
				Registered = False
			End Try

			Try
        ' FinalizeMe's own SetState(Finalized) does nothing, because the state was already set
        ' above. Its remaining work (tracking, DB write, timer disposal) still runs once.
        FinalizeMe()
        UnregisterTransferred()
      Catch ex As Exception
        Trace.Error(ex)
      End Try

      Try
        Try
          RaiseEvent OnUnregistered(Me)
          IndicatorEvaluatorAdminTasks.ContactEvaluators.RemoveSource(ID)
        Catch ex As Exception
          Trace.Error(ex)
        End Try
      Finally
        Try
          ' The global contact check runs on a pool thread, so Unregister, which may have been
          ' called from a timer handler, does not wait for it.
          Task.Factory.StartNew(Sub()
                                  Try
                                    GlobalElements.CheckContacts()
                                  Catch ex As Exception
                                    Trace.Error(ex)
                                  End Try
                                End Sub)
        Catch ex As Exception

        End Try
      End Try
    Catch ex As Exception
      Trace.Error(ex)
    End Try

  End Sub

  ''' <summary>
  ''' Builds a fixed-width trace prefix. State and Agent together are padded or cut to exactly 40
  ''' characters; for example, "Connected A7" (12 chars) gets 28 spaces, and anything over 40 is
  ''' truncated. Any failure falls back to "OutboundCall: ".
  ''' </summary>
  Public Sub UpdateTraceHead()
    Try
      Trace.Head = VellaTo.GeneralFunctions.OTOS(ConversationID) + " " +
                   VellaTo.GeneralFunctions.OTOS(ID) + " " +
                   VellaTo.GeneralFunctions.OTOS(ConversationType) + " " +
                   (VellaTo.GeneralFunctions.OTOS(State) + " " +
                    VellaTo.GeneralFunctions.OTOS(Agent)).PadRight(40, " "c).Substring(0, 40) + ": "
    Catch ex As Exception
      Trace.Error(ex)
      Trace.Head = "OutboundCall: "
    End Try
  End Sub

  ''' <summary>
  ''' Outbound calls are always eligible for escalation, whatever the check time or the current
  ''' qualifications.
  ''' </summary>
  Protected Friend Overrides Function ShouldBeEscalated(checkTime As DateTime, currentSkillQualification As Integer, currentLanguageQualification As Integer) As Boolean
    Return True
  End Function

  ''' <summary>
  ''' Takes the wrapup time and the manual-wrapup flag from the campaign. Without a campaign it only
  ''' traces an error and leaves both values as they are.
  ''' </summary>
  Protected Overrides Sub SetWrapup()
    Try
      If Campaign IsNot Nothing Then
        EffectiveWrapupTime = Campaign.WrapupTime
        ManualWrapup = Campaign.UseWrapup

        Trace.Info("EffectiveWrapupTime set to -> ", EffectiveWrapupTime)
        Trace.Info("ManualWrapup set to -> ", ManualWrapup)
      Else
        Trace.Error("Can not set wrapup properties. Campaign: -")
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Does nothing in this class; derived classes may override it.
  ''' </summary>
  Public Overridable Sub CreateDialerStatistics(PhoneClass As ContactClass)

  End Sub
  ''' <summary>
  ''' Guards FinalizeMe so that it does its work only once.
  ''' </summary>
  Private Finalized As Boolean = False
  ''' <summary>
  ''' Records final data and releases all three timers. The flag is set before any work is done, so
  ''' a re-entrant or second call returns at once, even if an earlier call failed partway.
  ''' </summary>
  Protected Sub FinalizeMe()
    Try
      If Finalized Then Exit Sub
      Finalized = True

      Trace.Info("FINALIZER")

      SetState(GeneralEnums.ConversationState.Finalized, ServerTime.Now)

      ' Tracking entries are written only for outbound fax calls, using the current
      ' Classification.
      If ConversationType = ConversationType.OutboundFax Then

        TrackingWriter.WriteEntries(Classification)
      End If

      WriteAttachedDataToDB()

      ' Stop is called before Dispose so that no further Elapsed events are queued from these
      ' timers.
      If CheckTimer IsNot Nothing Then
        CheckTimer.Stop()
        CheckTimer.Dispose()
      End If

      If WarnConversationTimeReached IsNot Nothing Then
        WarnConversationTimeReached.Stop()
        WarnConversationTimeReached.Dispose()
      End If

      If MaxConversationTimeReached IsNot Nothing Then
        MaxConversationTimeReached.Stop()
        MaxConversationTimeReached.Dispose()
      End If

      Trace.Info("FINALIZER TERMINATED")
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Watchdog for calls stuck in a pre-talk state. Each state has a limit in seconds, measured from
  ''' when that state was entered. Because the check runs only every 10 s, a call may stay up to
  ''' about 10 s past its limit. Example: with MaxAlertingTime 25, a call that entered Dialing just
  ''' before a tick is seen at about 10 s and 20 s, and is unregistered at about 30 s.
  ''' </summary>
  Private Sub CheckTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles CheckTimer.Elapsed
    Try
      Trace.Info("Check Phonecall state timeout for ", ConversationType, ", ", State)

      Select Case State
        Case GeneralEnums.ConversationState.Busy
          ' Busy, Dialing, Alerting, CustomerConnected and DialPending are limited by
          ' MaxAlertingTime.
          Trace.Info("Phonecall in Busy(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Busy)).TotalSeconds, ",", Campaign.MaxAlertingTime, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Busy)).TotalSeconds > Campaign.MaxAlertingTime Then
            Trace.Info("Phonecall too long in Busy(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Busy)).TotalSeconds, ",", Campaign.MaxAlertingTime, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongBusy)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.Initialized
          ' Initialized, AgentDialing and AgentAlerting are limited by MaxTransferTimeToAgent.
          Trace.Info("Phonecall in Initialized(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Initialized)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Initialized)).TotalSeconds > Campaign.MaxTransferTimeToAgent Then
            Trace.Info("Phonecall too long in Initialized(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Initialized)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongInitialized)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.Dialing
          Trace.Info("Phonecall in Dialing(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Dialing)).TotalSeconds, ",", Campaign.MaxAlertingTime, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Dialing)).TotalSeconds > Campaign.MaxAlertingTime Then
            Trace.Info("Phonecall too long in Dialing(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Dialing)).TotalSeconds, ",", Campaign.MaxAlertingTime, "), Unregister Servertime.Now")
            ' The measured dial duration is stored before Unregister, so the statistics written
            ' there can include it.
            CustomerLine_DialTime = ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Dialing)
            Unregister(UnregisterReason.TooLongDialing)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.Alerting
          Trace.Info("Phonecall in Alerting(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Alerting)).TotalSeconds, ",", Campaign.MaxAlertingTime, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Alerting)).TotalSeconds > Campaign.MaxAlertingTime Then
            Trace.Info("Phonecall too long in Alerting(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Alerting)).TotalSeconds, ",", Campaign.MaxAlertingTime, "), Unregister Servertime.Now")
            ' The alerting duration is stored for the same reason as the dial duration above.
            CustomerLine_AlertingTime = ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.Alerting)
            Unregister(UnregisterReason.TooLongAlerting)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.AgentSearching
          Trace.Info("Phonecall in AgentSearching(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentSearching)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, ")")
          ' The data and agent-search states get 5 s more than the transfer limit. Example: with
          ' MaxTransferTimeToAgent 30, a call still searching at 36 s is unregistered (36 > 35);
          ' at 33 s it is not.
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentSearching)).TotalSeconds > Campaign.MaxTransferTimeToAgent + 5 Then
            Trace.Info("Phonecall too long in AgentSearching(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentSearching)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent + 5, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongAgentSearching)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.DataAccepted
          Trace.Info("Phonecall in DataAccepted(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DataAccepted)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DataAccepted)).TotalSeconds > Campaign.MaxTransferTimeToAgent + 5 Then
            Trace.Info("Phonecall too long in DataAccepted(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DataAccepted)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent + 5, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongDataAccepted)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.DataSent
          Trace.Info("Phonecall in DataSent(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DataSent)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DataSent)).TotalSeconds > Campaign.MaxTransferTimeToAgent + 5 Then
            Trace.Info("Phonecall too long in DataSent(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DataSent)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent + 5, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongDataSent)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.CustomerConnected
          Trace.Info("Phonecall in CustomerConnected(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.CustomerConnected)).TotalSeconds, ",", Campaign.MaxAlertingTime, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.CustomerConnected)).TotalSeconds > Campaign.MaxAlertingTime Then
            Trace.Info("Phonecall too long in CustomerConnected(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.CustomerConnected)).TotalSeconds, ",", Campaign.MaxAlertingTime, "), Unregister Servertime.Now")
            ' There is no Exit Sub here, so the agent check below still runs. Any further
            ' Unregister call from it returns at the isUnregistered guard.
            Unregister(UnregisterReason.TooLongCustomerConnected)
          End If
        Case GeneralEnums.ConversationState.DialPending
          Trace.Info("Phonecall in DialPending(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DialPending)).TotalSeconds, ",", Campaign.MaxAlertingTime, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DialPending)).TotalSeconds > Campaign.MaxAlertingTime Then
            Trace.Info("Phonecall too long in DialPending(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.DialPending)).TotalSeconds, ",", Campaign.MaxAlertingTime, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongDialPending)
          End If
        Case GeneralEnums.ConversationState.AgentDialing
          Trace.Info("Phonecall in AgentDialing(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentDialing)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentDialing)).TotalSeconds > Campaign.MaxTransferTimeToAgent Then
            Trace.Info("Phonecall too long in AgentDialing(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentDialing)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongAgentDialing)
            Exit Sub
          End If
        Case GeneralEnums.ConversationState.AgentAlerting
          Trace.Info("Phonecall in AgentAlerting(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentAlerting)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, ")")
          If (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentAlerting)).TotalSeconds > Campaign.MaxTransferTimeToAgent Then
            Trace.Info("Phonecall too long in AgentAlerting(", (ServerTime.Now - StateStartTime(GeneralEnums.ConversationState.AgentAlerting)).TotalSeconds, ",", Campaign.MaxTransferTimeToAgent, "), Unregister Servertime.Now")
            Unregister(UnregisterReason.TooLongAgentAlerting)
            Exit Sub
          End If
        ' These states have no time limit. Connected is not listed at all; it is handled by the
        ' agent line check below.
        Case GeneralEnums.ConversationState.OutOfService
        Case GeneralEnums.ConversationState.AgentConnected
        Case GeneralEnums.ConversationState.Conference
        Case GeneralEnums.ConversationState.Consultation
        Case GeneralEnums.ConversationState.Chat
        Case GeneralEnums.ConversationState.OnHold
        Case GeneralEnums.ConversationState.Disconnected
        Case GeneralEnums.ConversationState.PostCallHandling
      End Select

      If Agent IsNot Nothing Then
        If State = GeneralEnums.ConversationState.Connected Then
          ' A non-dummy agent on an answered call whose line is in none of Busy, Active, Ringing,
          ' Calling or Inactive counts as having dropped it. Dummy agents are never checked here.
          If Not Agent.IsDummy AndAlso
             Agent.EffectiveLineState <> SwyxWareRelated.ChannelState.Busy AndAlso
             Agent.EffectiveLineState <> SwyxWareRelated.ChannelState.Active AndAlso
             Agent.EffectiveLineState <> SwyxWareRelated.ChannelState.Ringing AndAlso
             Agent.EffectiveLineState <> SwyxWareRelated.ChannelState.Calling AndAlso
             Not Agent.EffectiveLineState = SwyxWareRelated.ChannelState.Inactive Then
            Trace.Info("Phonecall connected but ", Agent, " has dummy state ", Agent.IsDummy, " and has linestate ", Agent.EffectiveLineState, ": Unregister call.")
            Unregister(UnregisterReason.AgentDroppedCall)
          End If
        End If
      End If

    Catch ex As Exception
      GlobalElements.CampaignTrace.Error(ex)
    Finally
      Try
        ' The timer is restarted only while the call is registered. Once Unregister has cleared
        ' Registered, this is the last run.
        If Registered Then
          If CheckTimer IsNot Nothing Then
            CheckTimer.Start()
          End If
        End If
      Catch ex As Exception
        Trace.Error(ex)
      End Try
    End Try

  End Sub

  ''' <summary>
  ''' The skill whose ID equals the campaign ID. It is Nothing when there is no campaign, when the
  ''' ID is 0 or less, or when the lookup throws.
  ''' </summary>
  Public Overrides ReadOnly Property FirstSkill As GeneralDefinitions.Struct_Skill
    Get
      Dim TargetSkill As GeneralDefinitions.Struct_Skill = Nothing
      Try
        If Campaign IsNot Nothing AndAlso
           Campaign.ID > 0 Then
          TargetSkill = SkillAdminTasks.GetSkill(Campaign.ID)
        End If
      Catch ex As Exception
        Trace.Error(ex)
      End Try
      Return TargetSkill
    End Get
  End Property

  ''' <summary>
  ''' The campaign's escalation settings, or Nothing when there is no campaign or reading them
  ''' fails.
  ''' </summary>
  Public Overrides ReadOnly Property EscalationConfiguration As GeneralDefinitions.EscalationConfiguration
    Get
      Try
        If Campaign IsNot Nothing Then
          Return Campaign.EscalationConfiguration
        End If
      Catch ex As Exception
        Trace.Error(ex)
      End Try
      Return Nothing
    End Get
  End Property

	''' <summary>
	''' True when any of the four delay settings is in effect. Example: DelayEscalation 0 with
	''' DelayEscalationPercentage 10 returns True; all zero returns False, as does a missing
	''' campaign or configuration.
	''' </summary>
	Public Overrides ReadOnly Property HasDelayedEscalation As Boolean
		Get
			If Campaign IsNot Nothing AndAlso
         Campaign.EscalationConfiguration IsNot Nothing Then
				Dim TargetEscalationConfiguration As GeneralDefinitions.EscalationConfiguration = Campaign.EscalationConfiguration
				If TargetEscalationConfiguration.DelayEscalation > 0 OrElse
           TargetEscalationConfiguration.DelayEscalationLongestWaitingCall > TimeSpan.Zero OrElse
           TargetEscalationConfiguration.DelayEscalationNumberWaitingCalls > 0 OrElse
           TargetEscalationConfiguration.DelayEscalationPercentage > 0 Then
					Return True
				End If
				TargetEscalationConfiguration = Nothing
			End If
			Return False
		End Get
	End Property

	''' <summary>
	''' Central state transition. Setting the current state again is a no-op, which makes repeated
	''' Finalized calls harmless. CreateStatistics runs while State still holds the old value, so
	''' statistics for the state being left close at changeTime.
	''' </summary>
	Public Overrides Sub SetState(value As GeneralEnums.ConversationState, changeTime As DateTime)

		If State = value Then Exit Sub
		Dim lastState As GeneralEnums.ConversationState = State

		Trace.Info("CSC: ", lastState, " => ", value)

		CreateStatistics(changeTime)

		MyBase.SetState(value, changeTime)

		UpdateTraceHead()

		Select Case (State)
			' Both end states run the classifier. Finalized can only be entered once, because of
			' the same-state check.
			Case GeneralEnums.ConversationState.Finalized, GeneralEnums.ConversationState.DialerError
				InvokeClassifier()
			Case GeneralEnums.ConversationState.Connected
        ' PickTime measures the time from creation to the first Connected only; a later reconnect
        ' does not change it.
        If Not WasConnected Then
          PickTime = ServerTime.Now - StartTime
          WasConnected = True
        End If
        If Agent IsNot Nothing Then
          ' A call that was answered clears the agent's rejected and missed counters.
          Agent.RejectedConversations = 0
          Agent.MissedConversations = 0
        End If
			Case GeneralEnums.ConversationState.AgentDisconnected
				' Leaving the agent, or moving into conference, consultation, chat or hold,
				' detaches the agent from this call.
				Agent = Nothing
			Case GeneralEnums.ConversationState.Initialized
			Case GeneralEnums.ConversationState.Alerting
			Case GeneralEnums.ConversationState.Conference,
			     GeneralEnums.ConversationState.Consultation,
			     GeneralEnums.ConversationState.Chat,
			     GeneralEnums.ConversationState.OnHold
				Agent = Nothing
			Case Else
		End Select

    Try
      If State = GeneralEnums.ConversationState.Connected Then
        If MaxConversationTimeReached IsNot Nothing AndAlso
           Campaign.MaxConversationTime > 0 Then
          ' Campaign limits are in seconds and timer intervals in milliseconds, so 600 becomes
          ' 600000. A limit of 0 leaves that timer off.
          MaxConversationTimeReached.Interval = Campaign.MaxConversationTime * 1000
          MaxConversationTimeReached.AutoReset = False
          MaxConversationTimeReached.Start()
        End If
        If WarnConversationTimeReached IsNot Nothing AndAlso
           Campaign.WarnConversationTime > 0 Then
          WarnConversationTimeReached.Interval = Campaign.WarnConversationTime * 1000
          WarnConversationTimeReached.AutoReset = False
          WarnConversationTimeReached.Start()
        End If
				' The warning message carries the remaining time. For example, a maximum of 600
				' and a warning at 540 give 60.
				MaxWarnDiff = Campaign.MaxConversationTime - Campaign.WarnConversationTime
      End If
    Catch ex As Exception
      GlobalElements.PowerDialerTrace.Error(ex)
    End Try

#Region "Send Server State Message"
		' Every transition that passes the same-state check is broadcast with the time the caller
		' supplied.
		SendMessagesToAll.SendAll(New MSG_Conversation_State() With {.GUID = ID,
																																 .State = State,
                                                                 .ChangeTime = changeTime})
#End Region

		' For a fax campaign, reaching Initialized means no agent connection was made, so the call
		' is unregistered from inside SetState.
		If value = GeneralEnums.ConversationState.Initialized Then
		  If Campaign.ConversationType = ConversationType.OutboundFax Then
        Unregister(UnregisterReason.FaxErrorNoAgentConnection)
      End If
    ElseIf value = GeneralEnums.ConversationState.Connected Then
		  ' Automatic recording starts only when the call becomes Connected from AgentConnected,
		  ' AgentAlerting or Alerting, not from any other prior state.
		  If lastState = GeneralEnums.ConversationState.AgentConnected OrElse
         lastState = GeneralEnums.ConversationState.AgentAlerting OrElse
         lastState = GeneralEnums.ConversationState.Alerting Then
		    If HasAutomaticRecording Then
		      StartRecording()
        End If
      End If
    End If

	End Sub

  ''' <summary>
  ''' Extends handling time by ExtendBy seconds and restarts the one-shot warning timer with that
  ''' interval. Zero or negative values change nothing.
  ''' </summary>
  Public Sub ExtendCallTime(ExtendBy As Integer)
    Try
      GlobalElements.PowerDialerTrace.Info("Extend Max ConversationTime by ", ExtendBy)
      If ExtendBy > 0 Then
        MaxHandlingTimeAdditionalTime = ExtendBy
        WarnHandlingTimeReached.Interval = ExtendBy * 1000
        WarnHandlingTimeReached.AutoReset = False
        WarnHandlingTimeReached.Start()
      End If
    Catch ex As Exception
      GlobalElements.PowerDialerTrace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' One-shot timer armed by SetState on Connected. It is stopped and disposed in FinalizeMe.
  ''' </summary>
  Private WithEvents MaxConversationTimeReached As New Timers.Timer

  ''' <summary>
  ''' Tells the connected agent that the maximum handling time is reached. If no agent is attached,
  ''' nothing is sent.
  ''' </summary>
  Private Sub MaxConversationTimeReached_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles MaxConversationTimeReached.Elapsed
    Try
      GlobalElements.PowerDialerTrace.Info("Max Conversation Time reached. Stop session and send Message")
      If Agent IsNot Nothing Then
        Agent.Response_Agent_Max_HandlingTime(Me)
      End If
    Catch Ex As Exception
      GlobalElements.PowerDialerTrace.Error(Ex)
    End Try
  End Sub

  Private WithEvents WarnConversationTimeReached As New Timers.Timer

  ''' <summary>
  ''' Tells the connected agent about the coming limit and passes the precomputed MaxWarnDiff. If no
  ''' agent is attached, nothing is sent.
  ''' </summary>
  Private Sub WarnConversationTimeReached_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles WarnConversationTimeReached.Elapsed
    Try
      GlobalElements.PowerDialerTrace.Info("Warn Conversation Time reached. Send Message")
      If Agent IsNot Nothing Then
        Agent.Response_Agent_Warn_HandlingTime(Me, MaxWarnDiff)
      End If
    Catch Ex As Exception
      GlobalElements.PowerDialerTrace.Error(Ex)
    End Try

  End Sub

	''' <summary>
	''' Wraps the agent in an AgentLoad tagged with this call's campaign, language and type, and
	''' hands it to the other AddAgentLoad overload. A null agent adds nothing.
	''' </summary>
	Protected Overrides Sub AddAgentLoad(Agent As Agent)
    Try
      Trace.Info("Add AgentLoad for ", Agent)
      If Agent IsNot Nothing Then
        AddAgentLoad(New AgentLoad(Agent,
                                   Campaign,
                                   Language,
                                   ConversationType))
      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Adds as responsible every logged-in agent who can receive this call and meets both the
  ''' campaign's minimum language and minimum skill qualification. Failing either check excludes the
  ''' agent. A missing campaign or escalation configuration throws, which is traced and ends the
  ''' loop early.
  ''' </summary>
  Public Sub CreateAgentList()
		Try
			Trace.Info("Get Agent List from ", AgentAdminTasks.GetLoggedInAgentCount)
			Dim Qualified As Boolean
			For Each Ag As Agent In AgentAdminTasks.GetLoggedInAgents
				If Ag.ConversationCanBeDispatchedToAgent(Me) Then
					Trace.Info("Check ", Ag)
					Dim languageQualification As Boolean = Ag.HasLanguageQualification(Me, Campaign.EscalationConfiguration.MinLanguageQualification)
					Dim skillQualification As Boolean = Ag.HasSkillQualification(Me, Campaign.EscalationConfiguration.MinSkillQualification)
					Trace.Info(Ag, " has language qualification: ", languageQualification, ", has skill qualification: ", skillQualification)
					Qualified = True
					If languageQualification = False Then Qualified = False
					If skillQualification = False Then Qualified = False
					If Qualified Then AddResponsibleAgent(Ag)
				Else
					Trace.Info("Conversation can NOT be dispatched to ", Ag)
				End If
			Next

			TraceResponsibleAgents()

		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

  ''' <summary>
  ''' Queues this call for a specific agent by storing a snapshot of its data in the global
  ''' QueueAwaiters. The dictionary value is the time of queuing. ToList copies the previously
  ''' connected agents, so later changes to this call's list do not affect the queued entry.
  ''' </summary>
  Public Sub QueuePrivate(From As GeneralDefinitions.Struct_Agent,
                          ToTarget As GeneralDefinitions.Struct_Agent,
                          ToSkill As GeneralDefinitions.Struct_Skill,
                          ToLanguage As GeneralDefinitions.Struct_Language)
    Try
      Dim qa As QueueAwaiter = New QueueAwaiter With {.From = From.ID,
                                                      .GUID = ConversationID,
                                                      .Target = ToTarget.ID.ToString(),
                                                      .Skill = ToSkill,
                                                      .Language = ToLanguage,
                                                      .AttachedData = AttachedData,
                                                      .Sender = Sender,
                                                      .Recipient = Recipient,
                                                      .ConversationType = ConversationType,
                                                      .PreviousConnectedAgents = PreviousConnectedAgents.ToList}
      ' The awaiter object itself is the key, so each call to this method adds a separate entry.
      GlobalElements.QueueAwaiters.TryAdd(qa, ServerTime.Now)

    Catch Ex As Exception
      GlobalElements.ServerTrace.Error(Ex)
    End Try

  End Sub

End Class
