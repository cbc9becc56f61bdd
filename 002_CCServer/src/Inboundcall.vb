' Represents one inbound phone conversation in the server and answers the request messages that
' arrive on its own TCP connection. Incoming messages enter through the interface HandleMessage,
' which picks a typed handler by the message's exact runtime type. Registration runs first:
' Register sets up the sender, state, skill, language and cluster member, then decides whether the
' call is tied to a virtual conversation, a pending private or skill/language queue awaiter, or
' neither. QueueContact then puts the call into the ACD queue and starts distribution. PBX
' transfer-state messages move the call between Alerting, Connected and Waiting, and queueVirtual
' can swap the live call for a virtual callback or dial-in conversation.
Imports System.Net.Sockets
Imports wellevex
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.CallMessaging
Imports VellaTo.ConversationMessaging
Imports VellaTo.CommunicationMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.ACDMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex.Versioning
Imports System.Threading


''' <summary>
''' Serialized through the base type only, so a serialized Inboundcall carries just the members the
''' base contract declares. The class is both the conversation and the message handler for its
''' connection, so every state change it makes can be reported straight back over SendMessage.
''' </summary>
<ProtoBuf.ProtoContract>
<ProtoBuf.ProtoSerializeInheritedAsBase>
Public Class Inboundcall
	Inherits InboundConversation
	Implements IHandleMessage

	''' <summary>
	''' Filled by Register when a matching virtual conversation already exists for this sender,
	''' skill and language. A VirtualQueued registration then passes it on to QueueContact.
	''' </summary>
	Private VirtualContact As InboundConversation = Nothing

	''' <summary>
	''' A non-null socket gets its own TCP connection, and StartMessaging hands Me in as the
	''' handler, so later messages on that socket reach HandleMessage. UpdateTraceHead runs after
	''' ConversationType is set so that trace output already shows the type.
	''' </summary>
	Public Sub New(ByVal Socket As Socket)
		ConversationType = VellaTo.ConversationType.InboundCall
		UpdateTraceHead()
		If Socket IsNot Nothing Then
			TCPConnection = New wellevex.Messaging.TCPConnection("MSG-SRV-ACD:", wellevex.Tracing.TraceSwitches.ACDMessagingTraceSwitch, GlobalElements.ServerTrace.Head, Socket)
			TCPConnection.StartMessaging(Me)
		End If
	End Sub

	''' <summary>
	''' Builds a conversation with no TCP connection. AddCallInVirtualQueue uses it to create
	''' CallBack and DialIn copies, which are then filled in field by field.
	''' </summary>
	Public Sub New(ByVal ContactType As VellaTo.ConversationType)
		ConversationType = ContactType
		UpdateTraceHead()
	End Sub

#Region "Implementation"

	''' <summary>
	''' Hook called by the base class on each state change. Only the Waiting and Connected targets
	''' are handled here. Any exception is traced and swallowed, so a failing step never stops the
	''' state change itself.
	''' </summary>
	Protected Overrides Sub OnStateChanged(ByVal oldConversationState As GeneralEnums.ConversationState, ByVal newConversationState As ConversationState)
		Dim maxConversationTime As Double = 0
		Dim warnConversationTime As Double = 0
		Try
			Dim curTime As DateTime = ServerTime.Now
			Select Case newConversationState

				' A callback that falls back from Connected to Waiting is parked again. Its next
				' attempt is pushed into the future by the ACD's idle time span, and
				' DispatchToAgentAllowed refuses it until CallBackStartTime has passed. Example:
				' an idle span of 300 s at 10:00:00 gives a next attempt at 10:05:00.
				Case ConversationState.Waiting
					Select Case ConversationType
						Case VellaTo.ConversationType.CallBack
							If oldConversationState = ConversationState.Connected Then
								CallBackStartTime = curTime.Add(ACD.CallBack_AttemptIdleTimeSpan)

								MyBase.SetState(ConversationState.VirtualCallBack, curTime)
							End If
						Case VellaTo.ConversationType.WebCallBack
							If oldConversationState = ConversationState.Connected Then
								CallBackStartTime = curTime.Add(ACD.WebCallBack_AttemptIdleTimeSpan)

								MyBase.SetState(ConversationState.VirtualCallBack, curTime)
							End If
					End Select
				' Only phone-like types (InboundCall, CallBack, DialIn) take the ACD handling
				' limits. They also push the current recording permission to the connected agent.
				' Every other type keeps both limits at 0, so no timers start for it.
				Case GeneralEnums.ConversationState.Connected
					If ACD IsNot Nothing Then
						Select Case ConversationType
							' The Math.Max against the local 0 clamps negative configured values
							' to 0, and a limit of 0 means no timer is started below.
							Case ConversationType.InboundCall, ConversationType.CallBack, ConversationType.DialIn
								' Determine maxconversationtimes
								maxConversationTime = Math.Max(ACD.PhoneCallMaxHandlingTime, maxConversationTime)
								warnConversationTime = Math.Max(ACD.PhoneCallWarnHandlingTime, warnConversationTime)
								Agent.SendMessage(New MSG_InboundCall_Recording_Permission() With {.GUID = GUID, .RecordingPermitted = RecordingPermitted})
							Case Else

						End Select
					End If

					' Coming back from WaitOrganizeConsult skips timer setup, so the handling
					' timers started at the first connect keep running and are not restarted by a
					' consult.
					If oldConversationState <> ConversationState.WaitOrganizeConsult Then
						' Set timers for  handle timeout,
						If maxConversationTime > 0 Then
							' The timer property is read once into a local, so the null check and
							' the following calls use the same instance. A timer that was disposed
							' in the meantime only logs a warning.
							Dim MaxHandlingTimer = MaxHandlingTimeReached
							If MaxHandlingTimer IsNot Nothing Then
								Try
									' The limits are in seconds and the timer interval is in
									' milliseconds. Example: 600 s gives 600000 ms. AutoReset
									' False makes the timer fire once.
									MaxHandlingTimer.Interval = maxConversationTime * 1000
									MaxHandlingTimer.AutoReset = False
									MaxHandlingTimer.Start()
								Catch ex As ObjectDisposedException
									Trace.Warning("Conversation MaxHandlingTimer disposed, not started")
								Catch ex As Exception
									Trace.Error(ex)
								End Try
							End If
						End If
						If warnConversationTime > 0 Then
							Dim WarnHandlingTimer = WarnHandlingTimeReached
							If WarnHandlingTimer IsNot Nothing Then
								Try
									WarnHandlingTimer.Interval = warnConversationTime * 1000
									WarnHandlingTimer.AutoReset = False
									WarnHandlingTimer.Start()
								Catch ex As ObjectDisposedException
									Trace.Warning("Conversation WarnHandlingTimer disposed, not started")
								Catch ex As Exception
									Trace.Error(ex)
								End Try
							End If
						End If
						' Seconds between the warning and the hard limit. Example: a maximum of
						' 600 and a warning of 480 give 120. When no warning is set, the result is
						' 600 - 0 = 600.
						MaxWarnDiff = CInt(maxConversationTime - warnConversationTime)
					End If
					' Automatic recording starts only on the move from an alerting state into
					' Connected, so reconnects from other states do not start a second recording.
					If oldConversationState = ConversationState.Alerting OrElse oldConversationState = ConversationState.AlertingConsult Then
						If HasAutomaticRecording() Then
							StartRecording()
						End If
					End If
			End Select
		Catch ex As Exception
			Trace.Error(ex)
		End Try

	End Sub

	''' <summary>
	''' Puts the registered call into its ACD queue. It runs only while AgentlistCreated is false,
	''' so a call already given an agent list (for example by a private queue awaiter) makes this a
	''' no-op. The Finally blocks always stamp QueueTime and PriorityChangeTime with the same
	''' curTime, even when queuing fails.
	''' </summary>
	Public Sub QueueContact(ByVal PreferredExtensions As String, Optional ByVal OptionalVirtualContact As InboundConversation = Nothing)
		If Not AgentlistCreated Then
			Dim curTime As DateTime = ServerTime.Now
			Try
				Try
					If ConversationType <> ConversationType.CallBack Then
						' Records this call's recipient as the target for its cluster offset,
						' skill and language. Callbacks are excluded. The other agents are told
						' only when AddOrUpdate returns True.
						If Language IsNot Nothing AndAlso ACD IsNot Nothing AndAlso SkillAdminTasks.Skills.ContainsKey(ACD.ID) Then
							Trace.Info("Skill and Language OK, store target ", Recipient, " to SkillLanguageMatrix for PBX/Skill/Language[", PBXOffset, ",", ACD.Name, ",", Language.Name, "]")
							' AddOrUpdate is keyed on PBXOffset, while the broadcast below sends
							' PBXClusterMember.Offset as ClusterID. The broadcast falls back to 0
							' when no cluster member was found during Register.
							If GlobalElements.SkillLanguageTargets.AddOrUpdate(PBXOffset, SkillAdminTasks.Skills(ACD.ID), Language, Recipient) Then
								Trace.Info("Skill and Language OK, target updated/added is ", Recipient)
								Trace.Verbose("Updated Matrix::", GlobalElements.SkillLanguageTargets)

								Dim msg As New SkillLanguageTargetsClass.Messages.MSG_Agent_SkillLanguageTargetUpdate
								With msg
									If PBXClusterMember IsNot Nothing Then
										.ClusterID = PBXClusterMember.Offset
									Else
										.ClusterID = 0L
									End If
									.SkillID = ACD.ID
									.LanguageID = Language.ID
									.Target = Recipient
								End With
								CCServer.SendMessagesToAll.Agent_SendAll(msg)
							End If
						End If
					End If
				Catch ex As Exception
					Trace.Error(ex)
				End Try
				Trace.Info("QueueContact")
				FirstExtensions = PreferredExtensions
				' Callbacks skip the virtual-contact merge, so a CallBack conversation is never
				' joined with another virtual conversation here.
				If Not ConversationType = ConversationType.CallBack Then
					HandleVirtualContact(OptionalVirtualContact)
				End If
				' A call that already finished during registration is not queued. Its Finished
				' state is sent back over the connection instead.
				If Not State = ConversationState.Finished Then
					' Banned senders skip all class, timing and queue setup and are not handed to
					' an agent. They still get QueueTime and positioning in the Finally block, but
					' no distribution.
					If Not SenderIsBanned Then
						' Virtual conversations keep the VIP and contact class copied from the
						' call they were made from, so only real calls work these classes out
						' again.
						If Not IsVirtual Then
							SetVIPClass()
							SetContactClass()
						End If

						SetMaxWaitTime()
						SetWrapup()
						SetOpen()

						' HasACDOpen depends on the open state and overrules worked out by SetOpen
						' just before, so SetOpen must run first. The call joins the ACD's queue
						' only if neither the waiting-count limit nor the expected-wait limit
						' rejects it.
						If HasACDOpen Then
							If ACD IsNot Nothing Then
								Try
									If Not CheckIfTooManyConversationsAreWaiting(ACD) AndAlso Not CheckIfTooLongWaitingIsExpected(ACD) Then
										ACD.AddQueuedContact(Me)

										Trace.Info("Contact transferred OK")
									End If
								Catch ex As Exception
									Trace.Error(ex)
								End Try
							End If
							' The handling limits are copied whenever the ACD is open, even if the
							' queue checks above rejected the call.
							If ACD IsNot Nothing Then
								MaxConversationTime = ACD.PhoneCallMaxHandlingTime
								WarnConversationTime = ACD.PhoneCallWarnHandlingTime
							End If
						End If
						UpdateAgentList()

						CheckIfAgentAvailable()
					Else

					End If
				Else
					SendState(ConversationState.Finished, curTime)
				End If
			Catch ex As Exception
				Trace.Error(ex)
			Finally
				' Positioning and distribution run even when queuing threw. A closed ACD skips
				' both, so a call to a closed ACD keeps QueueTime but is not positioned here.
				Try
					QueueTime = curTime

					If HasACDOpen Then
						PositionInboundContact(Me, True)

						If Not SenderIsBanned Then
							DistributeConversations()
						End If

						If ACD IsNot Nothing Then
							ACD.UpdateTimes()
						End If
					End If


				Catch ex As Exception
					Trace.Error(ex)
				Finally
					' Set last and in its own Finally, so it holds the queue time even when
					' positioning or distribution fails.
					PriorityChangeTime = curTime
				End Try
			End Try
		End If
	End Sub

	''' <summary>
	''' Sets Sender at most once: a later call with a different number only traces. If the number
	''' belongs to an agent account reachable by this contact, the agent's extension is stored
	''' instead of the raw number, and Return skips the plain-number fallback.
	''' </summary>
	Private Sub SetSender(ByVal Number As String)
		Try
			If String.IsNullOrEmpty(Sender) Then
				Trace.Info("SetSender ", Number, ", PBXOffset: ", CStr(PBXOffset))
				Dim targetAgent As Struct_Agent = AgentAdminTasks.GetAgentForContactWithNumber(Me, Number)
				If targetAgent IsNot Nothing Then
					Trace.Info("SetSender,  PBXUser ", targetAgent, " found with PBX ", PBXOffset, ", number ", Number, " and extension ", targetAgent.Extension)
					' ToString on the extension is tested, so an agent whose extension renders as
					' empty falls through and the raw number is used.
					If Not String.IsNullOrEmpty(targetAgent.Extension.ToString) Then
						Sender = targetAgent.Extension.ToString
						Return
					End If
				End If
				Sender = Number
			Else
				Trace.Info("Sender will not be set to ", Number, ". Sender is already set to ", Sender)
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	''' <summary>
	''' Registration steps for a new call, in order: sender, position, connection name, trace head,
	''' start time and Waiting state, cleared overrules, contact registration and broadcast, skill,
	''' language, cluster member, then queue routing. The result tells
	''' HandleMessage(MSG_Conversation_Register) how to continue.
	''' </summary>
	Private Function Register(ByVal sender As String, ByVal pbxOffset As Long, ByVal skillName As String, ByVal languageName As String) As RegistrationState
		' Starts at -1, which is the result returned if an exception happens before routing is
		' decided.
		Dim RegState As RegistrationState = -1
		Try
			Try
				' Sender must be set before anything else, because TryRegisterAwaiter and
				' FindVirtualConversation both look up by it.
				SetSender(sender)
				PositionInboundContact(Me, False)

				If TCPConnection IsNot Nothing Then
					TCPConnection.Name = "Inbound " & OTOS(ConversationID)
				End If

				UpdateTraceHead()
				StartTime = ServerTime.Now
				MyBase.SetState(ConversationState.Waiting, StartTime)

				' Overrule values from any earlier use are cleared: TriState.UseDefault and -1
				' both mean "use the ACD configuration". Later overrule messages set them again.
				ManualOpenOverrule = TriState.UseDefault
				CalendarOpenOverrule = TriState.UseDefault
				HolidayCloseOverrule = TriState.UseDefault
				WrapupTimeOverrule = -1
				MaxWaitTimeOverrule = -1

				ConversationAdminTasks.AddContact(Me)
				' Contact register meldig naar Agenten sturen
				SendAll_InboundContactRegisterMessage(Me)
				AddSkill(skillName)
				AddLanguage(languageName)

				' Picks the first cluster member whose Offset equals the PBX offset from the
				' request. If none matches, PBXClusterMember stays unset, and QueueContact later
				' sends ClusterID 0.
				For Each s As VellaTo.GeneralDefinitions.Struct_PBXClusterMember In ServerDataAdminTasks.MCCServerData.PBXClusterMembers
					If s.Offset = pbxOffset Then
						PBXClusterMember = s
						Exit For
					End If
				Next

				Trace.Info("Successfully registered")

				' A waiting virtual conversation for the same sender, skill and language takes
				' priority over any queue awaiter. In that case TryRegisterAwaiter is never
				' called.
				VirtualContact = InboundConversationDistribution.FindVirtualConversation(sender, Skill, Language)

				If VirtualContact IsNot Nothing Then
					RegState = RegistrationState.VirtualQueued
				Else
					RegState = TryRegisterAwaiter()
				End If

			Catch ex As Exception
				Trace.Error(ex)
			Finally
				' IsRegistered is set in Finally, so the call counts as registered even when a
				' step above threw.
				IsRegistered = True
			End Try
		Catch ex As Exception
			Trace.Error(ex)
		Finally
			' A private-queue registration starts distribution here, and
			' HandleMessage(MSG_Conversation_Register) distributes again after it replies.
			If RegState = RegistrationState.PrivateQueue Then
				InboundConversationDistribution.DistributeConversations()
			End If
		End Try

		Return RegState
	End Function
	''' <summary>
	''' Looks for a pending awaiter only when the sender number belongs to a logged-in agent, that
	''' is, when an agent dialed in to hand over a call. The awaiter's exact type chooses the
	''' overload, because GetType Is matches only the exact class and not subclasses. With no agent
	''' or no awaiter the result stays UnKnown.
	''' </summary>
	Private Function TryRegisterAwaiter() As RegistrationState
		Dim RegState As RegistrationState = RegistrationState.UnKnown

		Dim queueingAgent As Agent = AgentAdminTasks.GetLoggedinAgentWithPhoneNumber(Sender)

		If queueingAgent IsNot Nothing Then
			Trace.Info("Queue called by an agent")
			' Register Awaiter
			Dim queueAwaiter As Awaiter = GetQueueAwaiter(queueingAgent)
			If queueAwaiter IsNot Nothing Then
				Trace.Info("Queue awaiter found")
				If queueAwaiter.GetType Is GetType(QueueAwaiter) Then
					Dim qAwaiter As QueueAwaiter = TryCast(queueAwaiter, QueueAwaiter)
					If qAwaiter IsNot Nothing Then
						RegState = Queue_Awaiter(qAwaiter)
					End If
				ElseIf queueAwaiter.GetType Is GetType(SkillLanguageQueueAwaiter) Then
					Dim sawaiter As SkillLanguageQueueAwaiter = TryCast(queueAwaiter, SkillLanguageQueueAwaiter)
					If sawaiter IsNot Nothing Then
						RegState = Queue_Awaiter(sawaiter)
					End If
				End If
			End If
		End If
		' A skill/language transfer changes the routing data, so the agent list is rebuilt.
		' Queue_Awaiter has already done this once.
		If RegState = RegistrationState.SkillLanguageTransfer Then
			UpdateAgentList()
		End If

		Return RegState
	End Function

	''' <summary>
	''' Copies the waiting call's data from the awaiter onto this call: earlier agents, attached
	''' data, sender and recipient, skill, language, type and recording permission. The awaiter is
	''' deleted first, so it can be used only once. Agents are told about the new permission and
	''' type, and the conversation named by the awaiter's GUID is then closed.
	''' </summary>
	Private Sub Queue_BaseAwaiter(ByVal Awaiter As Awaiter)
		Try
			DeletAwaiter(Awaiter)

			If Awaiter.PreviousConnectedAgents IsNot Nothing Then
				PreviousConnectedAgents.Fill(Awaiter.PreviousConnectedAgents)
			End If

			If Awaiter.AttachedData IsNot Nothing Then
				AttachedData = Awaiter.AttachedData
			End If
			If Not String.IsNullOrEmpty(Awaiter.Sender) Then
				Sender = Awaiter.Sender
			End If
			If Not String.IsNullOrEmpty(Awaiter.Recipient) Then
				Recipient = Awaiter.Recipient
			End If
			If Awaiter.Skill IsNot Nothing Then
				Trace.Info("Queue Awaiter for Skill/Language transfer found with target skill = " & Awaiter.Skill.Name)
				AddSkill(Awaiter.Skill.ID)
			End If

			If Awaiter.Language IsNot Nothing Then
				Trace.Info("Queue Awaiter for Skill/Language transfer found with target language = " & Awaiter.Language.Name)
				Language = Awaiter.Language
			End If
			WasConnected = True

			' A callback being handed over becomes a plain inbound call, and any other awaiter
			' type is taken over as it is. The tracking entries and all clients are then told the
			' new type.
			If Awaiter.ConversationType = ConversationType.CallBack Then
				ConversationType = ConversationType.InboundCall
			Else
				ConversationType = Awaiter.ConversationType
			End If
			RecordingPermitted = Awaiter.RecordingPermitted

			Dim msg As New MSG_InboundCall_Recording_Permission()
			msg.RecordingPermitted = RecordingPermitted
			msg.GUID = GUID
			Trace.Verbose("Update RecordConversationAllowed: " & msg.RecordingPermitted & " for conversation " & msg.GUID)

			Agent_SendAll(msg)

			TrackingWriter.UpdateEntriesConversationType(ConversationType)
			Dim msgType As New MSG_Conversation_ConversationType
			msgType.GUID = GUID
			msgType.Type = ConversationType
			SendAll(msgType)

			Dim waitingConversation As Conversation = Nothing
			' The conversation the awaiter came from is looked up by the awaiter's GUID.
			' Non-outbound conversations are finished, cleared of responsible agents and
			' unregistered. Outbound calls are only cleared and unregistered when they have no
			' campaign, so campaign outbound calls stay registered.
			If ConversationAdminTasks.Conversations.ContainsKey(Awaiter.GUID) Then
				waitingConversation = ConversationAdminTasks.Conversations(Awaiter.GUID)
			End If
			If waitingConversation IsNot Nothing Then
				If Not waitingConversation.ConversationType = ConversationType.OutboundCall Then
					waitingConversation.SetState(ConversationState.Finished, ServerTime.Now)
					waitingConversation.ResponsibleAgents.Clear()
					waitingConversation.Unregister(UnregisterReason.ResponsibleAgentsEmpty)
				ElseIf waitingConversation.Campaign Is Nothing Then
					waitingConversation.ResponsibleAgents.Clear()
					waitingConversation.Unregister(UnregisterReason.ResponsibleAgentsEmpty)
				End If
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	''' <summary>
	''' Private queue for one target agent. If the target is logged in, the call gets priority 0 and
	''' a made-up VIP class (priority -1, ID -100, named after the agent), and that agent becomes
	''' its only responsible agent. If the target is not logged in, the normal agent list is built.
	''' Both paths return PrivateQueue.
	''' </summary>
	Private Function Queue_Awaiter(ByVal Awaiter As QueueAwaiter) As RegistrationState
		Try
			Dim queueingAgent As Agent = Nothing

			Trace.Info("Queue Awaiter for personal queue found")
			Queue_BaseAwaiter(Awaiter)
			queueingAgent = AgentAdminTasks.GetLoggedinAgent(Awaiter.Target)
			SetWrapup()

			If queueingAgent IsNot Nothing Then
				' AgentlistCreated is set False while the responsible agents are replaced and back
				' to True at the end. That last True makes the later QueueContact a no-op, so the
				' single-agent list is not overwritten.
				AgentlistCreated = False
				ClearResponsibleAgents()
				Trace.Info("Queue called by an agent, Target agent for private queueing is: " & queueingAgent.Name)

				' Priority 0 and VIP priority -1 are the values PositionInboundContact receives.
				' How they rank against other calls is decided there.
				Priority = 0
				VIPClass = New Struct_VIPClass With {.Priority = -1, .ID = -100, .Name = queueingAgent.Name}
				AddResponsibleAgent(queueingAgent)

				PrivateQueueTime = ServerTime.Now
				WasConnected = False
				PositionInboundContact(Me, True)
				AgentlistCreated = True
				Return RegistrationState.PrivateQueue
			Else
				' Target not logged in: the call is routed like a normal call through
				' UpdateAgentList but still reports PrivateQueue.
				WasConnected = False
				UpdateAgentList()
				PositionInboundContact(Me, True)
				Return RegistrationState.PrivateQueue

			End If

		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Function
	''' <summary>
	''' Skill/language handover. The result is SkillLanguageTransfer only when the awaiter has a
	''' skill or a language; otherwise regState keeps its default value. Either way the agent list
	''' is rebuilt and the call positioned with its new routing.
	''' </summary>
	Private Function Queue_Awaiter(ByVal Awaiter As SkillLanguageQueueAwaiter) As RegistrationState
		Try
			Dim regState As RegistrationState
			Trace.Info("Queue Awaiter for Skill/Language transfer found")
			Queue_BaseAwaiter(Awaiter)
			If Awaiter.Skill IsNot Nothing OrElse Awaiter.Language IsNot Nothing Then
				' Update Agentlist and retest possible
				regState = RegistrationState.SkillLanguageTransfer
			End If
			WasConnected = False
			UpdateAgentList()
			PositionInboundContact(Me, True)

			Return regState

		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Function

	''' <summary>
	''' Adds time and state checks on top of the base rule. A future CallBackStartTime blocks
	''' dispatch, and so does any failed, rejected, disconnecting or finished state. An exception
	''' counts as not allowed.
	''' </summary>
	Public Overrides Function DispatchToAgentAllowed() As Boolean
		Try
			Return MyBase.DispatchToAgentAllowed AndAlso
				   Not CallBackStartTime > ServerTime.Now AndAlso
				   Not State = ConversationState.ConsultFailed AndAlso
				   Not State = ConversationState.ConsultRejected AndAlso
				   Not State = ConversationState.Disconnecting AndAlso
				   Not State = ConversationState.Error AndAlso
				   Not State = ConversationState.NoAnswer AndAlso
				   Not State = ConversationState.Rejected AndAlso
				   Not State = ConversationState.FinishedByAgent AndAlso
				   Not State = ConversationState.Finished
		Catch ex As Exception
			Trace.Error(ex)
		End Try
		Return False
	End Function

	''' <summary>
	''' Hands the call to one agent. The lock on the agent's SelectLock serializes concurrent
	''' dispatch attempts on that agent, so TryPrepareDispatchToAgent and the assignment cannot
	''' interleave with another conversation claiming the same agent. Returns True only when the
	''' preparation succeeded and all messages were sent.
	''' </summary>
	Public Overrides Function TryDispatchToAgent(ByVal TargetAgent As Agent) As Boolean
		Try
			If TargetAgent IsNot Nothing Then
				SyncLock TargetAgent.SelectLock
					If TryPrepareDispatchToAgent(TargetAgent) Then
						Agent = TargetAgent
						DispatchToAgentCount += 1

						' A fresh unsignaled event for each dispatch attempt.
						' SetCallTransferStateChangedEvent signals it when the PBX reports a
						' transfer result, and only then records PBXCallTransferState.
						CallTransferStateChangedEvent = New ManualResetEvent(False)

						SendMessage(New MSG_InboundCall_Agent() With {.AgentExtension = TargetAgent.Extension})
						' Callbacks go to Presenting because the agent is offered the outgoing
						' call first. All other types go to Alerting while the PBX rings the
						' agent's extension.
						SetState(If(ConversationType = ConversationType.CallBack OrElse ConversationType = ConversationType.WebCallBack, ConversationState.Presenting, ConversationState.Alerting), ServerTime.Now)

						TargetAgent.SendAgentConversationMessage(Me)
						Return True
					End If
				End SyncLock
			Else
				Return False
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
		Return False
	End Function
	''' <summary>
	''' Sends a waiting call straight to an arbitrary number without normal agent selection. A
	''' connectionless Agent stands for that number, with Target as both its name and its only
	''' public number. Calls that are not Waiting are refused and only traced.
	''' </summary>
	Public Sub TryDispatchToTarget(ByVal Target As String, ByVal Mode As PickMode)
		Try
			If State = ConversationState.Waiting Then
				Trace.Info("Dispatch inbound call to target ", Target, " in mode ", [Enum].GetName(GetType(PickMode), Mode))
				DispatchTarget = Target
				DispatchMode = Mode

				Dim TargetAgent As New Agent(CType(Nothing, Socket))
				TargetAgent.Name = Target
				TargetAgent.PublicNumbers = New String() {Target}
				Agent = TargetAgent
				SendMessage(New MSG_InboundCall_Agent() With {.AgentExtension = Agent.Extension})

				Dim curTime As DateTime = ServerTime.Now
				' The local state becomes Alerting while Connected is what SendState sends out,
				' both with the same timestamp.
				SetState(ConversationState.Alerting, curTime)
				SendState(ConversationState.Connected, curTime)
			Else
				Trace.Info("Dispatch inbound call to target ", Target, " is not allowed. State <> Waiting.")
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

#End Region

#Region "Properties"

	''' <summary>
	''' -1 until the first transfer result has been recorded, so a new call does not count as
	''' DisconnectedByCustomer.
	''' </summary>
	Private _PBXCallTransferState As GeneralEnums.TransferState = -1

	''' <summary>
	''' Written only by SetCallTransferStateChangedEvent, and every change is traced.
	''' </summary>
	Friend Property PBXCallTransferState As GeneralEnums.TransferState
		Get
			Return _PBXCallTransferState
		End Get
		Set(value As GeneralEnums.TransferState)
			_PBXCallTransferState = value

			Trace.Info("PBXCallTransferState set to -> ", value)
		End Set
	End Property

	Private _MaxDialInTime As DateTime = Nothing

	Friend Property MaxDialInTime As DateTime
		Get
			Return _MaxDialInTime
		End Get
		Set(value As DateTime)
			_MaxDialInTime = value

			Trace.Info("MaxDialInTime set to -> ", value)
		End Set
	End Property

	''' <summary>
	''' True when the PBX reported the far party gone, or when the line shows the caller hung up.
	''' </summary>
	Protected Overrides ReadOnly Property DisconnectedByCustomer As Boolean
		Get
			Return PBXCallTransferState = GeneralEnums.TransferState.PartyDisconnected OrElse
				   (Line IsNot Nothing AndAlso Line.CallerDisconnected)
		End Get
	End Property

#End Region

#Region "Implement Interface"

	''' <summary>
	''' Interface entry point for every message on this call's connection. The Select Case compares
	''' exact runtime types, so a subclass of a listed message falls into Case Else and is only
	''' traced. The result is always Nothing, and exceptions are traced with the call's trace head.
	''' </summary>
	Private Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
		Try
			If Message IsNot Nothing Then
				Trace.Info("Received InboundCall Message:", Message)

				Select Case Message.GetType
					Case GetType(MSG_InboundCall_QueueVirtually)
						HandleMessage(CType(Message, MSG_InboundCall_QueueVirtually))

					Case GetType(MSG_InboundCall_Recording_Permission)
						HandleMessage(CType(Message, MSG_InboundCall_Recording_Permission))
					Case GetType(MSG_Conversation_State)
						HandleMessage(CType(Message, MSG_Conversation_State))

					Case GetType(MSG_InboundCall_TransferState)
						HandleMessage(CType(Message, MSG_InboundCall_TransferState))

					Case GetType(MSG_Conversation_Register)
						HandleMessage(CType(Message, MSG_Conversation_Register))
					Case GetType(MSG_Conversation_ConversationAttachedData)
						' Attached data goes to a shared Handle_Message helper with this
						' conversation passed in, not to an overload in this class.
						Handle_Message(Me, CType(Message, MSG_Conversation_ConversationAttachedData))
					Case GetType(MSG_Conversation_Unregister)
						HandleMessage(CType(Message, MSG_Conversation_Unregister))

					Case GetType(MSG_InboundCall_AddSkill)
						HandleMessage(CType(Message, MSG_InboundCall_AddSkill))

					Case GetType(MSG_InboundCall_CalendarOpenOverrule)
						HandleMessage(CType(Message, MSG_InboundCall_CalendarOpenOverrule))
					Case GetType(MSG_Conversation_Recipient)
						HandleMessage(CType(Message, MSG_Conversation_Recipient))
					Case GetType(MSG_Conversation_Sender)
						HandleMessage(CType(Message, MSG_Conversation_Sender))
					Case GetType(MSG_InboundCall_HolidayClosedOverrule)
						HandleMessage(CType(Message, MSG_InboundCall_HolidayClosedOverrule))
					Case GetType(MSG_InboundCall_Language)
						HandleMessage(CType(Message, MSG_InboundCall_Language))
					Case GetType(MSG_InboundCall_ManualOpenOverrule)
						HandleMessage(CType(Message, MSG_InboundCall_ManualOpenOverrule))
					Case GetType(MSG_InboundCall_MaxWaitTimeOverrule)
						HandleMessage(CType(Message, MSG_InboundCall_MaxWaitTimeOverrule))

					Case GetType(MSG_InboundCall_QueueCall)
						HandleMessage(CType(Message, MSG_InboundCall_QueueCall))
					Case GetType(MSG_InboundCall_PhoneClass)
						HandleMessage(CType(Message, MSG_InboundCall_PhoneClass))
					Case GetType(MSG_InboundCall_VIPClass)
						HandleMessage(CType(Message, MSG_InboundCall_VIPClass))

					Case GetType(MSG_InboundCall_WrapupTimeOverrule)
						HandleMessage(CType(Message, MSG_InboundCall_WrapupTimeOverrule))

					Case GetType(MSG_ACD_GetNumberOfConversations)
						HandleMessage(CType(Message, MSG_ACD_GetNumberOfConversations))
					Case GetType(MSG_ACD_GetNumberOfConnectedCalls)
						HandleMessage(CType(Message, MSG_ACD_GetNumberOfConnectedCalls))
					Case GetType(MSG_ACD_GetNumberOfWaitingCalls)
						HandleMessage(CType(Message, MSG_ACD_GetNumberOfWaitingCalls))
					Case GetType(MSG_ACD_GetExpectedWaitTime)
						HandleMessage(CType(Message, MSG_ACD_GetExpectedWaitTime))
					Case GetType(MSG_ACD_GetNumberOfAllowedCallsWithLanguage)
						HandleMessage(CType(Message, MSG_ACD_GetNumberOfAllowedCallsWithLanguage))
					Case GetType(MSG_ACD_GetNumberOfWaitingPlaces)
						HandleMessage(CType(Message, MSG_ACD_GetNumberOfWaitingPlaces))

					Case GetType(MSG_AgentWithExtension_IsAvailable)
						HandleMessage(CType(Message, MSG_AgentWithExtension_IsAvailable))
					Case GetType(MSG_AgentWithExtension_IsInSkillLanguage)
						HandleMessage(CType(Message, MSG_AgentWithExtension_IsInSkillLanguage))
					Case GetType(MSG_ACD_IsOpen)
						HandleMessage(CType(Message, MSG_ACD_IsOpen))
					Case GetType(MSG_ACD_IsCalendarOpen)
						HandleMessage(CType(Message, MSG_ACD_IsCalendarOpen))
					Case GetType(MSG_ACD_IsHolidayOpen)
						HandleMessage(CType(Message, MSG_ACD_IsHolidayOpen))
					Case GetType(MSG_ACD_IsManualOpen)
						HandleMessage(CType(Message, MSG_ACD_IsManualOpen))

					Case GetType(MSG_ACD_GetAVGWaitTime)
						HandleMessage(CType(Message, MSG_ACD_GetAVGWaitTime))
					Case GetType(MSG_ACD_GetAVGConnectTime)
						HandleMessage(CType(Message, MSG_ACD_GetAVGConnectTime))

					Case GetType(MSG_ACD_GetNumberOfAgents)
						HandleMessage(CType(Message, MSG_ACD_GetNumberOfAgents))
					Case GetType(VellaTo.ConversationMessaging.MSG_ACD_ReopensAt)
						HandleMessage(CType(Message, VellaTo.ConversationMessaging.MSG_ACD_ReopensAt))

					Case Else
						Trace.Info("UnkNown Message ", CType(Message, Object).GetType)
				End Select
			Else
				Trace.Info("Empty Message")
			End If

		Catch ex As Exception
			Trace.Error(TraceHead, ex)
		End Try

		Return Nothing
	End Function

	''' <summary>
	''' Tries the virtual queue switch, then echoes the request back unchanged as the reply, whether
	''' or not queueVirtual queued anything.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As CallMessaging.MSG_InboundCall_QueueVirtually)
		Trace.Info("REQUEST: QueueVirtually", Message.VirtualQueueMode, "PhoneNumber:", Message.PhoneNumber)
		queueVirtual(Message.VirtualQueueMode, Message.PhoneNumber, Message.CallBackStartTime)
		SendMessage(Message)
	End Sub
	''' <summary>
	''' Stores the permission and broadcasts it to all agents. The GUID is overwritten with this
	''' call's ID before sending, so the broadcast always names this call.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As CallMessaging.MSG_InboundCall_Recording_Permission)
		Trace.Verbose("REQUEST: RecordConversationAllowed: ", Message.RecordingPermitted)
		RecordingPermitted = Message.RecordingPermitted

		Message.GUID = ID
		Agent_SendAll(Message)
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_Conversation_State)
		Trace.Verbose("REQUEST: State: ", Message.State)
		SetState(Message.State, Message.ChangeTime)
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_TransferState)
		Trace.Verbose("REQUEST: TransferState: ", Message.State)
		HandlePBXCallTransferMessage(Message)
	End Sub

	''' <summary>
	''' Registration needs a ConversationID that is neither empty nor "0" and a non-empty GUID;
	''' anything else unregisters the call as SenderUseless. A missing version becomes a default
	''' VersionNumber. The registration result decides whether queuing happens here or waits for a
	''' later QueueCall message.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_Conversation_Register)
		Trace.Verbose("REQUEST: ", Message)
		If Not String.IsNullOrEmpty(Message.ConversationID) AndAlso Message.ConversationID <> "0" AndAlso Not String.IsNullOrEmpty(Message.GUID) Then
			Version = CType(If(Message.Version Is Nothing, New VersionNumber, Message.Version), VersionNumber)
			ConversationID = Message.ConversationID
			ID = Message.GUID
			Recipient = Message.Receiver

			' VirtualQueued queues at once with the stored virtual contact and the current
			' FirstExtensions. Private and skill/language transfers are already positioned, so
			' they only get a queue time and a distribution run. Any other result only confirms
			' registration, and queuing waits for MSG_InboundCall_QueueCall.
			Dim res As RegistrationState = Register(Message.Sender, Message.PBXOffset, Message.Skill, Message.Language)
			Select Case res
				Case RegistrationState.VirtualQueued
					Trace.Verbose("RESPONSE: IsRegistered: True, RegistrationState = ", res)
					QueueContact(FirstExtensions, VirtualContact)
					SendMessage(New MSG_InboundCall_IsRegistered() With {.Registered = True, .RegistrationState = RegistrationState.VirtualQueued})
				Case RegistrationState.PrivateQueue, RegistrationState.SkillLanguageTransfer
					Trace.Verbose("RESPONSE: IsRegistered: True, RegistrationState = ", res)
					QueueTime = ServerTime.Now
					SendMessage(New MSG_InboundCall_IsRegistered() With {.Registered = True, .RegistrationState = res})
					DistributeConversations()
				Case Else
					Trace.Verbose("RESPONSE: IsRegistered: True, RegistrationState = ", res)
					SendMessage(New MSG_InboundCall_IsRegistered() With {.Registered = True, .RegistrationState = res})
			End Select
		Else
			Trace.Info("ContactID = 0, that is not allowed, unregister Servertime.Now")
			Unregister(UnregisterReason.SenderUseless)
		End If
	End Sub
	''' <summary>
	''' Unregistration reason comes from the peer, and the work is passed to _Unregister.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_Conversation_Unregister)
		Trace.Verbose("Received MSG_Contact_Unregister")
		_Unregister(Message.Reason)
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_AddSkill)
		AddSkill(Message.Skill)
	End Sub

	''' <summary>
	''' The message can only force open or closed; TriState.UseDefault comes back only through
	''' Register.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_CalendarOpenOverrule)
		Trace.Verbose("REQUEST: Calendaropen: ", Message.CalendarOpen)
		CalendarOpenOverrule = IIf(Message.CalendarOpen, TriState.True, TriState.False)
	End Sub
	Public Sub HandleMessage(ByVal Message As MSG_Conversation_Recipient)
		Trace.Verbose("REQUEST: CalledNumber: ", Message.Recipient)
		Recipient = Message.Recipient
	End Sub
	Public Sub HandleMessage(ByVal Message As MSG_Conversation_Sender)
		' Ignored once a sender is known. If the sender is an agent with any line in
		' Connecting, the call is marked Outbound.
		If String.IsNullOrEmpty(Sender) AndAlso Message.Sender <> String.Empty Then
			Trace.Verbose("Received MSG_Contact_Sender ", Message.Sender)
			SetSender(Message.Sender)

			' SetSender may already have swapped the number for an agent extension, so this lookup
			' by extension runs on the stored Sender and not on Message.Sender. MyBase.SetState is
			' used directly, and it runs again for each Connecting line.
			Dim sendingAgent As Agent = GetLoggedinAgentWithExtension(Sender)
			If sendingAgent IsNot Nothing Then
				Trace.Info(TraceHead, "Agent who has set up this call is: ", sendingAgent.Name)

				If sendingAgent.Lines IsNot Nothing Then
					For Each agentLine As GeneralDefinitions.Line In sendingAgent.Lines.Values
						If agentLine.Linestate = VellaTo.SwyxWareRelated.ChannelState.Connecting Then
							MyBase.SetState(GeneralEnums.ConversationState.Outbound, ServerTime.Now)
						End If
					Next
				End If
			End If
		Else
			Trace.Verbose("Received MSG_Contact_Sender ", Message.Sender, ". Sender is already set or message.sender is empty.")
		End If
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_HolidayClosedOverrule)
		Trace.Verbose("REQUEST: HolidayClosed: ", Message.HolidayClosed)
		HolidayCloseOverrule = IIf(Message.HolidayClosed, TriState.True, TriState.False)
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_Language)
		Trace.Verbose("REQUEST: AddLanguage: ", Message.Language)
		AddLanguage(Message.Language)
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_ManualOpenOverrule)
		Trace.Verbose("REQUEST: manualOpen: ", Message.ManualOpen)
		ManualOpenOverrule = IIf(Message.ManualOpen, TriState.True, TriState.False)
	End Sub
	''' <summary>
	''' A value of -1 falls back to the ACD default, the same value Register sets.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_MaxWaitTimeOverrule)
		Trace.Verbose("REQUEST: MaxWaitTime: ", Message.MaxWaitTime)
		MaxWaitTimeOverrule = Message.MaxWaitTime
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_QueueCall)
		Trace.Verbose("REQUEST: QueueCall")

		QueueContact(Message.FirstExtensions)
	End Sub


	''' <summary>
	''' Case-insensitive, trimmed match on the class name. All classes are scanned without stopping,
	''' so when several names match, the last one wins. A name that matches nothing leaves
	''' ConversationClass as it was.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As VellaTo.CallMessaging.MSG_InboundCall_PhoneClass)
		Trace.Verbose("REQUEST: PhoneClass: ", Message.PhoneClass)

		For Each pc As ContactClass In PhoneClassAdminTasks.Get_PhoneClasses.Values
			If pc.Name.ToUpper.Trim = Message.PhoneClass.ToUpper.Trim Then
				If ConversationClass Is Nothing Then
					ConversationClass = New Struct_ConversationClass
				End If
				ConversationClass = DirectCast(pc, Struct_ConversationClass)
			End If
		Next
	End Sub
	''' <summary>
	''' Same matching as the phone class handler: trimmed, case-insensitive, last match wins, and no
	''' match leaves VIPClass unchanged.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As CallMessaging.MSG_InboundCall_VIPClass)
		Trace.Verbose("REQUEST: VIPClass: ", Message.VIPClass)

		For Each vip As Struct_VIPClass In VIPClassAdminTasks.Get_VIPClasses.Values
			If vip.Name.ToUpper.Trim = Message.VIPClass.ToUpper.Trim Then
				If VIPClass Is Nothing Then
					VIPClass = New Struct_VIPClass
				End If
				VIPClass = vip
			End If
		Next
	End Sub

	''' <summary>
	''' A value of -1 means use the configured wrap-up time, the same value Register sets.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_InboundCall_WrapupTimeOverrule)
		Trace.Verbose("REQUEST: WrapupTime: ", Message.WrapupTime)
		WrapupTimeOverrule = Message.WrapupTime
	End Sub

	''' <summary>
	''' The ACD name only gates whether counts are filled. Each count covers every inbound
	''' conversation of that type, not just those of the named ACD. With no matching ACD the counts
	''' keep their defaults while Skill is still echoed.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_ACD_GetNumberOfConversations)
		Trace.Verbose("REQUEST: NumberOfCalls: ", Message.Skill)

		Dim response As New MSG_ACD_GetNumberOfConversations
		With response
			For Each currentACD As ACD In ACDAdminTasks.AllACDs.Values
				If currentACD IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentACD.Name) Then
					If currentACD.Name.ToUpper = Message.Skill.ToUpper Then
						.NumberOfCalls = (From Conversation As InboundConversation In InboundConversationAdminTasks.InboundConversations
										  Where Conversation.ConversationType = VellaTo.ConversationType.InboundCall OrElse
												Conversation.ConversationType = VellaTo.ConversationType.CallBack OrElse
												Conversation.ConversationType = VellaTo.ConversationType.DialIn).Count
						.NumberOfFaxes = (From Conversation As InboundConversation In InboundConversationAdminTasks.InboundConversations
										  Where Conversation.ConversationType = VellaTo.ConversationType.InboundFax).Count
						.NumberOfEMails = (From Conversation As InboundConversation In InboundConversationAdminTasks.InboundConversations
										  Where Conversation.ConversationType = VellaTo.ConversationType.InboundEMail).Count
						.NumberOfWebChats = (From Conversation As InboundConversation In InboundConversationAdminTasks.InboundConversations
											 Where Conversation.ConversationType = VellaTo.ConversationType.WebChat).Count
						Exit For
					End If
				End If
			Next
			.Skill = Message.Skill
		End With
		SendMessage(response)
		Trace.Verbose("RESPONSE: NumberOfCalls: ", response.Skill, " ", response.NumberOfCalls)
	End Sub

	''' <summary>
	''' Finds the ACD by case-insensitive name and reports its connected inbound-call count. Other
	''' conversation types are not counted, and an unknown name leaves the count at its default.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_ACD_GetNumberOfConnectedCalls)
		Dim response As New MSG_ACD_GetNumberOfConnectedCalls
		With response
			For Each currentACD As ACD In ACDAdminTasks.AllACDs.Values
				If currentACD IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentACD.Name) Then
					If currentACD.Name.ToUpper = Message.Skill.ToUpper Then
						.NumberOfConnectedCalls = currentACD.NumberOfConnectedContacts(ConversationType.InboundCall)
						Exit For
					End If
				End If
			Next
			.Skill = Message.Skill
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: NumberOfConnectedCalls: ", response.Skill, " ", response.NumberOfConnectedCalls)
	End Sub

	Public Sub HandleMessage(ByVal Message As MSG_ACD_GetNumberOfWaitingCalls)
		Dim response As New MSG_ACD_GetNumberOfWaitingCalls
		With response
			For Each currentACD As ACD In ACDAdminTasks.AllACDs.Values
				If currentACD IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentACD.Name) Then
					If currentACD.Name.ToUpper = Message.Skill.ToUpper Then
						.NumberOfWaitingCalls = currentACD.NumberOfWaitingContacts(ConversationType.InboundCall)
						Exit For
					End If
				End If
			Next
			.Skill = Message.Skill
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: NumberOfWaitingCalls: ", response.Skill, " ", response.NumberOfWaitingCalls)
	End Sub

	''' <summary>
	''' Uses this call's own ACD and ignores the skill in the request, so the reply always names the
	''' call's ACD. The expected wait is cut to an Integer by CInt.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_ACD_GetExpectedWaitTime)
		Dim response As New MSG_ACD_GetExpectedWaitTime
		With response
			.Skill = ACD.Name
			.ExpectedWaitTime = CInt(ExpectedWaitTime(.Skill))
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: ExpectedWaitTime: ", response.Skill, " ", response.ExpectedWaitTime)
	End Sub

	''' <summary>
	''' Capacity for a skill and language: agents in the named ACD who are qualified for both, plus
	''' the waiting allowance. Example: 10 such agents with MaxConversationsWaiting 50 as a
	''' percentage gives 10 + 5 = 15, and as an absolute value gives 10 + 50 = 60. A limit of 0
	''' means unlimited and returns Integer.MaxValue.
	''' </summary>
	Public Sub HandleMessage(ByVal message As MSG_ACD_GetNumberOfAllowedCallsWithLanguage)
		Trace.Verbose("REQUEST: NumberOfAllowedCalls: ", message.Skill, " ", message.Language)

		Dim response As New MSG_ACD_GetNumberOfAllowedCallsWithLanguage
		Dim numberOfAgents As Integer = 0
		Dim languageToCheck As Struct_Language = Nothing
		' Goes through the whole list, so the last non-deleted language with a matching name is
		' used. With no match languageToCheck stays Nothing and is passed to
		' HasLanguageQualification as it is.
		For Each lang As Struct_Language In LanguageAdminTasks.Get_Language_List
			If Not lang.Deleted AndAlso lang.Name.ToUpper = message.Language.ToUpper Then languageToCheck = lang
		Next
		With response
			For Each currentACD As ACD In ACDAdminTasks.AllACDs.Values
				If currentACD IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentACD.Name) AndAlso currentACD.Name.ToUpper = message.Skill.ToUpper Then
					For Each acdAgent As Agent In currentACD.Agents.Values
						If acdAgent.HasLanguageQualification(languageToCheck, [Integer].MaxValue) AndAlso acdAgent.HasSkillQualification(currentACD.ID, 1, [Integer].MaxValue) Then
							numberOfAgents += 1
						End If
					Next
					If currentACD.MaxConversationsWaiting = 0 Then
						.NumberOfAllowedCalls = [Integer].MaxValue
					Else
						If currentACD.MaxConversationsWaitingIsPercentage Then
							.NumberOfAllowedCalls = CInt(numberOfAgents + ((currentACD.MaxConversationsWaiting / 100) * numberOfAgents))
						Else
							.NumberOfAllowedCalls = numberOfAgents + currentACD.MaxConversationsWaiting
						End If
					End If

					Exit For
				End If
			Next
			.Skill = message.Skill
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: NumberOfAllowedCalls: ", response.Skill, " ", response.NumberOfAllowedCalls)
	End Sub

	''' <summary>
	''' Waiting places on their own, without the agent count added. Example: 50 percent with 8
	''' agents in the ACD gives CInt(4.0) = 4. A limit of 0 means unlimited (Integer.MaxValue). This
	''' counts all agents of the ACD, not only the qualified ones.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_ACD_GetNumberOfWaitingPlaces)
		Trace.Verbose("REQUEST: NumberOfWaitingPlaces: ", Message.Skill)

		Dim response As New MSG_ACD_GetNumberOfWaitingPlaces
		With response
			For Each currentACD As ACD In ACDAdminTasks.AllACDs.Values
				If currentACD IsNot Nothing AndAlso Not String.IsNullOrEmpty(currentACD.Name) AndAlso currentACD.Name.ToUpper = Message.Skill.ToUpper Then
					If currentACD.MaxConversationsWaiting = 0 Then
						.NumberOfWaitingPlaces = [Integer].MaxValue
					Else
						If currentACD.MaxConversationsWaitingIsPercentage Then
							.NumberOfWaitingPlaces = CInt((currentACD.MaxConversationsWaiting / 100) * currentACD.Agents.Count)
						Else
							.NumberOfWaitingPlaces = currentACD.MaxConversationsWaiting
						End If
					End If

					Exit For
				End If
			Next
			.Skill = Message.Skill
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: NumberOfWaitingPlaces: ", response.Skill, " ", response.NumberOfWaitingPlaces)
	End Sub

	''' <summary>
	''' An agent counts as available when their phone-call availability is above 0. An extension
	''' with no logged-in agent answers False.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As AgentMessaging.MSG_AgentWithExtension_IsAvailable)
		Trace.Verbose("REQUEST: AgentIsAvaiable: ", Message.Extension)
		Dim response As New MSG_AgentWithExtension_IsAvailable
		Dim queriedAgent As Agent = GetLoggedinAgentWithExtension(Message.Extension)
		With response
			.Extension = Message.Extension
			If queriedAgent IsNot Nothing Then
				.AgentIsAvaiable = queriedAgent.Availability(ChannelType.PhoneCall) > 0
			Else
				.AgentIsAvaiable = False
			End If
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: AgentIsAvaiable: ", response.Extension, " ", response.AgentIsAvaiable)
	End Sub

	''' <summary>
	''' True only when the agent holds both a non-deleted language and a non-deleted inbound-call
	''' skill whose names match case-insensitively. The non-short-circuit And is harmless because
	''' both values are plain Booleans.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As AgentMessaging.MSG_AgentWithExtension_IsInSkillLanguage)
		Trace.Verbose("REQUEST: AgentInSkillLanguage: ", Message.Extension)

		Dim response As New MSG_AgentWithExtension_IsInSkillLanguage
		Dim queriedAgent As Agent = GetLoggedinAgentWithExtension(Message.Extension)
		Dim hasLanguage As Boolean = False
		Dim hasSkill As Boolean = False
		If queriedAgent IsNot Nothing Then
			For Each lang As Struct_Language In LanguageAdminTasks.getLanguageDict.Values
				If Not lang.Deleted AndAlso lang.Name.ToUpper = Message.Language.ToUpper AndAlso queriedAgent.HasLanguageQualification(lang, [Integer].MaxValue) Then
					hasLanguage = True
					Exit For
				End If
			Next
			For Each sk As Struct_Skill In SkillAdminTasks.GetSkillDict.Values
				If Not sk.Deleted AndAlso sk.Name.ToUpper = Message.Skill.ToUpper AndAlso queriedAgent.HasSkillQualification(sk.ID, SkillQualificationType.InboundCall, [Integer].MaxValue) Then
					hasSkill = True
					Exit For
				End If
			Next
		End If
		With response
			.Extension = Message.Extension
			.AgentInSkillLanguage = hasLanguage And hasSkill
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: AgentInSkillLanguage: ", response.Extension, " ", response.AgentInSkillLanguage)
	End Sub

	''' <summary>
	''' Each open-state query checks the skill named in the request and echoes that name. An
	''' exception is traced and no reply is sent.
	''' </summary>
	Public Sub HandleMessage(ByVal message As MSG_ACD_IsOpen)
		Try
			Trace.Verbose("REQUEST: IsOpen: ", message.Skill)

			Dim response As New MSG_ACD_IsOpen With {.IsOpen = ACDIsOpen(message.Skill),
													 .Skill = message.Skill}
			SendMessage(response)

			Trace.Verbose("RESPONSE: IsOpen: ", response.Skill, " ", response.IsOpen)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	Public Sub HandleMessage(ByVal message As MSG_ACD_IsManualOpen)
		Try
			Trace.Verbose("REQUEST: IsManualOpen: ", message.Skill)

			Dim response As New MSG_ACD_IsManualOpen With {.IsOpen = ACDIsManualOpen(message.Skill),
													 .Skill = message.Skill}
			SendMessage(response)

			Trace.Verbose("RESPONSE: IsManualOpen: ", response.Skill, " ", response.IsOpen)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	Public Sub HandleMessage(ByVal message As MSG_ACD_IsCalendarOpen)
		Try
			Trace.Verbose("REQUEST: IsCalendarOpen: ", message.Skill)

			Dim response As New MSG_ACD_IsCalendarOpen With {.IsOpen = ACDIsCalendarOpen(message.Skill),
													 .Skill = message.Skill}
			SendMessage(response)

			Trace.Verbose("RESPONSE: IsCalendarOpen: ", response.Skill, " ", response.IsOpen)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	Public Sub HandleMessage(ByVal message As MSG_ACD_IsHolidayOpen)
		Try
			Trace.Verbose("REQUEST: IsHolidayOpen: ", message.Skill)

			Dim response As New MSG_ACD_IsHolidayOpen With {.IsOpen = ACDIsHolidayOpen(message.Skill),
													 .Skill = message.Skill}
			SendMessage(response)

			Trace.Verbose("RESPONSE: IsHolidayOpen: ", response.Skill, " ", response.IsOpen)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Reports when the named ACD next opens, counting from the current server time.
	''' </summary>
	Public Sub HandleMessage(ByVal message As VellaTo.ConversationMessaging.MSG_ACD_ReopensAt)
		Try
			Trace.Verbose("REQUEST: ReopensAt for ACD: ", message.ACD)

			Dim response As New VellaTo.ConversationMessaging.MSG_ACD_ReopensAt With {.ACD = message.ACD,
													 .ReopensAt = ACDNextOpenDate(message.ACD, ServerTime.Now)}
			SendMessage(response)

			Trace.Verbose("RESPONSE: ReopensAt for ACD: ", response.ACD, " ", response.ReopensAt)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	''' <summary>
	''' The averages use this call's Skill, not the skill in the request; Message.Skill is only
	''' echoed. Each average is rounded to whole seconds by CInt.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_ACD_GetAVGWaitTime)
		Trace.Verbose("REQUEST: AVGWaitTime: ", Message.Skill)

		Dim response As New MSG_ACD_GetAVGWaitTime
		With response
			.AVGWaitTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting,
																								   ConversationType.InboundCall,
																								   Skill).TotalSeconds)

			.AVGFaxWaitTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundFax, Skill).TotalSeconds)
			.AVGEMailWaitTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundEMail, Skill).TotalSeconds)
			.AVGWebChatWaitTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.WebChat, Skill).TotalSeconds)

			.Skill = Message.Skill
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: AVGWaitTime: ", response.Skill, " ", response.AVGWaitTime)
	End Sub
	''' <summary>
	''' Same approach as the wait-time reply but over the Connected state: this call's skill, whole
	''' seconds, and the requested skill echoed.
	''' </summary>
	Public Sub HandleMessage(ByVal Message As MSG_ACD_GetAVGConnectTime)
		Trace.Verbose("REQUEST: AVGConnectTime: ", Message.Skill)

		Dim response As New MSG_ACD_GetAVGConnectTime
		With response
			.AVGConnectTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected,
																									   ConversationType.InboundCall,
																									   Skill).TotalSeconds)

			.AVGFaxConnectTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.InboundFax, Skill).TotalSeconds)
			.AVGEMailConnectTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.InboundEMail, Skill).TotalSeconds)
			.AVGWebChatConnectTime = CInt(Struct_Conversation.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, ConversationType.WebChat, Skill).TotalSeconds)
			.Skill = Message.Skill
		End With
		SendMessage(response)

		Trace.Verbose("RESPONSE: AVGConnectTime: ", response.Skill, " ", response.AVGConnectTime)
	End Sub

	''' <summary>
	''' The request object itself is filled in and sent back as the reply. The qualification type is
	''' this conversation's SkillQualificationType, not a value from the message.
	''' </summary>
	Public Sub HandleMessage(ByVal message As MSG_ACD_GetNumberOfAgents)
		Try
			Trace.Verbose("REQUEST: NumberOfAgents: Skill (", message.Skill, ") Language (", message.Language, ") Available (", message.Available, ") EscalatableAgentsOnly(", message.useEscalatableAgentsOnly, ")")

			message.NumberOfAgents = AgentAdminTasks.GetNumberOfAgents(message.Skill, message.Language, SkillQualificationType, message.Available, message.useEscalatableAgentsOnly)
			SendMessage(message)

			Trace.Verbose("RESPONSE: NumberOfAgents: ", message.NumberOfAgents, " for Skill (", message.Skill, ") Language (", message.Language, ") OnlyAvailable (", message.Available, ") EscalatableAgentsOnly(", message.useEscalatableAgentsOnly, ")")
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Turns a PBX transfer result into a conversation state. Success connects the call; most
	''' failures send it back to Waiting for another distribution round, and some also mark the
	''' agent with an error. Most branches also signal CallTransferStateChangedEvent; the auto-dial
	''' and prepare failures do not. Any exception is traced and the state is left as it was.
	''' </summary>
	Private Sub HandlePBXCallTransferMessage(ByVal StateMessage As MSG_InboundCall_TransferState)
		Try
			Trace.Info("ECR TransferToBlock State: ", StateMessage.State, " CallID: ", StateMessage.CallID, " ECR CallID: ", CInt(StateMessage.ECRCallID), " Extension: ", StateMessage.Extension, " Agent: ", Agent)
			Dim curTime As DateTime = ServerTime.Now

			Select Case StateMessage.State
				' The agent is resolved and the call connected before the event is signaled, so a
				' thread waiting on it sees the Connected state.
				Case GeneralEnums.TransferState.PartyAlerting
					HandlePBXSuccess(StateMessage)
					SetCallTransferStateChangedEvent(StateMessage.State)
				' A normal clearing or originator hangup releases the agent if the call was still
				' ringing and re-runs distribution. The state is not reset here.
				Case GeneralEnums.TransferState.PBXCallTermNormalCallClearing, GeneralEnums.TransferState.PBXCallTermOriginatorDisconnected
					SetCallTransferStateChangedEvent(StateMessage.State)
					If State = ConversationState.Alerting Then
						UnmarkAgent()
					End If
					InboundConversationDistribution.DistributeConversations()
				' The rejecting agent's reject counter goes up, and the call goes back to Waiting
				' while Agent stays set.
				Case GeneralEnums.TransferState.PBXCallTermReject
					If Agent IsNot Nothing Then Agent.RejectedConversations += 1
					SetCallTransferStateChangedEvent(StateMessage.State)
					MyBase.SetState(ConversationState.Waiting, curTime)
				' A busy or unreachable destination keeps that agent out of phone dispatch for
				' UnavailableForPhoneCallWhenDestinationBusyTimeSpan seconds. Example: 30 at
				' 12:00:00 blocks them until 12:00:30.
				Case GeneralEnums.TransferState.PBXCallTermDestinationBusy, GeneralEnums.TransferState.PBXCallTermDestinationUnreachable
					If Agent IsNot Nothing Then Agent.UnavailableForPhoneCallUntil = curTime.AddSeconds(UnavailableForPhoneCallWhenDestinationBusyTimeSpan)
					SetCallTransferStateChangedEvent(StateMessage.State)
					If State = ConversationState.Alerting Then
						UnmarkAgent()
					End If
					MyBase.SetState(ConversationState.Waiting, curTime)
				' A transfer end on a call that is already Connected is only traced. Otherwise a
				' ringing agent is flagged with an outbound-call failure and released, and the
				' call goes back to Waiting.
				Case GeneralEnums.TransferState.PBXCallTermTransferred
					If State = ConversationState.Connected Then
						Trace.Verbose("Connected conversation found in ", CType(StateMessage.State, Object))
					Else
						If State = ConversationState.Alerting Then
							If Agent IsNot Nothing Then Agent.OnError(GeneralEnums.AgentErrorType.SwyxControlOutboundCallFailure)
							UnmarkAgent()
							Agent = Nothing
						End If
						SetCallTransferStateChangedEvent(StateMessage.State)
						MyBase.SetState(ConversationState.Waiting, curTime)
					End If
				' The called agent's local application disconnected while ringing: that agent is
				' flagged with an error and released, then the call is requeued.
				Case GeneralEnums.TransferState.CalledAgentLocalApplicationDisconnected
					If State = ConversationState.Alerting Then
						If Agent IsNot Nothing Then Agent.OnError(GeneralEnums.AgentErrorType.EAgent)
						UnmarkAgent()
						Agent = Nothing
					End If
					SetCallTransferStateChangedEvent(StateMessage.State)
					MyBase.SetState(ConversationState.Waiting, curTime)
				' Both of these failures flag and release the agent in any state and requeue the
				' call without signaling the transfer event.
				Case GeneralEnums.TransferState.AutoDialInitiationError
					If Agent IsNot Nothing Then Agent.OnError(GeneralEnums.AgentErrorType.SwyxControlOutboundCallFailure)
					UnmarkAgent()
					Agent = Nothing

					MyBase.SetState(ConversationState.Waiting, curTime)
				Case GeneralEnums.TransferState.PrepareFailure
					If Agent IsNot Nothing Then Agent.OnError(GeneralEnums.AgentErrorType.SwyxControlFatal)
					UnmarkAgent()
					Agent = Nothing

					MyBase.SetState(ConversationState.Waiting, curTime)
				' The dialed agent number does not exist: that agent is dropped from the
				' responsible list. The call waits for the others if any remain; otherwise it ends
				' as TerminatedBecausePartyUnknown and unregisters.
				Case GeneralEnums.TransferState.PBXCallTermWrongNumber

					TryRemoveResponsibleAgent(Agent)
					UnmarkAgent()

					If GetNumberOfResponsibleAgents() > 0 Then
						MyBase.SetState(ConversationState.Waiting, curTime)
					Else
						MyBase.SetState(ConversationState.TerminatedBecausePartyUnknown, curTime)

						Unregister(UnregisterReason.AgentDoesNotExist)
					End If
				' Any other result is handled like a failed ring: a ringing agent is flagged and
				' released, the event is signaled, and the call goes back to Waiting even if this
				' cleanup threw.
				Case Else
					Try
						If State = ConversationState.Alerting Then
							If Agent IsNot Nothing Then Agent.OnError(GeneralEnums.AgentErrorType.SwyxControlOutboundCallFailure)
							UnmarkAgent()
							Agent = Nothing
						End If
						SetCallTransferStateChangedEvent(StateMessage.State)
					Catch ex As Exception
						Trace.Error(ex)
					End Try
					MyBase.SetState(ConversationState.Waiting, curTime) ' Terug in wachtrij
			End Select
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' The state is recorded only while an event exists, which is from the first TryDispatchToAgent
	''' on. Results that arrive before any dispatch therefore leave PBXCallTransferState, and so
	''' DisconnectedByCustomer, unchanged.
	''' </summary>
	Private Sub SetCallTransferStateChangedEvent(ByVal TransferState As GeneralEnums.TransferState)
		Try
			If CallTransferStateChangedEvent IsNot Nothing Then
				Trace.Info(" Set CallTransferStateChangedEvent")
				PBXCallTransferState = TransferState
				CallTransferStateChangedEvent.Set()
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Finds who answered by the reported extension, in order: a logged-in agent, then a known PBX
	''' user, then a new dummy agent for an external party. The call is then connected unless it
	''' already was.
	''' </summary>
	Private Sub HandlePBXSuccess(ByVal StateMessage As MSG_InboundCall_TransferState)
		Try
			Dim newDummy As Boolean = False

			Trace.Info("PBXSuccess, Extension ", StateMessage.Extension, ", Agent: ", Agent, ", PreviousAgent: ", PreviousAgent, ", PushingAgent: ", PushingAgent)

			Dim targetAgent As Agent = GetLoggedinAgentWithPhoneNumber(StateMessage.Extension)
			If targetAgent IsNot Nothing Then
				Trace.Info("Agent with Number ", StateMessage.Extension, ": ", targetAgent)
				Trace.Info("PBXSuccess, Agent: ", targetAgent)
				Agent = targetAgent
			Else
				Dim targetSwyxUser As Agent = AgentAdminTasks.TryGetSwyxUserWithPhoneNumber(StateMessage.Extension)
				If targetSwyxUser IsNot Nothing Then ' SwyxWare User, Transfertarget found in SwyxControl
					Trace.Info("Swyx user ", targetSwyxUser, " found with Extension ", StateMessage.Extension)
					Trace.Info("PBXSuccess, Swyx User Found => SwyxPick or SwyxPush, Target: ", targetSwyxUser)
					Agent = targetSwyxUser
				Else ' Transfertarget (extension) not found in SwyxControl (external number)
					Agent = CCServer.Agent.CreateDummyAgent("External Party(" & StateMessage.Extension & ")", DummyType.ExternalParty)
					newDummy = True
					Trace.Info("Connected to external party ", StateMessage.Extension)
				End If
			End If
			' State of call not connected, than set State Alerting and Statistics
			If State <> ConversationState.Connected Then
				' Both branches use the current server time. The first covers a call picked by
				' someone other than the pushing agent while a previous agent exists, and only its
				' trace line differs.
				If PreviousAgent IsNot Nothing AndAlso Not Agent Is PushingAgent Then
					' Zet pitchmoment voor de PICKENDE gebruiker, dit wordt dan gebruikt bij pick wijze gemiddelde gesprekstijd
					Dim pickTime As DateTime = ServerTime.Now
					Trace.Info("PBXSuccess, Call was picked by ", OTOS(Agent), ". Use ", CStr(pickTime), " as alerting starttime of the picker")
					MyBase.SetState(ConversationState.Connected, pickTime)
				Else
					Trace.Info("PBXSuccess, Set State of Call to Connected")

					MyBase.SetState(ConversationState.Connected, ServerTime.Now)
				End If
			End If
			' Statistics entries are written for dummy agents found by lookup, starting from the
			' Connected timestamp. A dummy created in this call is skipped.
			If Agent IsNot Nothing AndAlso Agent.IsDummy AndAlso Not newDummy Then
				Agent.CreateStatisticsEntriesForSwyxUser(Me, SwyxWareRelated.ChannelState.Active, StateStartTime(ConversationState.Connected), Nothing)
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Events from any other connection object are dropped, so the base handling runs only for this
	''' call's own connection.
	''' </summary>
	Friend Overrides Sub TCPConnection_ConnectionClosedEvent(ByVal sender As Object, ByVal e As System.EventArgs)
		If sender Is TCPConnection Then
			MyBase.TCPConnection_ConnectionClosedEvent(sender, e)
		End If
	End Sub
	''' <summary>
	''' Losing this call's own connection unregisters the conversation with ConnectionLost. The base
	''' handler runs afterwards in every case, including for other connections.
	''' </summary>
	Friend Overrides Sub TCPConnection_ConnectionLostEvent(ByVal sender As Object, ByVal e As System.EventArgs)
		Try
			If sender Is TCPConnection Then
				Trace.Info("Closing socket of inbound call with callid ", OTOS(ConversationID))
				Unregister(UnregisterReason.ConnectionLost)
			Else
				Trace.Warning("Socket closed for the other connection")
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		MyBase.TCPConnection_ConnectionLostEvent(sender, e)
	End Sub

	''' <summary>
	''' Switches the live call to a virtual queue in callback or dial-in mode, if the ACD supports
	''' that mode. In VB a Nothing string compares equal to String.Empty, so a call with neither a
	''' sender nor a callback number counts as hidden and is refused. Other modes and a missing ACD
	''' do nothing.
	''' </summary>
	Private Sub queueVirtual(ByVal mode As GeneralEnums.VirtualQueueMode, ByVal phoneNumber As String, ByVal callBackStartTime As DateTime)
		Try
			If Me.Sender <> String.Empty Or phoneNumber <> String.Empty Then
				If ACD IsNot Nothing Then
					Select Case mode
						Case VirtualQueueMode.CallBack
							If ACD.SupportsCallBack Then
								AddCallInVirtualQueue(mode, phoneNumber, callBackStartTime)
							Else
								Trace.Info(TraceHead, "Virtual Queuing(", mode, ") in ACD not supported")
							End If
						Case VirtualQueueMode.DialIn
							If ACD.SupportsDialIn Then
								AddCallInVirtualQueue(mode, phoneNumber, Nothing)
							Else
								Trace.Info(TraceHead, "Virtual Queuing(", mode, ") in ACD not supported")
							End If
					End Select
				End If
			Else
				Trace.Info(TraceHead, "Virtual Queuing not allowed for hidden caller")
			End If
		Catch ex As Exception
			Trace.Error(TraceHead, ex)
		End Try
	End Sub
	''' <summary>
	''' Creates a new virtual conversation, copies this call's routing and data onto it, registers
	''' and queues it, then unregisters this call as ConvertedToVirtual. The live call is
	''' unregistered before the new one is added to the ACD queue.
	''' </summary>
	Private Sub AddCallInVirtualQueue(ByVal mode As VirtualQueueMode, ByVal phoneNumber As String, ByVal callBackStartTime As DateTime)
		Try
			Trace.Info(TraceHead, "Start virtual Queuing for ", phoneNumber, " in Mode ", mode)
			' Only CallBack and DialIn produce a conversation; any other mode leaves co Nothing
			' and only traces.
			Dim co As Inboundcall = Nothing
			If mode = VirtualQueueMode.CallBack Then
				co = New Inboundcall(VellaTo.ConversationType.CallBack)
			ElseIf mode = VirtualQueueMode.DialIn Then
				co = New Inboundcall(VellaTo.ConversationType.DialIn)
			End If
			If co IsNot Nothing Then
				' Put contact in queue
				' bereken start time
				Dim curTime As DateTime = ServerTime.Now
				Trace.Info(TraceHead, "Virtual Queued Conversation created successfully")
				' Set contact properties
				With co
					.StartTime = curTime
					' The copy gets a new GUID and keeps the first call of any chain as its
					' initiator: this call's GUID, or the initiator this call already had.
					.ID = System.Guid.NewGuid.ToString
					If InitiatingConversationGUID = String.Empty Then
						.InitiatingConversationGUID = GUID
					Else
						.InitiatingConversationGUID = InitiatingConversationGUID
					End If

					' The register broadcast goes out before ConversationID is cleared, while the
					' copy still has its creation-time values.
					SendAll_ConversationRegisterMessage(co)
					.ConversationID = String.Empty

					If mode = VirtualQueueMode.CallBack Then
						.SetState(ConversationState.VirtualCallBack, curTime)
						.ConversationType = VellaTo.ConversationType.CallBack
						.Recipient = phoneNumber
						' Comparing with Nothing compares with DateTime.MinValue, so a missing
						' start time means call back now.
						If callBackStartTime > Nothing Then
							.CallBackStartTime = callBackStartTime
						Else
							.CallBackStartTime = ServerTime.Now
						End If
					ElseIf mode = VirtualQueueMode.DialIn Then
						.SetState(ConversationState.VirtualDialIn, curTime)
						.ConversationType = VellaTo.ConversationType.DialIn
						' The dial-in deadline is the average connected time times the queue
						' position, plus the ACD's dial-in span. Example: an average of 120 s at
						' position 3 with a 600 s span gives now + 360 s + 600 s. A zero span
						' gives a deadline one year ahead.
						If Not ACD.DialInTimeSpan = TimeSpan.Zero Then
							.MaxDialInTime = curTime.AddSeconds(GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Connected, FirstSkill).TotalSeconds * Position) + ACD.DialInTimeSpan
						Else
							.MaxDialInTime = curTime.AddYears(1)
						End If
						.Sender = phoneNumber
					End If

					Trace.Info(TraceHead, "Virtual Queued Conversation Servertime.Now in State ", .State, " and of Type ", CInt(.ConversationType), " having GUID ", .ID)
					.QueueTime = curTime
					.RecordingPermitted = RecordingPermitted
					.PBXClusterMember = PBXClusterMember

					If Language IsNot Nothing Then
						If LanguageAdminTasks.getLanguageDict.ContainsKey(Language.ID) Then
							.AddLanguage(Language.ID)
						End If
						Trace.Info(TraceHead, "Virtual Queued Conversation with Language ", .Language.Name)
					Else
						Trace.Info(TraceHead, "Virtual Queued Conversation with Language -")
					End If
					.ConversationClass = ConversationClass
					.TransferID1 = ConversationID
					.VIPClass = VIPClass
					.SetVirtualQueueMode(mode)
					.EffectiveWrapupTime = EffectiveWrapupTime
					.ManualWrapup = ManualWrapup
					' Per-agent load values are copied pair by pair; TryAdd skips agents the copy
					' already has.
					For Each pair As KeyValuePair(Of Agent, AgentLoad) In LoadValues
						.LoadValues.TryAdd(pair.Key, pair.Value)
					Next

					.AttachedData = AttachedData
					Trace.Info(TraceHead, "Virtual Queued Conversation with agents ", .ResponsibleAgents.Count)
					If ACD IsNot Nothing Then
						.AddSkill(ACD.ID)
					End If
					Trace.Info(TraceHead, "Virtual Queued Conversation with Skills ", .Skill.Name)

				End With

				' The copy is positioned before it is marked registered and added to the
				' conversation table.
				PositionInboundContact(co, False)

				Trace.Info(TraceHead, "Virtual Queued Conversation placed at ", CStr(co.Position))

				' Register contact
				co.Registered = True
				ConversationAdminTasks.Conversations.TryAdd(co.ID, co)

				Trace.Info(TraceHead, "Virtual Queued Conversation REGISTERED")

				' Plaats Agentlist op wachtende contact
				co.UpdateAgentList()

				' Clients are told this call went virtual before it unregisters, so they can link
				' the two conversations.
				isMadeVirtualCall = True
				SendAll(New MSG_Conversation_IsMadeVirtual() With {.GUID = GUID,
							.IsMadeVirtual = isMadeVirtualCall})
				Unregister(UnregisterReason.ConvertedToVirtual)
				If co IsNot Nothing Then
					co.IsRegistered = True
					co.ACD.AddQueuedContact(co)
				End If
			Else
				Trace.Info(TraceHead, "Virtual Queued Conversation not created")
			End If
		Catch ex As Exception
			Trace.Error(TraceHead, ex)
		End Try

	End Sub
	''' <summary>
	''' Stores a private-queue request as a QueueAwaiter snapshot of this call: source and target
	''' agent IDs, skill, language, attached data, parties, type, earlier agents and recording
	''' permission. The awaiter carries this call's GUID, so Queue_BaseAwaiter can later close this
	''' conversation once a new call takes the awaiter over.
	''' </summary>
	Public Sub QueuePrivate(ByVal From As Struct_Agent, ByVal ToTarget As Struct_Agent, ByVal ToSkill As Struct_Skill, ByVal ToLanguage As Struct_Language)
		Try
			Dim newAwaiter As Awaiter = Nothing

			Dim qawaiter As New QueueAwaiter
			qawaiter.From = From.ID
			qawaiter.GUID = GUID
			qawaiter.Target = ToTarget.ID.ToString
			qawaiter.Skill = ToSkill
			qawaiter.Language = ToLanguage
			qawaiter.AttachedData = AttachedData
			qawaiter.Sender = Sender
			qawaiter.Recipient = Recipient
			qawaiter.ConversationType = ConversationType
			qawaiter.PreviousConnectedAgents = PreviousConnectedAgents.ToList
			qawaiter.RecordingPermitted = RecordingPermitted

			newAwaiter = qawaiter

			' The awaiter is the key and the current server time is the value. TryAdd leaves an
			' entry that is already there unchanged.
			QueueAwaiters.TryAdd(newAwaiter, ServerTime.Now)
		Catch ex As Exception
			ServerTrace.Error(ex)
		End Try


	End Sub


#End Region

End Class
