' Bridges the agent client to the phone system and the message engine. PBX events from
' _PhoneManager switch forwarding activities on or off and, after registration, record the PBX and
' start the dispatcher connection. Accept, reject and terminate requests for a conversation become
' line operations on PhoneManager for phone calls, and MSG_Agent_Channelstate or reject messages
' sent through SendMessage for other channels. Greeting audio received with the agent is written
' to GreetingFilesPath, and stale greeting files there are deleted.
#Region "using"
Option Explicit On
Option Infer On
Imports System.IO
Imports wellevex.Client

Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.AgentMessaging
Imports VellaTo
Imports VellaTo.SwyxWareRelated
Imports wellevex.PhoneManager
Imports wellevex.Net
Imports MimeKit
#End Region
Partial Public Class AgentAPI
	Inherits ClientAPI

	''' <summary>
	''' e.Activity says which forwarding kind changed on the PBX. Default clears the agent's
	''' activity only when it is one of the three forwarding activities. Each specific kind acts as
	''' a toggle, and only when the effective profile enables that kind: an agent with no activity
	''' gets it switched on, and an agent already in that same activity gets it switched off. An
	''' agent in any other activity is left unchanged. The new state is requested by message;
	''' nothing is set locally.
	''' </summary>
	Private Sub PhoneManager_PBXUserConfigChanged(sender As Object, e As UserDataChangedEventArgs) Handles _PhoneManager.PBXUserConfigChanged
		Select Case e.Activity
			Case Is = SpecialActivity.Default
				If Me.Agent IsNot Nothing Then
					If Me.Agent.ActivityType IsNot Nothing Then
						If Me.Agent.ActivityType.ID = SpecialActivity.DefaultForward _
						Or Me.Agent.ActivityType.ID = SpecialActivity.ForwardOnNoAnswer _
						Or Me.Agent.ActivityType.ID = SpecialActivity.ForwardOnBusy Then
							' An activity message with ActivityState False and no ActivityType
							' ends the agent's current activity.
							Dim msg As New VellaTo.AgentMessaging.MSG_Agent_Activity
							msg.ActivityState = False
							msg.ActivityType = Nothing
							msg.AgentID = Me.ID
							SendMessage(msg)
						End If
					End If
				End If

			Case Is = SpecialActivity.ForwardOnBusy
				If Me.Agent Is Nothing Then
					'do nothing
				Else
					If Me.Agent.EffectiveAgentProfile IsNot Nothing Then
						If Me.Agent.EffectiveAgentProfile.UseForwardOnBusy Then
							If Me.Agent.Activity = False Then
								'activate
								Dim localActivity As New Struct_Activity With {.AllowCalls = False, .ID = SpecialActivity.ForwardOnBusy, .IsBusyTime = True}
								' The forwarding activity is sent as busy time that blocks calls
								' (AllowCalls False).
								Dim msg As New VellaTo.AgentMessaging.MSG_Agent_Activity
								msg.ActivityState = True
								msg.ActivityType = localActivity
								msg.AgentID = Me.ID
								Me.SendMessage(msg)
							Else
								If Me.Agent.ActivityType IsNot Nothing Then
									If Me.Agent.ActivityType.ID = SpecialActivity.ForwardOnBusy Then
										Dim msg As New VellaTo.AgentMessaging.MSG_Agent_Activity
										msg.ActivityState = False
										msg.ActivityType = Nothing
										msg.AgentID = Me.ID
										SendMessage(msg)
									End If
								End If
							End If
						End If
					End If
				End If

			Case Is = SpecialActivity.ForwardOnNoAnswer
				If Me.Agent Is Nothing Then
					'do nothing
				Else
					If Me.Agent.EffectiveAgentProfile IsNot Nothing Then
						If Me.Agent.EffectiveAgentProfile.UseForwardOnNoAnswer Then
							If Me.Agent.Activity = False Then
								'activate
								Dim localActivity As New Struct_Activity With {.AllowCalls = False, .ID = SpecialActivity.ForwardOnNoAnswer, .IsBusyTime = True}
								Dim msg As New VellaTo.AgentMessaging.MSG_Agent_Activity
								msg.ActivityState = True
								msg.ActivityType = localActivity
								msg.AgentID = Me.ID
								Me.SendMessage(msg)
							Else
								If Me.Agent.ActivityType IsNot Nothing Then
									If Me.Agent.ActivityType.ID = SpecialActivity.ForwardOnNoAnswer Then
										Dim msg As New VellaTo.AgentMessaging.MSG_Agent_Activity
										msg.ActivityState = False
										msg.ActivityType = Nothing
										msg.AgentID = Me.ID
										SendMessage(msg)
									End If
								End If
							End If
						End If
					End If
				End If
			Case Is = SpecialActivity.DefaultForward
				If Me.Agent Is Nothing Then
					'do nothing
				Else
					If Me.Agent.EffectiveAgentProfile IsNot Nothing Then
						If Me.Agent.EffectiveAgentProfile.UseForwardDefault Then
							If Me.Agent.Activity = False Then
								'activate
								Dim localActivity As New Struct_Activity With {.AllowCalls = False, .ID = SpecialActivity.DefaultForward, .IsBusyTime = True}
								Dim msg As New VellaTo.AgentMessaging.MSG_Agent_Activity
								msg.ActivityState = True
								msg.ActivityType = localActivity
								msg.AgentID = Me.ID
								Me.SendMessage(msg)
							Else
								If Me.Agent.ActivityType IsNot Nothing Then
									If Me.Agent.ActivityType.ID = SpecialActivity.DefaultForward Then
										Dim msg As New VellaTo.AgentMessaging.MSG_Agent_Activity
										msg.ActivityState = False
										msg.ActivityType = Nothing
										msg.AgentID = Me.ID
										SendMessage(msg)
									End If
								End If
							End If
						End If
					End If
				End If
		End Select
	End Sub

	''' <summary>
	''' An empty PBX name is ignored. Otherwise master and standby are both set to the one reported
	''' PBX, on PhoneManager and on this object, before PBX itself is set.
	''' </summary>
	Private Sub _PhoneManager_Registered(sender As Object, e As PhoneManager.BasePhoneManagerRegisteredEventArgs) Handles _PhoneManager.Registered
		If String.IsNullOrEmpty(e.PBX) Then
		Else
			Me.PhoneManager.PBXMaster = e.PBX
			Me.PhoneManager.PBXStandby = Me.PhoneManager.PBXMaster
			Me.PBXMaster = Me.PhoneManager.PBXMaster
			Me.PBXStandby = Me.PhoneManager.PBXStandby
			PBX = e.PBX
			' The dispatcher connection is started for both False and UseDefault; only True skips
			' it.
			If IsMCCConnected = TriState.True Then
				'nothing
			Else
				ConnectToDispatcher()
			End If
		End If
	End Sub
	''' <summary>
	''' Handles one line per call, by priority: a ringing line is accepted first, then an active or
	''' on-hold call is ended or post-transferred, and only then is a supervision-signalled or
	''' consulting line hung up. For example, with one line ringing and another active, only the
	''' ringing one is taken; a second call handles the active one.
	''' </summary>
	Public Sub HandleNextPhoneCallState()
		If Me.PhoneManager.HasLineInState(ChannelState.Ringing) Then
			AcceptAlertingPhoneCall()
		ElseIf Me.PhoneManager.HasLineInState(ChannelState.Active) Or Me.PhoneManager.HasLineInState(ChannelState.OnHold) Then
			TerminateOrPostCallActivePhoneCall()
		ElseIf Me.PhoneManager.HasLineInState(ChannelState.SignalledInSupervisionGroup) Or Me.PhoneManager.HasLineInState(ChannelState.Consulting) Then
			Dim _Line As BasePhoneManagerLine
			' A supervision-signalled line is preferred over a consulting one. Only the first line
			' found in that state is hung up.
			_Line = Me.PhoneManager.GetLinesInState(ChannelState.SignalledInSupervisionGroup).FirstOrDefault
			If _Line IsNot Nothing Then
				_Line.HookOnLine()
			Else
				_Line = Me.PhoneManager.GetLinesInState(ChannelState.Consulting).FirstOrDefault
				If _Line IsNot Nothing Then
					_Line.HookOnLine()
				End If
			End If
		End If
	End Sub


	Private Sub AcceptAlertingPhoneCall()
		If Me.PhoneManager.HasLineInState(ChannelState.Ringing) Then
			Me.PhoneManager.AcceptSignalledLine()
		End If
	End Sub

	''' <summary>
	''' The agent's line is matched by reference identity, not by ID. Its PBXLineID then finds the
	''' phone line, which is taken off hook only while it is still ringing, so a call already
	''' answered or gone is not touched.
	''' </summary>
	Private Sub AcceptAlertingPhoneCall(Line As Line)
		Dim _Line As ClientLine = CType(Me.Agent.Lines.Where(Function(IN_Line) IN_Line Is Line).FirstOrDefault, ClientLine)
		If _Line IsNot Nothing Then
			Dim _phoneLine As BasePhoneManagerLine
			_phoneLine = Me.PhoneManager.PhoneLines.TryGetValue(_Line.PBXLineID)
			If _phoneLine IsNot Nothing Then
				If _phoneLine.ChannelState = ChannelState.Ringing Then
					_phoneLine.HookOffLine()
				End If
			End If
		End If
	End Sub

	Private Sub TerminateOrPostCallActivePhoneCall()
		' Picks the first Connected conversation owned by this agent. When none exists, the
		' Nothing result makes the overload fall back to plain line states.
		Dim _conv As Struct_Conversation = Conversations.Values.Where(Function(findConversation) findConversation.Agent IsNot Nothing _
																	   AndAlso findConversation.Agent.ID = Me.ID _
																	   AndAlso findConversation.State = ConversationState.Connected).FirstOrDefault
		TerminateOrPostCallActivePhoneCall(_conv)
	End Sub


	Private Sub TerminateOrPostCallActivePhoneCall(Conversation As Struct_Conversation)
		'aquire posttransfer
		If Me.PhoneManager.HasLineInState(ChannelState.Active) Or Me.PhoneManager.HasLineInState(ChannelState.OnHold) Then
			' Picks the post-call transfer target. A non-empty ACD target wins over the
			' campaign's. A campaign target is ignored for outbound campaigns in CustomerDevice
			' media mode, so such calls are simply hung up.
			Dim _posttrans As String = String.Empty
			If Conversation IsNot Nothing Then
				If Conversation.ACD IsNot Nothing _
				AndAlso (Not String.IsNullOrEmpty(Conversation.ACD.PostCallTransfer)) Then
					_posttrans = Conversation.ACD.PostCallTransfer
				ElseIf Conversation.Campaign IsNot Nothing _
				AndAlso (Not String.IsNullOrEmpty(Conversation.Campaign.PostCallTransfer)) Then
					If Conversation.Campaign.ConversationType = ConversationType.OutboundCall _
					AndAlso Conversation.Campaign.MediastreamMode = MediastreamMode.CustomerDevice Then
						_posttrans = String.Empty
					Else
						_posttrans = Conversation.Campaign.PostCallTransfer
					End If
				End If

				If Not String.IsNullOrEmpty(_posttrans) Then
					' With a target, the line carrying the conversation is transferred. If no line
					' is linked to the conversation, PhoneManager's own Transfer picks the line.
					Dim Line As BasePhoneManagerLine = GetLineWithConversation(Conversation)
					If Line IsNot Nothing Then
						Me.PhoneManager.Transfer(Line, _posttrans)
					Else
						Me.PhoneManager.Transfer(_posttrans)
					End If
				Else
					' Without a target, the conversation's line is hung up. Failing that, the
					' conversation state chooses the line: Connected hangs up the active line,
					' IntrusionAndConsultation the on-hold one, and any other state leaves the
					' lines alone.
					Dim Line As BasePhoneManagerLine = GetLineWithConversation(Conversation)
					If Line IsNot Nothing Then
						Line.HookOnLine()
					Else
						If Conversation.State = ConversationState.Connected Then
							Me.PhoneManager.HookOnActiveLine()
						ElseIf Conversation.State = ConversationState.IntrusionAndConsultation Then
							Me.PhoneManager.HookOnOnHoldLine()
						End If
					End If
				End If
			Else
				' With no conversation, an on-hold line is hung up in preference to an active one.
				If Me.PhoneManager.HasLineInState(ChannelState.OnHold) Then
					Me.PhoneManager.HookOnOnHoldLine()
				ElseIf Me.PhoneManager.HasLineInState(ChannelState.Active) Then
					Me.PhoneManager.HookOnActiveLine()
				End If

			End If
		End If
	End Sub


	''' <summary>
	''' ScriptHandler is created on first use and then reused, so each script message replaces the
	''' code of the same handler.
	''' </summary>
	Overloads Sub HandleMessage(Message As MSG_Agent_Script)
		If ScriptHandler Is Nothing Then
			ScriptHandler = New ScriptHandler(Me)
		End If
		ScriptHandler.Code = Message.ScriptCode
	End Sub
	Sub BrowseTo(URL As String)
		Try
			' Exceptions thrown by OnBrowseTo subscribers are logged and do not reach the caller.
			RaiseEvent OnBrowseTo(Me, URL)
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub

	''' <summary> Accepting Conversation can be done with multiple states and is handled client-side by differen technologies. </summary>
	Sub AcceptConversation(Conversation As Struct_Conversation)
		Try
			If Conversation IsNot Nothing Then
				' Phone conversations are answered on the line itself. For any other channel, a
				' request to make the channel Active is sent, and the channel state changes only
				' when the server applies it.
				Select Case Conversation.ChannelType
					Case ChannelType.PhoneCall
						Dim Line As BasePhoneManagerLine
						' Phone conversations are matched to a line through
						' ConversationID.
						Line = Me.PhoneManager.PhoneLines.Where(Function(findLine) findLine.ConversationID = Conversation.ID).FirstOrDefault
						Line.HookOffLine()
					Case Else
						Dim Channel As ClientChannel
						Channel = Me.GetChannelWithConversation(Conversation)
						Dim Message As New VellaTo.AgentMessaging.MSG_Agent_Channelstate
						Message.AgentID = Me.ID
						Message.ChannelID = Channel.ID
						Message.ChannelState = ChannelState.Active
						Me.SendMessage(Message)
				End Select
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	''' <summary> Termination / finalization of Conversations differs wit technology, handled client-side.</summary>
	Sub TerminateConversation(Conversation As Struct_Conversation)
		Try
			' Mirrors AcceptConversation. Phone lines are hung up, with the same state-based
			' fallback as TerminateOrPostCallActivePhoneCall but without post-call transfer. Other
			' channels get an Inactive state request.
			If Conversation IsNot Nothing Then
				Select Case Conversation.ChannelType
					Case ChannelType.PhoneCall
						Dim Line As BasePhoneManagerLine
						Line = Me.PhoneManager.PhoneLines.Where(Function(findLine) findLine.ConversationID = Conversation.ID).FirstOrDefault
						If Line IsNot Nothing Then
							Line.HookOnLine()
						Else
							If Conversation.State = ConversationState.Connected Then
								Me.PhoneManager.HookOnActiveLine()
							ElseIf Conversation.State = ConversationState.IntrusionAndConsultation Then
								Me.PhoneManager.HookOnOnHoldLine()
							End If
						End If
					Case Else
						Dim Channel As ClientChannel
						Channel = Me.GetChannelWithConversation(Conversation)
						Dim Message As New VellaTo.AgentMessaging.MSG_Agent_Channelstate
						Message.AgentID = Me.ID
						Message.ChannelID = Channel.ID
						Message.ChannelState = ChannelState.Inactive
						Me.SendMessage(Message)
				End Select
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	Function GetHelpLocation() As String
		Try
			' Any culture other than empty or exactly "de" maps to en-US, so "de-AT" or "fr" both
			' yield en-US. With Version 3.2 and culture "de", the result is HelpLocation +
			' "/3.2/de-DE/Agent/Default.htm".
			Dim selected As String = Me.Agent.EffectiveAgentProfile.Culture
			If String.IsNullOrEmpty(selected) OrElse selected = "de" Then selected = "de-DE" Else selected = "en-US"
			Return String.Format("{0}/{1}.{2}/{3}/Agent/Default.htm", HelpLocation, Version.Major, Version.Minor, selected)
		Catch ex As Exception
		End Try
		' Reached when the agent, its profile or the format throws, so callers get an empty string
		' instead of an exception.
		Return String.Empty
	End Function

	''' <summary> RejectSignalledConversation
	''' Called by MessageEngine if an asnswering tool rejects the conversation
	''' </summary>
	Sub RejectSignalledConversation(Conversation As Struct_Conversation)
		' Preview, preview-callback and callback conversations are rejected as preview calls
		' whatever their channel type.
		Try
			'Preview phone call in preview dialable state
			If Conversation.ConversationType = ConversationType.PreviewDialer _
			OrElse Conversation.ConversationType = ConversationType.PreviewCallCallback _
			OrElse Conversation.ConversationType = ConversationType.CallBack Then
				RejectPreviewCall()
			Else
				'Audio Call over Phone - Channel type phone
				Select Case Conversation.ChannelType
					Case ChannelType.PhoneCall
						' Every ringing line is rejected. Supervision-signalled lines are rejected
						' only when nothing rings.
						If Me.PhoneManager.HasLineInState(ChannelState.Ringing) Then
							For Each _Line As BasePhoneManagerLine In Me.PhoneManager.GetLinesInState(ChannelState.Ringing)
								_Line.Reject()
							Next
						ElseIf Me.PhoneManager.HasLineInState(ChannelState.SignalledInSupervisionGroup) Then
							For Each _Line As BasePhoneManagerLine In Me.PhoneManager.GetLinesInState(ChannelState.SignalledInSupervisionGroup)
								_Line.Reject()
							Next
						End If
					Case Else
						' Non-phone channels are rejected by message to the server, with
						' RejectReason.Telephone.
						MSG_RejectConversation(Conversation, RejectReason.Telephone)
				End Select
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	Sub AcceptSignalledConversation(Conversation As Struct_Conversation)
		Try
			' A preview call that is still dialable is dialled rather than answered.
			If Conversation.IsPreviewDialableCall AndAlso Conversation.InPreviewDialableState Then
				'Preview phone call in preview dialable state
				DialPreviewCall()
			Else
				'Audio Call over Phone - Channel type phone
				If Conversation.ChannelType = ChannelType.PhoneCall Then
					'accept the first line in alerting
					HandleNextPhoneCallState()
				Else
					' The given conversation is not used here. Every signalled text-based channel
					' of the agent is accepted.
					AcceptSignalledTextBasedConversation()
				End If
			End If

		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	''' <summary>
	''' Each channel that is Alerting or SignalledInSupervisionGroup gets a state request. A
	''' supervised conversation in supervisor review goes to PendingSupervisionReady, and one not in
	''' review goes to SupervisionReadyBusy. An unsupervised channel, or one without a ClientChannel
	''' conversation, goes to Active.
	''' </summary>
	Sub AcceptSignalledTextBasedConversation()
		Try
			For Each Channel As Struct_Channel In Me.Agent.Channels.Values
				If Channel.State = ChannelState.Alerting _
				Or Channel.State = ChannelState.SignalledInSupervisionGroup Then
					Dim Conversation As Struct_Conversation
					Conversation = TryCast(Channel, ClientChannel)?.Conversation
					If Conversation IsNot Nothing Then
						If Conversation.IsSupervised Then
							If Conversation.InSupervisorReview Then
								DirectCast(Channel, ClientChannel).RequestChannelStateChange(ChannelState.PendingSupervisionReady)
							Else
								DirectCast(Channel, ClientChannel).RequestChannelStateChange(ChannelState.SupervisionReadyBusy)
							End If
						Else
							DirectCast(Channel, ClientChannel).RequestChannelStateChange(ChannelState.Active)
						End If
					Else
						DirectCast(Channel, ClientChannel).RequestChannelStateChange(ChannelState.Active)
					End If
				End If
			Next
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
	Private Sub CreateAudioFiles()
		Try
			' The greeting folder is created first, so both the writes and the later GetFiles run
			' against an existing directory.
			If Not Directory.Exists(GreetingFilesPath) Then Directory.CreateDirectory(GreetingFilesPath)
			If Me.Agent.GreetingAudioFiles IsNot Nothing Then
				For Each _AgentFile As AudioFile In Me.Agent.GreetingAudioFiles
					If _AgentFile.Skill IsNot Nothing AndAlso _AgentFile.Language IsNot Nothing Then
						' Skills and Languages are keyed by the ID as a string. An unknown ID
						' falls back to the private skill or language, so such a greeting is
						' written under the private names.
						Dim Skill As Struct_Skill = Skills.TryGetValue(_AgentFile.Skill.ID.ToString)
						If Skill Is Nothing Then Skill = Me.Skills.Values.Where(Function(SK) SK.IsPrivate).FirstOrDefault
						Dim Language As Struct_Language = Languages.TryGetValue(_AgentFile.Language.ID.ToString)
						If Language Is Nothing Then Language = Me.Languages.Values.Where(Function(LG) LG.IsPrivate).FirstOrDefault
						' A skill named "Sales" with a language named "English" gives the file
						' Sales_English_Greeting.wav.
						Dim filename As String = $"{GreetingFilesPath}\{Skill.Name}_{Language.Name}_Greeting.wav"
						If _AgentFile.AudioData IsNot Nothing AndAlso _AgentFile.AudioData.Length > 0 Then
							' FileMode.Create overwrites an existing greeting of the same pair.
							' Entries without audio data write nothing and leave any existing file
							' in place.
							Dim myFile As FileStream = New FileStream(filename, FileMode.Create)
							myFile.Write(_AgentFile.AudioData, 0, _AgentFile.AudioData.Length)
							myFile.Close()
						ElseIf _AgentFile.Size = 0 Then
						End If
					End If
				Next
				' Cleanup pass: a file is deleted when no greeting with its skill and language
				' pair remains on the agent. The pair is the skill and language whose names give
				' the file name as written above (names may hold "_"), and any other name maps to
				' the private skill and language.
				Dim Files As String() = Directory.GetFiles(GreetingFilesPath)
				For Each _file In Files
					Dim i As New System.IO.FileInfo(_file)
					' For example, the file Sales_English_Greeting.wav resolves to skill Sales and
					' language English. A file named readme.txt matches no pair, resolves to the
					' private skill and language, and is kept only while the agent holds a
					' greeting for that private pair.
					Dim FSkill As Struct_Skill = Me.Skills.Values.Where(Function(SK) Me.Languages.Values.Any(Function(LG) i.Name = $"{SK.Name}_{LG.Name}_Greeting.wav")).FirstOrDefault
					If FSkill Is Nothing Then FSkill = Me.Skills.Values.Where(Function(SK) SK.IsPrivate).FirstOrDefault
					Dim FLanguage As Struct_Language = Me.Languages.Values.Where(Function(SK) i.Name = $"{FSkill?.Name}_{SK.Name}_Greeting.wav").FirstOrDefault
					If FLanguage Is Nothing Then FLanguage = Me.Languages.Values.Where(Function(LG) LG.IsPrivate).FirstOrDefault
					If Me.Agent.GreetingAudioFiles Is Nothing OrElse Me.Agent.GreetingAudioFiles.Where(Function(AF) AF.Skill.ID = FSkill.ID AndAlso AF.Language.ID = FLanguage.ID).Count = 0 Then
						If File.Exists(_file) Then File.Delete(_file) 'cleanup the unwanted
					End If
				Next
			End If
		Catch ex As Exception
			Trace.Error(ex)
		End Try
	End Sub
End Class
