' Manages an agent's activity (pause) and wrapup state: it changes the flags in the base class,
' runs the timers that end them, writes one statistics record per finished period and broadcasts
' each change to all clients. Most state changes are serialized on _actionLock, while the
' statistics writers each take their own smaller lock. Starting an activity ends any wrapup, and
' entering manual wrapup ends any dynamic wrapup and activity, so the agent is only ever in one of
' these states. Most entry points close by asking InboundConversationDistribution to hand out
' waiting conversations once the agent may be free again.
Imports VellaTo
Imports wellevex
Imports wellevex.Tracing
Imports wellevex.Messaging
Imports wellevex.DataFlow

Partial Public Class Agent
   Inherits GeneralDefinitions.Struct_Agent
   Implements IHandleMessage


#Region "Activity"

   ''' <summary>
   ''' Enters an activity unless the agent is already in that same activity type. Even when skipped,
   ''' the block after the Try still runs, so any open wrapup is ended whenever the agent is in an
   ''' activity.
   ''' </summary>
   Public Sub StartActivity(newActivityType As GeneralDefinitions.Struct_Activity, activator As GeneralEnums.ActionActivator, changeTime As DateTime)
      SyncLock _actionLock
         Try
            ' Switching from one activity type straight to another also counts as a start, which
            ' restarts the max activity timer for the new type.
            If (Not Activity OrElse Me.ActivityType <> newActivityType) Then
               SetActivity(True, changeTime, newActivityType)
               Trace.Info("Start activity.")
               _activityActivator = activator

               ' Reads Me.ActivityType after SetActivity rather than the newActivityType argument,
               ' and the same seconds value is sent in the broadcast below.
               Dim maxActivityTime As Integer = GetMaxActivityTime()
               StartMaxActivityTimer(maxActivityTime)

               SendMessagesToAll.Response_Agent_Activity_Changed_All(ID, Activity, newActivityType, changeTime, maxActivityTime,
                                                             ServerDataAdminTasks.MCCServerData.UseAgentReleaseAtPauseToLong)

               ' Escalation-skipping types change which agents count as qualified. Conversations
               ' with a delayed escalation that list this agent therefore recompute their best
               ' agent, and distribution is then run inside the lock.
               If (newActivityType IsNot Nothing AndAlso newActivityType.SkipInEscalation) Then
                  Parallel.ForEach(ConversationAdminTasks.Conversations.Values,
                     Sub(Conversation As Conversation)
                        Try
                           If (Conversation.HasDelayedEscalation AndAlso Conversation.ResponsibleAgents.ContainsKey(Me.ID.ToString())) Then
                              Conversation.UpdateBestAgentQualification()
                           End If
                        Catch ex As Exception
                           Trace.Error(ex)
                        End Try
                     End Sub)
                  InboundConversationDistribution.DistributeConversations()
               End If
            Else
               Trace.Info("Skip start activity.")
            End If
         Catch ex As Exception
            Trace.Error(ex)
         End Try

         ' The Wrapup getter ignores its arguments, so passing ByAgent here only picks the
         ' overload. The current wrapup is closed with the activator that started the activity.
         If (Me.Activity) Then
            TerminateDynamicWrapup(changeTime)
            If (Me.Wrapup(GeneralEnums.ActionActivator.ByAgent)) Then
               SetWrapup(False, changeTime, activator, Nothing)
            End If
         End If
         CheckAndSetIdleState()
      End SyncLock

      ' Runs outside _actionLock, so distribution does not hold the agent's lock.
      If (IsAvailableForAtLeastOneChannelType()) Then
         InboundConversationDistribution.DistributeConversations()
      End If
   End Sub

   ''' <summary>
   ''' Takes seconds. With 300 it stops any running countdown and fires once after 300000 ms, since
   ''' AutoReset is False. A value of 0 or less leaves the timer neither stopped nor restarted.
   ''' </summary>
   Private Sub StartMaxActivityTimer(maxActivityTime As Integer)
      Try
         If (maxActivityTime > 0) Then
            MaxActivityTimer.Stop()
            MaxActivityTimer.Interval = maxActivityTime * 1000
            MaxActivityTimer.AutoReset = False
            MaxActivityTimer.Start()
         End If
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Returns seconds, with 0 meaning no limit.
   ''' </summary>
   Private Function GetMaxActivityTime() As Integer
      Try
         ' An activity type with ID 0 or below always gets 0.
         If ((Me.ActivityType Is Nothing) OrElse (Me.ActivityType.ID > 0)) Then
            ' For a self-releasing break, the type's own Duration applies, capped by the global
            ' threshold when that option is on. With Duration 600 and threshold 300 the result is
            ' 300, and with Duration 200 it is 200.
            If (ServerDataAdminTasks.MCCServerData.BreakReactivate AndAlso (Me.ActivityType IsNot Nothing) AndAlso (Me.ActivityType.AutomaticRelease) AndAlso (Me.ActivityType.Duration > 0)) Then
               If (ServerDataAdminTasks.MCCServerData.UseAgentReleaseAtPauseToLong AndAlso (ServerDataAdminTasks.MCCServerData.AgentReleaseAtPauseToLongThreshold < Me.ActivityType.Duration)) Then
                  Return ServerDataAdminTasks.MCCServerData.AgentReleaseAtPauseToLongThreshold
               Else
                  Return Me.ActivityType.Duration
               End If
            Else
               ' Any other activity gets the global threshold when the option is on and the
               ' threshold is positive, and 0 otherwise.
               If (ServerDataAdminTasks.MCCServerData.UseAgentReleaseAtPauseToLong AndAlso (ServerDataAdminTasks.MCCServerData.AgentReleaseAtPauseToLongThreshold > 0)) Then
                  Return ServerDataAdminTasks.MCCServerData.AgentReleaseAtPauseToLongThreshold
               End If
            End If
         End If

         Return 0
      Catch ex As Exception
         Trace.Error(ex)
      End Try

      Return 0
   End Function

   ''' <summary>
   ''' Does nothing but trace when no activity is running. Idle-state checks and distribution still
   ''' run in every case, here inside the lock.
   ''' </summary>
   Public Sub StopActivity(activator As GeneralEnums.ActionActivator, activityStopTime As Date)
      SyncLock _actionLock
         Try
            If (Activity) Then
               ' Captured before SetActivity so the escalation check below uses the type the agent
               ' was in.
               Dim tempActivityType = ActivityType
               ' An activity started by something other than the agent is recorded with its
               ' original activator and LastMissedConversation, while an agent-started one uses
               ' the activator that stops it.
               If (_activityActivator <> GeneralEnums.ActionActivator.ByAgent) Then
                  writeActivityStatistics(_activityActivator, activityStopTime, LastMissedConversation)
               Else
                  writeActivityStatistics(activator, activityStopTime)
               End If

               SetActivity(False, activityStopTime, ActivityType)
               Trace.Info("Stop activity.")
               MaxActivityTimer.Stop()

               SendMessagesToAll.Response_Agent_Activity_Changed_All(ID, Activity, ActivityType, activityStopTime, 0, ServerDataAdminTasks.MCCServerData.UseAgentReleaseAtPauseToLong)

               If (tempActivityType IsNot Nothing AndAlso tempActivityType.SkipInEscalation) Then
                  Parallel.ForEach(ConversationAdminTasks.Conversations.Values,
                     Sub(Conversation As Conversation)
                        Try
                           If (Conversation.HasDelayedEscalation AndAlso Conversation.ResponsibleAgents.ContainsKey(Me.ID.ToString())) Then
                              Conversation.UpdateBestAgentQualification()
                           End If
                        Catch ex As Exception
                           Trace.Error(ex)
                        End Try
                     End Sub)
               End If
            Else
               Trace.Info("Skip stop activity.")
            End If
         Catch ex As Exception
            Trace.Error(ex)
         End Try
         CheckAndSetIdleState()

         If (IsAvailableForAtLeastOneChannelType()) Then
            InboundConversationDistribution.DistributeConversations()
         End If
      End SyncLock
   End Sub

#End Region


#Region "Wrapup"

   ''' <summary>
   ''' The getter ignores both arguments. The setter stamps the change with ServerTime.Now and
   ''' passes the activator and conversation on to SetWrapup.
   ''' </summary>
   Public Overloads Property Wrapup(Optional activator As GeneralEnums.ActionActivator = GeneralEnums.ActionActivator.ByAgent, Optional conversation As Conversation = Nothing) As Boolean
      Get
         Return MyBase.Wrapup()
      End Get
      Set(state As Boolean)
         SetWrapup(state, ServerTime.Now, activator, conversation)
      End Set
   End Property

   ''' <summary>
   ''' Turns manual wrapup on or off. Turning it on while already on first writes the open record at
   ''' changeTime and then starts a fresh one.
   ''' </summary>
   Friend Sub SetWrapup(state As Boolean, changeTime As DateTime, activator As GeneralEnums.ActionActivator, conversation As Conversation)
      Try
         SyncLock _actionLock
            Try
               ' Asking to leave wrapup when not in it is a no-op, and it also skips the
               ' distribution at the end.
               If (Not Wrapup() AndAlso Not state) Then
                  Exit Sub
               End If
               ' The manual wrapup limit applies only when the agent triggered it. With a
               ' configured 120 and ByAgent the value is 120 seconds (120000 ms for the timer),
               ' and with any other activator it is 0.
               Dim maxManualWrapupTime = If((activator = GeneralEnums.ActionActivator.ByAgent AndAlso ServerDataAdminTasks.MCCServerData.MaxManualWrapupTime > 0), ServerDataAdminTasks.MCCServerData.MaxManualWrapupTime, 0)

               If (state) Then
                  If (Wrapup()) Then
                     Trace.Info("Agent is already in manual wrapup")
                     WriteManualWrapupStatistics(changeTime)
                  End If

                  ' A running dynamic wrapup is replaced by the manual one. Its conversation is
                  ' taken over before WriteDynamicWrapupStatistics clears DynamicWrapupAction.
                  If (DynamicWrapupTimer.Enabled) Then
                     Try
                        Trace.Info("Agent is in dynamic wrapup")
                        If (conversation Is Nothing) Then
                           If (DynamicWrapupAction IsNot Nothing) Then
                              conversation = DynamicWrapupAction.Conversation
                           End If
                        End If
                     Catch ex As Exception
                        Trace.Error(ex)
                     End Try
                     StopDynamicWrapupTimer()
                     WriteDynamicWrapupStatistics(changeTime)
                  End If

                  StartMaxManualWrapupTimer(maxManualWrapupTime * 1000)

                  ' Created after any previous manual record was written above, because creating
                  ' it replaces that record.
                  SetManualWrapupAction(activator, conversation)
               Else
                  ' Leaving wrapup stops the limit timer before the record is closed, so the timer
                  ' cannot fire for a wrapup that has already ended.
                  If (Me.MaxManualWrapupTimer IsNot Nothing) Then
                     Me.MaxManualWrapupTimer.Stop()
                  End If
                  WriteManualWrapupStatistics(changeTime)
               End If

               ' The base flag changes only after the statistics are written, so the records still
               ' see the old WrapupStartTime.
               MyBase.SetWrapup(state, changeTime)

               CheckAndSetIdleState()

               Trace.Info("Wrapup set to -> ", state)

               SendMessagesToAll.SendToAll_AgentWrapupMessage(Me.ID, state, changeTime, maxManualWrapupTime)

            Catch ex As Exception
               Trace.Error(ex)
            End Try

            ' Checked outside the inner Try so that entering wrapup still ends dynamic wrapup and
            ' activity even if broadcasting failed.
            If (Wrapup()) Then
               TerminateDynamicWrapup(changeTime)
               TerminateActivity(activator, changeTime)
            End If
         End SyncLock
         ' Runs for both directions, outside the lock, so leaving wrapup can immediately hand the
         ' agent new work.
         If (IsAvailableForAtLeastOneChannelType()) Then
            InboundConversationDistribution.DistributeConversations()
         End If
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   Private Sub SetManualWrapupAction(activator As GeneralEnums.ActionActivator, conversation As Conversation)
      Try
         ManualWrapupAction = New AgentAction(Me, GeneralEnums.AgentActionType.WRAPUP, activator, conversation)
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

#End Region


#Region "Dynamic Wrapup"

   ''' <summary>
   ''' Starts a timed wrapup that needs no agent action. A zero or negative duration is only traced.
   ''' </summary>
   Public Sub StartDynamicWrapup(duration As TimeSpan, conversation As Conversation)
      Try
         Trace.Info("Start dynamic wrapup with duration ", duration, " s")

         If (duration > TimeSpan.Zero) Then
            SyncLock _actionLock
               Dim actionTime = ServerTime.Now

               Try
                  ' A second dynamic wrapup closes the first record at actionTime and replaces it,
                  ' so the new period starts from now rather than extending the old one.
                  If (Me.DynamicWrapupTimer.Enabled) Then
                     Trace.Info("Agent is already in dynamic wrapup")
                     StopDynamicWrapupTimer()
                     WriteDynamicWrapupStatistics(actionTime)
                  End If

                  ' With a duration of 30 s, WrapupUntil becomes actionTime + 30 s and the timer
                  ' below gets 30000 ms.
                  MyBase.SetDynamicWrapupUntil(actionTime, actionTime.Add(duration))

                  Trace.Info("WrapupUntil set to -> ", WrapupUntil)

                  SetDynamicWrapupAction(conversation)

                  SendMessagesToAll.SendToAll_WrapupDurationMessage(Me.ID, WrapupStartTime, duration)

               Catch ex As Exception
                  Trace.Error(ex)
               End Try

               ' Started outside the inner Try so the countdown still runs if recording or
               ' broadcasting failed.
               StartDynamicWrapupTimer(duration.TotalMilliseconds)

               CheckAndSetIdleState()

            End SyncLock
         End If
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Ends a dynamic wrapup early. It acts only while WrapupUntil still lies after wrapupStopTime.
   ''' </summary>
   Public Sub TerminateDynamicWrapup(wrapupStopTime As DateTime)
      SyncLock _actionLock
         Try
            If (WrapupUntil > wrapupStopTime) Then
               Trace.Info("Terminate dynamic wrapup")

               StopDynamicWrapupTimer()

               WriteDynamicWrapupStatistics(wrapupStopTime)

               ' Setting the end equal to wrapupStopTime makes a second call with the same time a
               ' no-op.
               MyBase.SetDynamicWrapupUntil(wrapupStopTime, wrapupStopTime)

               SendMessagesToAll.SendToAll_TerminateDynamicWrapupMessage(Me.ID, wrapupStopTime)

               ' Distribution runs inside _actionLock here.
               InboundConversationDistribution.DistributeConversations()
            End If
         Catch ex As Exception
            Trace.Error(ex)
         End Try
      End SyncLock
   End Sub

#End Region

#Region "Writing of Action statistics files"

   ''' <summary>
   ''' Replaces any previous dynamic record, so callers write the old one first, as
   ''' StartDynamicWrapup and SetWrapup do.
   ''' </summary>
   Private Sub SetDynamicWrapupAction(conversation As Conversation)
      Try
         ' A dynamic wrapup is always recorded with the ByServer activator.
         DynamicWrapupAction = New AgentAction(Me, GeneralEnums.AgentActionType.WRAPUP, GeneralEnums.ActionActivator.ByServer, conversation)
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Writes the dynamic record from WrapupStartTime to wrapupStopTime and then clears it. Later
   ''' calls write nothing until a new record is set, so each period is written at most once.
   ''' </summary>
   Private Sub WriteDynamicWrapupStatistics(wrapupStopTime As DateTime)
      Try
         SyncLock WriteDynamicWrapupStatisticsLock
            If (DynamicWrapupAction IsNot Nothing) Then
               Trace.Info("Write DynamicWrapupAction")
               DynamicWrapupAction.StartTime = WrapupStartTime
               DynamicWrapupAction.StopTime = wrapupStopTime
               GlobalElements.ActionWriter.WriteAgentAction(DynamicWrapupAction)
               DynamicWrapupAction = Nothing
            End If
         End SyncLock
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Same write-once pattern as the dynamic writer, for the manual wrapup record.
   ''' </summary>
   Private Sub WriteManualWrapupStatistics(wrapupStopTime As DateTime)
      Try
         SyncLock WriteManualWrapupStatisticsLock
            If (ManualWrapupAction IsNot Nothing) Then
               Trace.Info("Write ManualWrapupAction")
               ' An unset WrapupStartTime (the default DateTime) falls back to the current time,
               ' so the record never starts at the minimum date.
               ManualWrapupAction.StartTime = If((WrapupStartTime = Nothing), ServerTime.Now, WrapupStartTime)
               ManualWrapupAction.StopTime = wrapupStopTime
               GlobalElements.ActionWriter.WriteAgentAction(ManualWrapupAction)
               ManualWrapupAction = Nothing
            End If
         End SyncLock
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Records the finished activity as a Pause action spanning ActivityStartTime to
   ''' activityStopTime.
   ''' </summary>
   Private Sub writeActivityStatistics(activator As GeneralEnums.ActionActivator,
                                       activityStopTime As DateTime)
      Try
         SyncLock writeActivityStatisticsLock
            Dim action As New AgentAction(Me,
                                          GeneralEnums.AgentActionType.Pause,
                                          activator,
                                          Me.ActivityStartTime,
                                          activityStopTime)
            GlobalElements.ActionWriter.WriteAgentAction(action)
         End SyncLock
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Same Pause record with a conversation attached, used for activities the agent did not start.
   ''' </summary>
   Private Sub writeActivityStatistics(activator As GeneralEnums.ActionActivator,
                                       activityStopTime As DateTime,
                                       conversation As Conversation)
      Try
         SyncLock writeActivityStatisticsLock
            Dim action As New AgentAction(Me,
                                          GeneralEnums.AgentActionType.Pause,
                                          activator,
                                          Me.ActivityStartTime,
                                          activityStopTime,
                                          conversation)
            GlobalElements.ActionWriter.WriteAgentAction(action)
         End SyncLock
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

#End Region
#Region "Phone Call Relevant"

   ''' <summary>
   ''' The setter always stores the time, and only a time in the future is broadcast and scheduled.
   ''' </summary>
   Public Overrides Property UnavailableForPhoneCallUntil As DateTime
      Get
         Return MyBase.UnavailableForPhoneCallUntil
      End Get
      Set(time As DateTime)
         Try
            MyBase.UnavailableForPhoneCallUntil = time

            ' For a time 45.6 s ahead, clients get a Duration of 46 (CInt rounds) and the
            ' distribution timer gets 45600 ms.
            Dim remainingTime As Double = (time - ServerTime.Now).TotalSeconds
            If (remainingTime > 0) Then
               Trace.Info("UnavailableForPhoneCallUntil set to ->", time)

               Dim message As New VellaTo.AgentMessaging.MSG_Agent_UnavailableForPhoneCallDuration
               message.AgentID = Me.ID
               message.Duration = CInt(remainingTime)

               SendMessagesToAll.SendAll(message)

               ' When the block ends, distribution is retried so the agent can receive calls
               ' again.
               Me.StartDistributeConversationsTimer(remainingTime * 1000)
            End If

         Catch ex As Exception
            Trace.Error(ex)
         End Try
      End Set
   End Property

   ''' <summary>
   ''' Puts the agent into wrapup after a conversation, either manual or dynamic, depending on the
   ''' conversation.
   ''' </summary>
   Public Sub SetWrapOrBreak(conversation As Conversation)
      Try
         ' Proceeds only when the agent is not in an activity that disallows calls and the
         ' conversation exists. The conversation must also belong to this agent, or be an email,
         ' fax or web chat.
         If (Not InActivityWithCallsDisallowed() AndAlso
            (conversation IsNot Nothing) AndAlso
            (
               (Not ((Me IsNot conversation.Agent) AndAlso
                (Not conversation.IsEmail AndAlso Not conversation.IsFax))) OrElse
                 conversation.IsWebChat)
             ) Then

            Trace.Info("SetWrapOrBreak ", conversation, " with agent ", conversation.Agent)

            ' InfoAccessProgram and Undefined conversations never lead to wrapup.
            If (Not conversation.ConversationType = VellaTo.ConversationType.InfoAccessProgram AndAlso Not conversation.ConversationType = VellaTo.ConversationType.Undefined) Then
               ' Uses the setter's default ByAgent activator, so the configured manual wrapup
               ' limit applies.
               If (conversation.ManualWrapup) Then
                  Wrapup(, conversation) = True
               Else
                  ' wrapupTill is set from EffectiveWrapupTime even when no dynamic wrapup
                  ' follows.
                  wrapupTill = ServerTime.Now.AddSeconds(conversation.EffectiveWrapupTime)

                  If (conversation.EffectiveWrapupTime > 0 OrElse conversation.ClassificationForceTime > TimeSpan.Zero) Then
                     If (Not Wrapup()) Then
                        ' The longer of the two times wins. With EffectiveWrapupTime 20 and
                        ' ClassificationForceTime 45 s, the dynamic wrapup lasts 45 s. An agent
                        ' already in manual wrapup gets none.
                        Dim remainingTime = New TimeSpan(0, 0, CInt(Math.Max(conversation.EffectiveWrapupTime, conversation.ClassificationForceTime.TotalSeconds)))
                        StartDynamicWrapup(remainingTime, conversation)
                     End If

                  End If

               End If
            End If
         End If
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

#End Region


   ''' <summary>
   ''' Builds a one-line summary of the flags that decide whether the agent is idle, returning
   ''' "----" if building it fails.
   ''' </summary>
   Public Function TraceIdle(Optional AgentTraceHeader As String = "") As String
      Try
         Dim cField As String = Me.EffectiveLineState.ToString()
         Dim lField As String = String.Empty
         If Me.Lines IsNot Nothing Then
            For Each line As GeneralDefinitions.Line In Me.Lines.Values
               lField &= line.Linestate.ToString & ","
            Next
         End If
         ' Drops the trailing comma, so lines in states Active and Inactive read
         ' "Active,Inactive".
         If lField.Length > 1 Then lField = Mid(lField, 1, lField.Length - 1)
         ' The WrapupUntil field prints True while a dynamic wrapup end time is still in the
         ' future.
         Return String.Format("{0}Agent: {1} ActivityWithCallsDisallowed: {2} Wrapup: {3} WrapupUntil: {4} MarkInbound: {5} LineStates: {6}({7}) StateChanging: {8}", AgentTraceHeader, Me.Name, Me.InActivityWithCallsDisallowed, Me.Wrapup(), Me.WrapupUntil > wellevex.ServerTime.Now, Me.Marked, lField, cField, Me.StateChanging)
      Catch ex As Exception
         Trace.Error(ex)
      End Try
      Return "----"
   End Function

   Private Sub ClearData()
      Try
         Me.CurrentCampaignIDChangeTime = Nothing
         Me.LastMarkTime = Nothing
         Me.Lines.Clear()
         Me.Channels.Clear()

         Trace.Info("Cleared data")
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Traces each AgentLine with its state and conversation, only when info tracing is on. Other
   ''' line types are skipped.
   ''' </summary>
   Private Sub AgentTraceLines(Optional headEnd As String = "")
      Try
         If TraceSwitches.AgentTraceSwitch.TraceInfo Then
            If Me.Lines IsNot Nothing Then
               For Each line As AgentLine In Me.Lines.Values.OfType(Of AgentLine)
                  Trace.Info(headEnd, " ", line, " ", line.Linestate, "(", line.DisconnectReason, ") with ", line.Conversation)
               Next
            End If
         End If
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub

   ''' <summary>
   ''' Creates a channel of the given type, registers it under its ID and announces it to all
   ''' clients. Nothing is returned if any step throws.
   ''' </summary>
   Public Overloads Function AddChannel(conversationType As ConversationType) As Channel
      Try
         Dim channel As New Channel(Me, conversationType)
         If channel IsNot Nothing Then
            Me.Channels.Add(channel.ID, channel)
            Dim message As New VellaTo.AgentMessaging.MSG_Agent_AddChannel With {.AgentID = ID, .ChannelID = channel.ID, .ChannelType = channel.ChannelType}
            SendMessagesToAll.SendAll(message)
            Return channel
         End If
      Catch ex As Exception
         ' Errors are traced only when the switch level is exactly Error.
         If TraceSwitches.AgentTraceSwitch.Level = TraceLevel.Error Then
            Trace.Error(ex)
         End If
      End Try

      Return Nothing
   End Function

   Public Overloads Function GetChannelWithID(channelID As String) As Channel
      Try
         ' TryCast gives Nothing when the base lookup returns something that is not a Channel.
         Return TryCast(MyBase.GetChannelWithID(channelID), Channel)
      Catch ex As Exception
         Trace.Error(ex)
      End Try

      Return Nothing
   End Function

   Public Function GetChannelWithInboundConversation(inboundConversation As InboundConversation) As Channel
      Try
         If (inboundConversation IsNot Nothing) Then
            ' Lines are matched by reference, a mail's channel (no line) by its conversation. The first channel
            ' found wins, and a missing conversation gives Nothing.
            Dim channel = ChannelValues.Where(Function(ch) ch.Conversation Is inboundConversation OrElse ch.Lineinstances IsNot Nothing AndAlso
                                                            (From li In ch.Lineinstances.Values
                                                          Let line = TryCast(li, AgentLine)
                                                          Where line.Conversation Is inboundConversation
                                                          Select line).Any()).FirstOrDefault()

            If (channel IsNot Nothing) Then
               Trace.Verbose(channel, " found with ", inboundConversation)
            End If

            Return channel
         End If
      Catch ex As Exception
         Trace.Error(ex)
      End Try

      Return Nothing
   End Function

   ''' <summary>
   ''' Unlike GetChannelWithInboundConversation, this matches only through AgentLine conversations,
   ''' by reference, and the first matching channel wins.
   ''' </summary>
   Public Function GetChannelWithConversation(Conversation As Conversation) As Channel
      Try
         If (Conversation IsNot Nothing) Then
            Dim channel = ChannelValues.Where(Function(ch) ch.Lineinstances IsNot Nothing AndAlso
                                                            (From li In ch.Lineinstances.Values
                                                          Let line = TryCast(li, AgentLine)
                                                          Where line.Conversation Is Conversation
                                                          Select line).Any()).FirstOrDefault()

            If (channel IsNot Nothing) Then
               Trace.Verbose(channel, " found with ", Conversation)
            End If

            Return channel
         End If
      Catch ex As Exception
         Trace.Error(ex)
      End Try

      Return Nothing
   End Function

   ''' <summary>
   ''' Returns Nothing also when the stored line is not an AgentLine.
   ''' </summary>
   Friend Function TryGetAgentLine(ID As String) As AgentLine
      Try
         Return TryCast(Lines.TryGetValue(ID), AgentLine)
      Catch ex As Exception
         Trace.Error(ex)
      End Try

      Return Nothing
   End Function

   ''' <summary>
   ''' Reports the state of the first non-Inactive line in dictionary order. It gives Inactive when
   ''' there are no lines, when all lines are Inactive or on error.
   ''' </summary>
   Public ReadOnly Property EffectiveLineState As SwyxWareRelated.ChannelState
      Get
         Try
            If (Me.Lines IsNot Nothing) Then
               For Each line As GeneralDefinitions.Line In Lines.Values
                  If (line.Linestate <> SwyxWareRelated.ChannelState.Inactive) Then
                     Return line.Linestate
                  End If
               Next
            Else
               Return SwyxWareRelated.ChannelState.Inactive
            End If
         Catch ex As Exception
            Trace.Error(ex)
         End Try

         Return SwyxWareRelated.ChannelState.Inactive
      End Get
   End Property

   ''' <summary>
   ''' Post queues the line for LineStateActionBlock's handler, so the new state is applied
   ''' asynchronously after this returns.
   ''' </summary>
   Public Sub ChangeLineState(NewLine As GeneralDefinitions.Line)
      Try
         Me.LineStateActionBlock.Post(NewLine)
      Catch ex As Exception
         Trace.Error(ex)
      End Try
   End Sub
End Class
