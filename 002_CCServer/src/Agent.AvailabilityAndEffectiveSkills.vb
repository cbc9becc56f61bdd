' Decides whether an agent may receive new contacts, and applies changes to the agent's effective
' profile, skills and language qualifications. Availability builds up in layers.
' StateAllowsAgentAsContactDispatchTarget checks login, state change and mark.
' StateAllowsAgentAsContactDistributionTarget adds activity and wrap-up checks.
' ChannelAvailability adds per-channel and total channel limits. The Marked getter has side
' effects: a mark held past the limit aborts stuck conversations and redistributes, so any
' availability check can trigger that cleanup. Skill updates pass through GetLicensedSkillSet,
' which also changes ACD and campaign membership, before responsibility is recomputed and
' conversations are redistributed.
Imports System.Collections.Generic
Imports System.Diagnostics.CodeAnalysis
Imports System.Linq
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports wellevex
Imports wellevex.Localization
Imports wellevex.Messaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AgentMessaging
Imports VellaTo.SwyxWareRelated
Imports wellevex.LicensingFramework
Imports wellevex.Tickets
Imports CCServer.AgentAbstractions
Imports wellevex.Tracing
Imports wellevex.Utils

Partial Class Agent
	Inherits Struct_Agent
	Implements IHandleMessage

	Public Property CurrentCampaignIDChangeTime As DateTime

	Public Property DialerCall As OutboundCall
		Get
			Return _DialerCall
		End Get
		Set(value As OutboundCall)
			' The field is assigned before tracing, so the trace always reflects the stored value.
			' Only the non-null trace is gated by the agent trace switch.
			_DialerCall = value

			If value IsNot Nothing Then
				If TraceSwitches.AgentTraceSwitch.TraceInfo Then Trace.Info("Set Dialer Call: ", value.ConversationID)
			Else
				Trace.Info("Set Dialer Call: -")
			End If
		End Set
	End Property

	''' <summary>
	''' Pause wins over logout when both options are enabled, because the ElseIf is only tested when
	''' pausing is off. The threshold is strict: with AgentNoPickThreshold 3, the fourth rejected
	''' conversation triggers the action.
	''' </summary>
	Private Sub SetAgentStateOnRejectedConversations()
		Try
			If ServerDataAdminTasks.MCCServerData.UseAgentPauseAtNoPick AndAlso Me.RejectedConversations > ServerDataAdminTasks.MCCServerData.AgentNoPickThreshold Then
				' The SkipInEscalation flag is copied from the configured special activity with
				' the same ID, -4.
				Dim PauseActivity As New Struct_Activity With {.AllowCalls = False, .Duration = 0, .ErrorType = AgentErrorType.None, .IsBusyTime = False, .ID = -4, .SkipInEscalation = (From activity In ServerDataAdminTasks.MCCServerData.SpecialActivitiesHandling.Keys Where activity.ID = -4).FirstOrDefault().SkipInEscalation}
				StartActivity(PauseActivity, ActionActivator.ByServer, ServerTime.Now)
			ElseIf ServerDataAdminTasks.MCCServerData.UseAgentLogoutAtNoPick AndAlso Me.RejectedConversations > ServerDataAdminTasks.MCCServerData.AgentNoPickThreshold Then
				' Login is cleared before Unregister runs.
				Login = False
				Unregister(UnregisterReason.NoCallPick, ActionActivator.ByServer)
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Prolong the mark time by the given time
	''' </summary>
	''' <param name="Time">Time in seconds</param>
	Public Sub ProlongMark(ByVal Time As Integer)
		' This sets the mark time into the future, so the timeout check in the Marked getter fires
		' later. With MaxMarkTimeInSeconds 30 and ProlongMark(60) at t0, expiry happens after
		' t0+90. Setting Marked to True afterwards resets LastMarkTime to now and cancels the
		' prolongation.
		LastMarkTime = ServerTime.Now.AddSeconds(Time)
	End Sub

	''' <summary>
	''' Reading this property can change state. A mark older than
	''' GlobalElements.MaxMarkTimeInSeconds is treated as stuck and is cleared on read.
	''' </summary>
	Public Overrides Property Marked As Boolean
		Get
			Dim ActualTime As DateTime = ServerTime.Now

			If MyBase.Marked Then
				If (ActualTime - LastMarkTime).TotalSeconds > GlobalElements.MaxMarkTimeInSeconds Then
					Trace.Info("Marked for too long")

					Try
						' Every inbound conversation still waiting on this agent counts as stuck
						' in the PBX. Each one raises an agent error, is detached from the agent,
						' and is aborted using the same timestamp.
						For Each stuckConversation In InboundConversationAdminTasks.InboundConversations.UnorderedValues.Where(Function(Conversation) Conversation.State = ConversationState.IncomingCallWaiting AndAlso Conversation.Agent Is Me)
							Trace.Info("Unmanageable conversation ", stuckConversation, " detected. Stuck in PBX!")
							OnError(AgentErrorType.CouldNotConnectInbound)
							stuckConversation.Agent = Nothing
							stuckConversation.SetState(ConversationState.ConversationAborted, ActualTime)
						Next
					Catch ex As Exception
						GlobalElements.ACDTrace.Error(ex)
					End Try

					' The mark is cleared and distribution is rerun even if aborting the
					' conversations threw, because the catch only traces.
					MyBase.Marked = False
					Trace.Info("Marked set to -> False")
					InboundConversationDistribution.DistributeConversations()
				End If
			End If

			Return MyBase.Marked
		End Get
		Set(ByVal value As Boolean)
			' Setting True always proceeds and refreshes LastMarkTime, even when the agent is
			' already marked. Setting False only proceeds when the base value is currently True.
			' The base value is read directly, so the setter never triggers the timeout logic in
			' the getter.
			If value OrElse Not value = MyBase.Marked Then
				' StateChanging is raised around the change so dispatch checks reject the agent
				' while the mark is being written.
				StateChanging = True
				If value Then LastMarkTime = ServerTime.Now
				MyBase.Marked = value
				Trace.Info("Marked set to -> ", value)
				StateChanging = False
			End If
		End Set
	End Property

	Public Function IsAvailableForAtLeastOneChannelType() As Boolean
		Try
			' Only four channel types are checked. The result is True if any one of them has free
			' capacity and the agent's state allows distribution.
			Dim isAvailable As Boolean = Me.StateAllowsAgentAsContactDistributionTarget AndAlso (Me.ChannelAvailability(ChannelType.PhoneCall) > 0 OrElse Me.ChannelAvailability(ChannelType.EMail) > 0 OrElse Me.ChannelAvailability(ChannelType.WebChat) > 0 OrElse Me.ChannelAvailability(ChannelType.Fax) > 0)

			If TraceSwitches.AgentTraceSwitch.Level = TraceLevel.Verbose Then
				Trace.Verbose(GetAvailabilityTraceString)
			End If

			Trace.Info("Is available for at least one ChannelType: ", isAvailable, ", MaxTotalChannels: ", EffectiveAgentProfile.ChannelAvailability.MaxTotalChannels)
			Return isAvailable
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return False
	End Function

	''' <summary>
	''' Combines the state gate with the per-channel capacity. When the state blocks distribution,
	''' the result is 0 regardless of channel capacity. Exceptions are traced and also yield 0.
	''' </summary>
	Public Function Availability(ByVal ChannelType As ChannelType) As Integer
		Dim result As Integer = 0

		Try
			Dim stateAllowsDistribution As Boolean = Me.StateAllowsAgentAsContactDistributionTarget

			If Not stateAllowsDistribution Then
				result = 0
			Else
				result = Me.ChannelAvailability(ChannelType)
			End If

			If TraceSwitches.AgentTraceSwitch.Level = TraceLevel.Verbose Then
				Trace.Verbose(GetAvailabilityTraceString)
			End If

			Trace.Info("Availability (", ChannelType, "): ", result, ", StateAllowsAgentAsContactDistributionTarget: ", stateAllowsDistribution, ", MaxChannels: ", EffectiveAgentProfile.ChannelAvailability.MaxChannels(ChannelType), ", MaxTotalChannels: ", EffectiveAgentProfile.ChannelAvailability.MaxTotalChannels)
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return result
	End Function

	Public Function StateAllowsAgentAsContactDispatchTarget() As Boolean
		Try
			' Marked is read through the overriding getter, so this check can expire a stale mark
			' and abort conversations as a side effect.
			Return Login AndAlso Not StateChanging AndAlso Not Marked
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return False
	End Function

	Public Function StateAllowsAgentAsContactDistributionTarget() As Boolean
		Try
			' Both the Wrapup flag and the WrapupUntil time must have passed. A future
			' UnavailableForPhoneCallUntil blocks distribution for every channel type, not just
			' phone calls.
			Return StateAllowsAgentAsContactDispatchTarget() AndAlso Not InActivityWithCallsDisallowed() AndAlso Not Me.Wrapup AndAlso WrapupUntil <= ServerTime.Now AndAlso UnavailableForPhoneCallUntil <= ServerTime.Now
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return False
	End Function

	<SuppressMessage("Microsoft.Performance", "CA1800", Justification := "Comparing to ChannelType.Voice for readability")>
	Public Function ChannelAvailability(ByVal channelType As ChannelType) As Integer
		Try

			If channelType = ChannelType.PhoneCall Then
				' The Voice branch checks line and CTI state but never MaxChannels. Only the total
				' limit applies to voice. The client reports NotUsed (its own phone, no CTI) or CTIMaster (it drives the paired phone).
				If CInt(EffectiveLineState) <> 0 OrElse (CInt(Me.CTIState) <> CTIState.NotUsed AndAlso CInt(Me.CTIState) <> CTIState.CTIMaster) Then Return 0
			Else
				' For non-voice types, the per-type limit counts only channels of that type. With
				' MaxChannels(EMail) 2 and two e-mail channels open, the result is 0.
				Dim activeChannels As Integer = (From _channel In Me.Channels.Values Where _channel.ChannelType = channelType).Count

				If activeChannels >= EffectiveAgentProfile.ChannelAvailability.MaxChannels(channelType) Then
					Return 0
				End If
			End If

			Dim lines = Me.Lines.Values

			' Any line that is busy, pending, held, in conference or still disconnecting blocks
			' every channel type, not only voice.
			If lines.Any(Function(l) l.Linestate = ChannelState.Pending OrElse l.Linestate = ChannelState.WaitingForDisconnect OrElse l.Linestate = ChannelState.WaitingForOnHold OrElse l.Linestate = ChannelState.Active OrElse l.Linestate = ChannelState.OnHold OrElse l.Linestate = ChannelState.ConferenceActive OrElse l.Linestate = ChannelState.ConferenceOnHold) Then Return 0

			Dim channels = Me.Channels.Values

			' A single active or held channel of any type also blocks every channel type.
			If channels.Any(Function(c) c.State = ChannelState.Active OrElse c.State = ChannelState.OnHold) Then Return 0

			Dim numberOfChannels As Integer = Me.TotalNumberOfChannels

			' The total limit is checked last. With MaxTotalChannels 3 and two channels in use,
			' the check passes and 998 is returned; with three in use, 0 is returned.
			If numberOfChannels >= EffectiveAgentProfile.ChannelAvailability.MaxTotalChannels Then
				Return 0
			End If

			Dim availableTotalChannels As Integer = 1000 - numberOfChannels
			Return If(availableTotalChannels > 0, availableTotalChannels, 0)
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return 0
	End Function


	''' <summary>
	''' Builds a one-line diagnostic of the inputs to the availability checks. The Marked read can
	''' trigger the mark-timeout cleanup. If one part throws, the parts already appended are still
	''' returned.
	''' </summary>
	Public Function GetAvailabilityTraceString() As String
		Dim traceString As String = "Availability analysis :: "

		Try
			traceString &= " Login: " & Login
			traceString &= " MarkedForContact: " & Marked
			traceString &= " StateChanging: " & StateChanging
			traceString &= " ActivityWithCallsDisallowed: " & InActivityWithCallsDisallowed()
			traceString &= " Wrapup: " & Me.Wrapup
			' The value is now minus WrapupUntil, so it is negative while wrap-up is still
			' running.
			traceString &= " WrapupTill: " & Localizer.Localize((ServerTime.Now - WrapupUntil))
			traceString &= " Linestate: " & EffectiveLineState.ToString
			traceString &= " Channels: " & Channels.Count
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return traceString
	End Function

	''' <summary>
	''' Updates the effective Agent Profile of this Agent
	''' </summary>
	Public Sub UpdateEffectiveAgentProfile(ByVal newEffectiveProfile As Struct_AgentProfile)
		' Realtime statistics are sent only when the supervisor flag flips. The comparison uses
		' the old profile, so it must run before the profile is replaced below. Losing the flag
		' and gaining it call different overloads.
		If EffectiveAgentProfile.IsSupervisor <> newEffectiveProfile.IsSupervisor Then
			If EffectiveAgentProfile.IsSupervisor Then
				GlobalMessageHandlers.SendRealtimeStatistics(Me.TCPConnection)
			Else
				GlobalMessageHandlers.SendRealtimeStatistics(New Struct_Agent() {Me}, Me.TCPConnection)
			End If
		End If

		MyBase.EffectiveAgentProfile = newEffectiveProfile

		' The agent is notified of the new configuration on every call, even when the profile is
		' unchanged.
		Dim msg As New MSG_Agent_Config_Changed With {.Agent = Me}
		SendMessage(msg)
	End Sub

	Public Sub UpdateEffectiveSkills(ByVal newEffectiveSkills As Dictionary(Of Integer, Struct_SkillQualificationEntry))
		Try
			Trace.Verbose("UpdateEffectiveSkills ", newEffectiveSkills.Values?.ToCommaSeparatedString())

			' Equality is tested before licensing, so identical input leaves skills, ACD
			' membership and feature requests untouched.
			Dim effectiveSkillsChanged As Boolean = Not Struct_SkillQualificationEntry.SkillSetsEqual(EffectiveSkills, newEffectiveSkills)

			If effectiveSkillsChanged Then
				' Licensing may lower knowledge levels and add or remove the agent in ACDs and
				' campaigns. RemoveUnusedFeatures then receives the licensed set.
				Dim effectiveSkillsNew = GetLicensedSkillSet(newEffectiveSkills)
				RemoveUnusedFeatures(effectiveSkillsNew)
				' Responsibility is compared against the old set, so it must be computed before
				' EffectiveSkills is overwritten.
				Dim responsabilityChanged As Boolean = Not Struct_SkillQualificationEntry.SkillResponsibilityIsUnchanged(EffectiveSkills, effectiveSkillsNew)
				EffectiveSkills = effectiveSkillsNew
				WriteEffectiveSkillsToTracefile()

				If Login Then
					' A forced logoff here does not skip the messages and redistribution that
					' follow, unlike in UpdateEffectiveLanguages.
					If Not HasAnySkillQualification(Int32.MaxValue) Then
						If ServerDataAdminTasks.MCCServerData.UseForceAgentLogoutAtNoActivity Then
							Response_Agent_Logoff_All(UnregisterReason.NoActivityPossible, ActionActivator.ByServer)
						End If
					End If
					' A change in responsibility is broadcast to all clients. Otherwise only this
					' agent's own connection is updated.
					If responsabilityChanged Then
						SendMessagesToAll.Agent_SendAll(New MSG_Agent() With {.Agent = Me})
					Else
						SendMessage(New MSG_Agent() With {.Agent = Me})
					End If
					' Responsibility is updated before distribution so the redistribution sees the
					' new skills.
					UpdateInboundConversationsResponsibility()
					InboundConversationDistribution.DistributeConversations()
				End If
			Else
				Trace.Info("EffectiveSkills did not change")
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Updates the effective language qualifications
	''' </summary>
	Public Sub UpdateEffectiveLanguages(ByVal newEffectiveLanguages As Dictionary(Of Integer, Struct_LanguageQualificationEntry))
		' Works like UpdateEffectiveSkills but without licensing. The new dictionary is stored as
		' passed in. Nothing happens if the sets are equal.
		Try
			Dim effectiveLanguagesChanged As Boolean = Not Struct_LanguageQualificationEntry.LanguageSetsEqual(EffectiveLanguages, newEffectiveLanguages)

			If Not effectiveLanguagesChanged Then
				Return
			Else
				Dim responsabilityChanged As Boolean = Not Struct_LanguageQualificationEntry.LanguageResponsibilityIsUnchanged(EffectiveLanguages, newEffectiveLanguages)
				EffectiveLanguages = newEffectiveLanguages

				If Login Then
					' When the agent is logged off for lacking any language qualification,
					' messaging and redistribution are skipped.
					If Not HasAnyLanguageQualification(Int32.MaxValue) AndAlso ServerDataAdminTasks.MCCServerData.UseForceAgentLogoutAtNoActivity Then
						Response_Agent_Logoff_All(UnregisterReason.NoActivityPossible, ActionActivator.ByServer)
					Else
						If responsabilityChanged Then
							SendMessagesToAll.Agent_SendAll(New MSG_Agent() With {.Agent = Me})
						Else
							SendMessage(New MSG_Agent() With {.Agent = Me})
						End If
						UpdateInboundConversationsResponsibility()
						InboundConversationDistribution.DistributeConversations()
					End If
				End If
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Returns a licensed list of skills.
	''' </summary>
	Public Function GetLicensedSkillSet(ByVal skillsSet As Dictionary(Of Integer, Struct_SkillQualificationEntry)) As Dictionary(Of Integer, Struct_SkillQualificationEntry)
		' Returns Nothing for a null input. If an exception occurs after cloning, the partly
		' processed clone is returned.
		Dim xSkillsSetA As Dictionary(Of Integer, Struct_SkillQualificationEntry) = Nothing

		Try
			' LicensingLock serializes feature requests and the booked-features check across
			' agents.
			SyncLock LicensingLock
				If skillsSet Is Nothing Then
					Return Nothing
				End If

				' The knowledge levels below are lowered on this clone and the clone is returned;
				' the input dictionary is not what gets returned.
				xSkillsSetA = VellaTo.GeneralFunctions.Clone(skillsSet)

				' Each SkillID is looked up both as an ACD and as a campaign. An ID present in
				' both is processed by both blocks.
				For Each e In xSkillsSetA.Values
					If ACDAdminTasks.AllACDs.ContainsKey(e.SkillID) Then
						Dim acd As ACD = ACDAdminTasks.AllACDs(e.SkillID)

						If acd IsNot Nothing Then
							' The same pattern repeats for each inbound qualification type. The
							' feature is requested first, then booking is checked. If booking
							' fails, that qualification's knowledge level is set to -1.
							If e.IsQualified(SkillQualificationType.InboundCall) Then
								AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_InboundCallAnswering)

								If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_InboundCallAnswering) Then
									Trace.Info("Agent reconfigure ", SkillQualificationType.InboundCall, " for ACD ", acd.Name, " to Level to -1")
									e.Qualification.KnowledgeLevel(SkillQualificationType.InboundCall) = -1
								End If
							End If

							If e.IsQualified(SkillQualificationType.VirtualCall) Then
								AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_VirtualQueuedCallAnswering)

								If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_VirtualQueuedCallAnswering) Then
									Trace.Info("Agent reconfigure ", SkillQualificationType.VirtualCall, " for ACD ", acd.Name, " to Level to -1")
									e.Qualification.KnowledgeLevel(SkillQualificationType.VirtualCall) = -1
								End If
							End If

							If e.IsQualified(SkillQualificationType.Fax) Then
								AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_FaxAnswering)

								If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_FaxAnswering) Then
									Trace.Info("Agent reconfigure ", SkillQualificationType.Fax, " for ACD ", acd.Name, " to Level to -1")
									e.Qualification.KnowledgeLevel(SkillQualificationType.Fax) = -1
								End If
							End If

							If e.IsQualified(SkillQualificationType.EMail) Then
								AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_EMailAnswering)

								If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_EMailAnswering) Then
									Trace.Info("Agent reconfigure ", SkillQualificationType.EMail, " for ACD ", acd.Name, " to Level to -1")
									e.Qualification.KnowledgeLevel(SkillQualificationType.EMail) = -1
								End If
							End If

							If e.IsQualified(SkillQualificationType.WebChat) Then
								AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_WebChatAnswering)

								If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_WebChatAnswering) Then
									Trace.Info("Agent reconfigure ", SkillQualificationType.WebChat, " for ACD ", acd.Name, " to Level to -1")
									e.Qualification.KnowledgeLevel(SkillQualificationType.WebChat) = -1
								End If
							End If

							If e.IsQualified(SkillQualificationType.WebCallback) Then
								AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_WebCallbackAnswering)

								If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_WebCallbackAnswering) Then
									Trace.Info("Agent reconfigure ", SkillQualificationType.WebCallback, " for ACD ", acd.Name, " to Level to -1")
									e.Qualification.KnowledgeLevel(SkillQualificationType.WebCallback) = -1
								End If
							End If

							' Membership is decided after the downgrades, so the ACD only keeps
							' the agent if some qualification survives licensing.
							If e.HasAnyAcdQualification(Int32.MaxValue) Then
								acd.AddAgent(Me)
							Else
								acd.RemoveAgent(Me)
							End If
						End If
					End If

					If CampaignAdminTasks.AllCampaigns.ContainsKey(e.SkillID) Then
						Dim acd As Campaign = CampaignAdminTasks.AllCampaigns(e.SkillID)

						If acd Is Nothing Then
							' A null campaign skips the rest of this entry. Since the ACD block
							' has already run, this only skips the campaign processing.
							Continue For
						End If

						' Campaign skills go through the same request-then-check pattern for
						' preview and predictive calls.
						If e.IsQualified(SkillQualificationType.PreviewCall) Then
							AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_PreviewCallAnswering)

							If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_PreviewCallAnswering) Then
								Trace.Info("Agent reconfigure ", SkillQualificationType.PreviewCall, " for Campaign ", acd.Name, " to Level to -1")
								e.Qualification.KnowledgeLevel(SkillQualificationType.PreviewCall) = -1
							End If
						End If

						If e.IsQualified(SkillQualificationType.PredictiveCall) Then
							AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_PredictiveCallAnswering)

							If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_PredictiveCallAnswering) Then
								Trace.Info("Agent reconfigure ", SkillQualificationType.PredictiveCall, " for Campaign ", acd.Name, " to Level to -1")
								e.Qualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) = -1
							End If
						End If

						' Campaign membership is decided after the downgrades, mirroring the ACD
						' logic above.
						If e.HasAnyCampaignQualification(Int32.MaxValue) Then
							acd.AddAgent(Me)
						Else
							acd.RemoveAgent(Me)
						End If
					End If
				Next
			End SyncLock
		Catch ex As Exception
			Trace.Error(ex)
		End Try

		Return xSkillsSetA
	End Function

End Class
