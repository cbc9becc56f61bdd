' Reacts to agent API events, a polling timer and toolbar UI events, and moves most of them onto
' the UI thread before any control is touched. The timer turns screen saver start and stop into a
' screensaver activity being set and cleared. Conversation state changes drive the state UI, the
' signalling popup and an audio tone, and the popup and tone share one qualification test.
' Finished contacts go into classification according to channel flags on their ACD or campaign.
' Other handlers pass permission requests, mail, fax, chat and phone content, chat messages and
' manual-create results to UI methods, and run the reporting window, the wrapup menu, help, logoff
' and the version check.
Imports System.ComponentModel
Imports System.IO
Imports AgentAPI.AgentEnums
Imports DesktopDock
Imports System.Timers
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports System.Threading
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars.Alerter
Imports System.Net.Mail
Imports AgentAPI.CodeMultilingual
Imports VellaTo
Imports VellaTo.MimeMessage
Imports VellaTo.ClientMessages
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.AgentMessaging
Imports MimeKit
Imports myCCControls
Imports wellevex.Client
Imports wellevex.Agent
Imports DevExpress.XtraLayout
Imports wellevex.Math

Partial Public Class Agent
	Inherits DesktopDock.ApplicationDesktopToolbar
	Implements myCCControls.IUITranslation

#Region "Variables"

#Region "Flags"

#End Region

#End Region

#Region "Events"


#Region "ApplicationEvents"

#End Region


#Region "SystemEvents"

	''' <summary>
	''' Polls the Win32 screen saver flag on each tick and acts only when it differs from OldState,
	''' so a screen saver that stays on for many ticks sends one activity message, not one per tick.
	''' </summary>
	Private Sub Timer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles SystemEvents_Timer.Elapsed
		Try
			' SPI_GETSCREENSAVERRUNNING writes the current running flag into _ScreenSaverState by
			' reference; ScreenSaverState is then read back from that field.
			VellaTo.ScreenSaver.SystemParametersInfo(VellaTo.ScreenSaver.SPI_GETSCREENSAVERRUNNING, 0, _ScreenSaverState, 0)
			If OldState <> ScreenSaverState Then
				OldState = ScreenSaverState
				trace.Info("SystemEvent: ", "Screen saver state ", ScreenSaverState)
				If API.Agent.EffectiveAgentProfile IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile.BreakOnScreenSave Then
					If ScreenSaverState Then
						' A screensaver activity is started only when the agent is in neither an
						' activity nor wrapup, so an existing break or wrapup is not replaced.
						If Not API.Agent.Activity AndAlso Not API.Agent.Wrapup Then
							Dim screensaverActivity As New Struct_Activity() With {.ID = SpecialActivity.Screensaver, .AllowCalls = False, .AutomaticRelease = False}
							API.SendMessage(New MSG_Agent_Activity() With {.AgentID = API.Agent.ID, .ActivityState = True, .ActivityType = screensaverActivity})
						End If
					Else
						' The activity is ended only if it is the screensaver one, so an activity
						' the agent chose while the screen saver ran is left alone when it stops.
						If API.Agent.ActivityType IsNot Nothing AndAlso API.Agent.ActivityType.ID = SpecialActivity.Screensaver Then
							API.SendMessage(New MSG_Agent_Activity() With {.AgentID = API.Agent.ID, .ActivityState = False})
						End If
					End If
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub


#End Region

#Region "API_Events"
	Private Sub trySetNotification_Baloon(ByVal Conversation As Struct_Conversation)
		If API.Agent.EffectiveAgentProfile.TrayNotifyOn Then
			' Qualifies a conversation that is alerting and not preview-dialable, on hold,
			' presenting and preview-dialable, or waiting; a preview-dialable call therefore shows
			' its tray menu at Presenting, not at Alerting.
			If (Conversation.State = ConversationState.Alerting AndAlso Not Conversation.IsPreviewDialableCall) Or Conversation.State = ConversationState.OnHold Or (Conversation.State = ConversationState.Presenting And Conversation.IsPreviewDialableCall) Or Conversation.State = ConversationState.Waiting Then
				Me.InvokeIfRequired(Sub()
					SetEnteringConversationPopMenu(Conversation)
				End Sub)
			End If
		End If
	End Sub

	''' <summary>
	''' The alert's Tag chooses the action: a conversation is accepted, and a handling-time warning
	''' asks to extend the handling time of the conversation it carries; any other Tag does nothing.
	''' </summary>
	Private Sub InfoPopup_AlertClick(sender As Object, e As DevExpress.XtraBars.Alerter.AlertClickEventArgs) Handles InfoPopup.AlertClick
		Try

			If TypeOf e.Info.Tag Is Struct_Conversation Then
				API.AcceptSignalledConversation(e.Info.Tag)

			ElseIf TypeOf e.Info.Tag Is AgentWarnHandlingTimeEventArgs Then
				API.Request_ExtendHandlingTime(DirectCast(e.Info.Tag, AgentWarnHandlingTimeEventArgs).Conversation.ID)
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub

	Private Sub api_my_AgentAlternativeRegistrationPoint(sender As Object, e As EventArgs) Handles API.my_AgentAlternativeRegistrationPoint

		Me.BeginInvokeIfRequired(Sub()
									 Try
										 ' The form is created only while the field is Nothing, so
										 ' repeated events during that time open no second login
										 ' info form.
										 If PBXLoginInfoForm Is Nothing Then
											 PBXLoginInfoForm = New PBXLoginInfoForm(API)
											 PBXLoginInfoForm.Show()
										 End If

									 Catch ex As Exception
										 trace.Error(ex)
									 End Try
								 End Sub)
	End Sub
	Private Function GetApiPreviewConversation() As Struct_Conversation
		Try
			' The null-conditional returns Nothing when API is Nothing, and the Catch also turns a
			' failed read into Nothing, so callers only need to test for Nothing.
			Return API?.PreviewConversation
		Catch ex As Exception
			trace.Error(ex)

		End Try
		Return Nothing
	End Function
	Private Sub API_my_ConversationUnregistered(sender As Object, e As ConversationEventArgs) Handles API.my_ConversationUnregistered
		Try
			' Only an unregistered conversation that was still alerting stops the playback started
			' through My.Computer.Audio; a conversation in any other state leaves playback as it
			' is.
			If e.Conversation.State = ConversationState.Alerting Then
				My.Computer.Audio.Stop()

			End If

		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub

	Private Sub API_InvokeClassifier(ByVal sender As Object, ByVal e As wellevex.Agent.InvokeClassifierSelectorEventArgs) Handles API.InvokeClassifier
		Try

			' Classification is offered only when the agent profile permits it and the
			' conversation was actually connected.
			If API.Agent.EffectiveAgentProfile.PermitClassification Then
				Dim conversation = e.Conversation

				' AndAlso binds tighter than OrElse, so this reads as not manually created, or an
				' ACD that is set to classify manually created contacts. A manual contact with no
				' ACD is therefore never classified.
				If conversation IsNot Nothing AndAlso conversation.WasConnected AndAlso (Not conversation.IsManuallyCreated OrElse conversation.ACD IsNot Nothing AndAlso conversation.ACD.ClassifyManualCreatedContacts) Then
					Select Case conversation.ChannelType
						Case ChannelType.PhoneCall
							' Phone calls fall back to the campaign flag when there is no ACD or
							' its call flag is off; e-mail, fax and web chat look only at the ACD,
							' and other channel types are never classified.
							If conversation.ACD IsNot Nothing AndAlso conversation.ACD.Call_UseClassification Then
								ClassifyConversation(conversation)
							ElseIf conversation.Campaign IsNot Nothing AndAlso conversation.Campaign.Call_UseClassification Then

								ClassifyConversation(conversation)
							End If

						Case ChannelType.EMail
							If conversation.ACD IsNot Nothing AndAlso conversation.ACD.EMail_UseClassification Then
								ClassifyConversation(conversation)
							End If

						Case ChannelType.Fax
							If conversation.ACD IsNot Nothing AndAlso conversation.ACD.Fax_UseClassification Then
								ClassifyConversation(conversation)
							End If
						Case ChannelType.WebChat
							If conversation.ACD IsNot Nothing AndAlso conversation.ACD.WebChat_UseClassification Then
								ClassifyConversation(conversation)
							End If
					End Select
				End If
			End If

		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub

	''' <summary>
	''' Checks the ACD first and the campaign only when the ACD is missing or has neither call
	''' classifications nor any-classification permission. When neither source has classifications,
	''' no dialog opens.
	''' </summary>
	Private Sub ClassifyConversation(ByVal conversation As Struct_Conversation)
		Dim ClassificationAvailable = False
		Dim ClassificationMandatory = True
		If conversation IsNot Nothing Then
			If conversation.ACD IsNot Nothing AndAlso ((conversation.ACD.Call_Classifications IsNot Nothing AndAlso conversation.ACD.Call_Classifications.Count > 0) OrElse conversation.ACD.AnyClassificationPermitted) Then
				ClassificationAvailable = True
				If conversation.ACD.ClassificationMandatory Then
					ClassificationMandatory = False
				End If
			ElseIf conversation.Campaign IsNot Nothing AndAlso ((conversation.Campaign.CallClassifications IsNot Nothing AndAlso conversation.Campaign.CallClassifications.Count > 0) OrElse conversation.Campaign.AnyClassificationPermitted) Then
				ClassificationAvailable = True
				If conversation.Campaign.ClassificationMandatory Then
					ClassificationMandatory = False
				End If
			End If
		End If
		If ClassificationAvailable Then

			' BeginInvokeIfRequired queues OpenClassification on the UI thread and returns, so the
			' API event handler finishes before the classification dialog runs.
			Me.BeginInvokeIfRequired(Sub()
										OpenClassification(conversation, ClassificationMandatory)
									 End Sub)
		End If
	End Sub


	Private Sub UpdateIcons(sender As Object, e As AgentEventArgs) Handles API.my_AgentMaxWrapupTimeElapsed, API.my_AgentUnavailableForPhoneCallUntilChanged, API.my_AgentUnavailableForPhoneCallTimeElapsed


		' The handler only signals Icons_UpdaterEvent; the icon redraw is left to whatever waits
		' on that event, so these API events never touch controls directly.
		Icons_UpdaterEvent.Set()



	End Sub


	Private Sub API_my_ConversationStateChanged(ByVal sender As Object, ByVal e As ConversationStateChangedEventArgs) Handles API.my_ConversationStateChanged
		Try
			' The state UI is updated first; if it throws, the popup, audio signal and record
			' button image for this change are skipped and the exception is logged.
			Me.InvokeIfRequired(
				Sub()
					HandleConversationStateChanged(e)
				End Sub)


			showSignallingPOPUp(e.Conversation)
			AgentAlertByAudioSignal(e.Conversation)
			Create_RecordButtonImage()

		Catch ex As Exception
			trace.Error(ex)

		End Try
	End Sub

	Private Function shouldShowPopupOrSignal(conversation As Struct_Conversation) As Boolean
		If conversation IsNot Nothing Then

			' A conversation qualifies when it passes the alerting test or the presenting test, or
			' when it is waiting, whatever its type; Nothing never qualifies.
			Return shouldShowPopupOrSignalInAlertingState(conversation) OrElse
					shouldShowPopupOrSignalPresentingState(conversation) OrElse
					(conversation.State = ConversationState.Waiting)
		Else
			Return False
		End If
	End Function

	Private Function shouldShowPopupOrSignalInAlertingState(conversation As Struct_Conversation) As Boolean
		If conversation IsNot Nothing Then
			' Excludes an alerting state reached from Originated, Accepted or Dialing. For
			' example, an outbound call going from Dialing to Alerting returns False, so the
			' agent's own call setup raises no popup or tone. Only the four listed call types
			' qualify.
			Return conversation.State = ConversationState.Alerting AndAlso
					conversation.PreviousState <> ConversationState.Originated AndAlso
					conversation.PreviousState <> ConversationState.Accepted AndAlso
					conversation.PreviousState <> ConversationState.Dialing AndAlso
					(conversation.ConversationType = ConversationType.InboundCall OrElse conversation.ConversationType = ConversationType.InboundFixedNumber OrElse conversation.ConversationType = ConversationType.OutboundCall OrElse conversation.ConversationType = ConversationType.InternalCall)
		Else
			Return False
		End If
	End Function

	Private Function shouldShowPopupOrSignalPresentingState(conversation As Struct_Conversation) As Boolean
		If conversation IsNot Nothing Then
			' At Presenting, only preview dialer, predictive dialer and outbound e-mail
			' conversations qualify.
			Return conversation.State = ConversationState.Presenting AndAlso
					(conversation.ConversationType = ConversationType.PreviewDialer OrElse conversation.ConversationType = ConversationType.PredictiveDialer OrElse conversation.ConversationType = ConversationType.OutboundEMail)
		Else
			Return False
		End If
	End Function

	Private Sub showSignallingPOPUp(conversation As Struct_Conversation)
		Try

			' Either the agent profile flag or the local configuration setting turns the popup on,
			' so the profile cannot switch off a popup that is enabled locally.
			If API.Agent.EffectiveAgentProfile.ShowSignallingPOPUP Or ConfigurationControl.ShowSignalingPopup Then
				If shouldShowPopupOrSignal(conversation) Then

					Me.InvokeIfRequired(
						Sub()
							ConversationPopupControl(conversation)
						End Sub)
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub

	''' <summary>
	''' Keeps the reader that feeds NAudioPlayer so it can be disposed when the tone is replaced or
	''' stopped.
	''' </summary>
	Private NAudioFileReader As NAudio.Wave.AudioFileReader

	Private Sub AgentAlertByAudioSignal(conversation As Struct_Conversation)
		Try

			If API.Agent.EffectiveAgentProfile.AudioSignalingConversations Then
				If shouldShowPopupOrSignal(conversation) Then

					' The file comes from the user settings for the conversation's channel. An
					' empty setting, another channel or a missing file leaves filepath empty, so
					' nothing new starts and any tone already playing is left as it is.
					Dim filepath As String = String.Empty
					Select Case conversation.ChannelType
						Case ChannelType.EMail
							If Not String.IsNullOrEmpty(My.MySettings.Default.EMailSignalTone) Then
								filepath = My.MySettings.Default.EMailSignalTone
							End If
						Case ChannelType.Fax
							If Not String.IsNullOrEmpty(My.MySettings.Default.FaxSignalTone) Then
								filepath = My.MySettings.Default.FaxSignalTone
							End If
						Case ChannelType.WebChat
							If Not String.IsNullOrEmpty(My.MySettings.Default.WebChatSignalTone) Then
								filepath = My.MySettings.Default.WebChatSignalTone
							End If
						Case ChannelType.PhoneCall
							If Not String.IsNullOrEmpty(My.MySettings.Default.PhoneCallSignalTone) Then
								filepath = My.MySettings.Default.PhoneCallSignalTone
							End If
					End Select
					If Not String.IsNullOrEmpty(filepath) AndAlso File.Exists(filepath) Then
						' The previous player is stopped and disposed before its reader, because
						' the player pulls data from that reader; only then is a new pair created.
						If NAudioPlayer IsNot Nothing Then
							NAudioPlayer.Stop()
							NAudioPlayer.Dispose()
							NAudioPlayer = Nothing
						End If
						If NAudioFileReader IsNot Nothing Then
							NAudioFileReader.Dispose()
							NAudioFileReader = Nothing
						End If
						Dim FileReader As New NAudio.Wave.AudioFileReader(filepath)
						NAudioFileReader = FileReader
						' The reader is wrapped in LoopStream before it is handed to the player,
						' and NAudioFileReader keeps the reader so a later call can dispose it.
						Dim [loop] = New LoopStream(FileReader)
						NAudioPlayer = New NAudio.Wave.WaveOutEvent()
						NAudioPlayer.Init([loop])
						NAudioPlayer.Play()
					End If
				Else
					' A conversation that no longer qualifies, for example one answered and left
					' Alerting, stops and disposes the current tone.
					If NAudioPlayer IsNot Nothing Then
						NAudioPlayer.Stop()
						NAudioPlayer.Dispose()
					End If
					If NAudioFileReader IsNot Nothing Then
						NAudioFileReader.Dispose()
						NAudioFileReader = Nothing
					End If

				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub


	Private Sub Agent_HelpRequested(ByVal sender As Object, ByVal hlpevent As HelpEventArgs) Handles Me.HelpRequested
		Try
			' Process.Start hands the help location to the shell, which opens it with the default
			' handler for that kind of target.
			Process.Start(API.GetHelpLocation)

		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub

	Private Sub API_WrapupPermissionRequested(sender As Object, e As WrapupPermissionRequestEventArgs) Handles API.WrapupPermissionRequested


		' The event args are passed through unchanged, so the UI handler works on the same request
		' object the API raised.
		Me.InvokeIfRequired(
			Sub()
				OnWrapupPermissionRequest(e)
			End Sub)

	End Sub


	Private Sub UpdateTraceHead()
		Try
			' Uses the API's name and ID when there is an API, otherwise the class name, so
			' tracing still has a label before an API exists.
			Dim name = If(API IsNot Nothing, trace.CreateString(API.Name, " (", API.ID, ")"), [GetType]().Name)
			trace.Head = trace.CreateString(name, " ")
			' Every child control receives the same name, so their trace lines carry the same
			' label as the toolbar's own.
			InternalChatControl.UpdateTraceHead(name)
			ExtendedPhoneCallSwitchBoardControl.UpdateTraceHead(name)
			ConversationsControl.UpdateTraceHead(name)
			AlarmsControl.UpdateTraceHead(name)
			ConversationAttachedDataControl.UpdateTraceHead(name)
			AgentsControl.UpdateTraceHead(name)
			StatisticsChartControl.UpdateTraceHead(name)
			ConfigurationControl.UpdateTraceHead(name)
			BrowserControl.UpdateTraceHead(name)
			SoftPhoneControl.UpdateTraceHead(name)
			StatisticsShortControl.UpdateTraceHead(name)
			SkillSettingsControl.UpdateTraceHead(name)
			LanguageSettingsControl.UpdateTraceHead(name)
		Catch ex As Exception
			trace.Error(ex)
		End Try


	End Sub

	''' <summary>
	''' Marshals the activity permission request onto the UI thread with the same event args.
	''' </summary>
	Private Sub API_ActivityPermissionRequested(sender As Object, e As ActivityPermissionRequestEventArgs) Handles API.ActivityPermissionRequested


		Me.InvokeIfRequired(
			Sub()
				OnActivityPermissionRequest(e)
			End Sub)

	End Sub

	''' <summary>
	''' Marshals the logoff permission request onto the UI thread with the same event args.
	''' </summary>
	Private Sub API_LogoffPermissionRequested(sender As Object, e As LogoffPermissionRequestEventArgs) Handles API.LogoffPermissionRequested


		Me.InvokeIfRequired(
			Sub()
				OnLogoffPermissionRequest(e)
			End Sub)

	End Sub
	''' <summary>
	''' Passes the unreachable-recipient error to ConversationSendenBlocked on the UI thread.
	''' </summary>
	Private Sub OnAgent_ConversationRecipientNotReachableError(ByVal sender As Object, ByVal e As ConversationAgentEventArgs) Handles API.MyAgent_ConversationRecipientNotReachableError
		Me.InvokeIfRequired(
			Sub()
				ConversationSendenBlocked(e)
			End Sub)

	End Sub
	Private Sub On_MailRecipients(ByVal sender As Object, ByVal e As ConversationMailRecipientsEventArgs) Handles API.My_MailRecipients
		Me.InvokeIfRequired(
			Sub()
				MailRecipientEmailAdress(e)
			End Sub)

	End Sub
	''' <summary>
	''' Stops SystemEvents Timer to avoid Timer running after desktop object was disposed
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub Finalize()

		Try

			If SystemEvents_Timer IsNot Nothing Then
				SystemEvents_Timer.Stop()
			End If

		Catch ex As Exception
		End Try
		' Any exception from stopping the timer is swallowed, so the base finalizer still runs.
		MyBase.Finalize()
	End Sub

	Private Sub Server_OnChatMessageReceived(ByVal sender As Object, ByVal e As AgentInternalChatMessageEventArgs) Handles API.my_AgentInternalChatMessageReceived
		Try
			' A peer that already has an active embedded chat, as an agent or as an administrator,
			' is not handled here again.
			If InternalChatControl.HasActiveChat(API.Agents.TryGetValue(e.Peer)) Then
				Exit Sub
			End If
			If InternalChatControl.HasActiveChat(API.Administrators.TryGetValue(e.Peer)) Then
				Exit Sub
			End If
			' Otherwise the message is shown only when a chat window for the peer exists or the
			' peer is a known agent; a peer that is neither, such as an administrator with no
			' window, is dropped.
			If ChatForm.ChatWindows.ContainsKey(e.Peer) Then
				BeginInvokeIfRequired(Sub()
									  	Agent_AgentInternalChatMessage(e)
									  End Sub)
			Else
				If API.Agents.ContainsKey(e.Peer.ToString) Then
					BeginInvokeIfRequired(Sub()
										  	Agent_AgentInternalChatMessage(e)
										  End Sub)
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try


	End Sub

	Private Sub wrapupButtonContextMenuStrip_ItemClicked(sender As Object, e As ToolStripItemClickedEventArgs) Handles wrapupButtonContextMenuStrip.ItemClicked
		Try
			' Any item in the menu ends dynamic wrapup; which item was clicked is not checked.
			API.Request_TerminateDynamicWrapup()

		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub

	Private Sub wrapupButtonContextMenuStrip_Opening(sender As Object, e As CancelEventArgs) Handles wrapupButtonContextMenuStrip.Opening
		Try
			If API IsNot Nothing AndAlso API.Agent IsNot Nothing Then
				' The menu opens only while wrapup has not yet expired by server time. For
				' example, with WrapupUntil at 10:05, it opens at 10:03 and is cancelled at 10:06;
				' it is also cancelled when API or Agent is missing.
				If API.Agent.WrapupUntil >= wellevex.ServerTime.Now Then
					e.Cancel = False
				Else
					e.Cancel = True
				End If
			Else
				e.Cancel = True
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub

	Private Sub API_MimeMessageReceived(ByVal sender As Object, ByVal e As AgentGetMimeMessageEventArgs) Handles API.my_AgentMimeMessageByMessageIDReceived
		Try
			' MIME messages fetched by message ID and mail or fax content both go to
			' OnAgentGetMime, with the args type choosing the overload.
			Me.InvokeIfRequired(
				Sub()
					OnAgentGetMime(e)
				End Sub)
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub

	Private Sub API_MailFaxContentReceived(ByVal sender As Object, ByVal e As MailFaxContentReceiveEventArgs) Handles API.MailFaxContentReceived
		Me.InvokeIfRequired(
			Sub()
				OnAgentGetMime(e)
			End Sub)


	End Sub

	Private Sub API_ChatContentReceived(ByVal sender As Object, ByVal e As ChatContentReceiveEventArgs) Handles API.ChatContentReceived
		Me.InvokeIfRequired(
			Sub()
				Agent_OnAgentChatContentReceive(e)
			End Sub)


	End Sub

	Private Sub API_PhonecallContentReceived(ByVal sender As Object, ByVal e As PhonecallContentReceiveEventArgs) Handles API.PhonecallContentReceived
		Me.InvokeIfRequired(
			Sub()
				Agent_OnAgentPhoneCallReceive(e)
			End Sub)


	End Sub

	Private Sub Agent_Shown(sender As Object, e As EventArgs) Handles Me.Shown
		' The clipboard listener needs a window handle, so it is registered at Shown, once the
		' handle exists, and before the agent is loaded.
		AddClipboardFormatListener(Me.Handle)
		LoadAgent()
	End Sub
	Private Sub Show_NewVersionAvailable()
		Try
			' Evaluation systems never check, and the check is skipped until the stored
			' NextVersionCheck date is reached.
			If API.IsEvaluationSystem Then Exit Sub
			If My.Settings.NextVersionCheck > Today Then Exit Sub
			Dim versionCheck As New wellevex.VersionCheck.OnlineVersionCheck(API)
			If versionCheck.NewVersionAvailable Then

				BeginInvokeIfRequired(
				Sub()
					Me.VersionCheck()
				End Sub)
			ElseIf (API.SusExpiryDate - wellevex.ServerTime.Now).Days <= 90 Then
				BeginInvokeIfRequired(
					Sub()
						Try
							Dim frm2 As New VersionInfo(Nothing, API.IsSusValid, API.SusExpiryDate)
							' OK stores today as the next check date, so the check runs again on
							' the next start; any other result postpones it by one month.
							If frm2.ShowDialog() = DialogResult.OK Then
								My.Settings.NextVersionCheck = Today
							Else
								My.Settings.NextVersionCheck = Today.AddMonths(1)
							End If
							My.Settings.Save()
						Catch ex As Exception
							trace.Error(ex)
						End Try


					End Sub)
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub


	Private Sub BTN_Logoff_Statusbar_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BTN_Logoff_Statusbar.ItemClick
		Try
			' Logging off from the status bar closes the form, so it takes the same path as any
			' other close.
			Me.Close()
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub

	Private Sub InfoPopup_BeforeFormShow(sender As Object, e As AlertFormEventArgs) Handles InfoPopup.BeforeFormShow
		' Keeps the alert form about to be shown so other code can reach the open popup.
		InfoPopupForm = e.AlertForm
	End Sub

	Private Sub API_AgentPBXChanged(sender As Object, e As wellevex.Client.AgentPBXEventArgs) Handles API.AgentPBXChanged
		' Stores the connected PBX before rebuilding the title, since the title is built after the
		' field is updated.
		ConnectedPBX = API.PhoneManager.ConnectedPBX
		Set_FormTitle()

	End Sub

#End Region

#Region "finished/working"
#Region "Reports"

	Private Sub BTN_Reports_Click(sender As Object, e As EventArgs) Handles BTN_Reporting.Click


		' The reporting window runs on the toolbar's thread, the one Mono's X11 driver serves (on a
		' thread with a message loop of its own, a scroll in it waits for an X event that the
		' toolbar's loop takes, and both hang). It shows after this click is handled. A click
		' while it is open closes it instead.
		If ReportingForm Is Nothing OrElse ReportingForm.IsDisposed OrElse Not ReportingForm.IsHandleCreated Then
			' The thread takes the toolbar's culture to show reports in the same language.
			Thread.CurrentThread.CurrentUICulture = CurrentCulture
			Thread.CurrentThread.CurrentCulture = CurrentCulture
			' The report designer takes precedence over plain report execution when the profile
			' permits both.
			If API.Agent.EffectiveAgentProfile.PermitReportDesigner Then
				' The report's API is set before the designer form is built.
				myccReport.API = API
				ReportingForm = New ReportDesignerForm(API, VellaTo.Permissions.Base.Permission.Read) With {.Dock = DockStyle.Fill}
			ElseIf API.Agent.EffectiveAgentProfile.PermitReportExecution Then
				ReportingForm = New AgentReportForm(API)
			End If

			AddHandler ReportingForm.FormClosed,
				Sub()
					Try
						' This runs after the click that closed the report window is handled. The
						' button is checked because the toolbar may already be disposed.
						BeginInvoke(New MethodInvoker(
						  Sub()
							  If Not BTN_Reporting.IsDisposed Then
								  BTN_Reporting.Image = AgentImageManager.GetImage(Nothing, IconManager.ControlState.GREEN, IconManager.IconSize.Medium)
							  End If
						  End Sub))
					Catch ex As Exception
						trace.Error(ex)
					End Try
					' Clearing the field makes the next click build a new window, and the first
					' condition then sees Nothing.
					ReportingForm = Nothing
				End Sub
			BeginInvoke(New MethodInvoker(AddressOf ReportingForm.Show))
		Else
			' Closing runs through Invoke on the report window's own thread, not the caller's.
			ReportingForm.Invoke(New MethodInvoker(
								 Sub()
									 ReportingForm.Close()
								 End Sub))
		End If

		' The button's visibility follows the report execution permission after every click, and
		' its image shows green only while the report window is visible.
		If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile.PermitReportExecution Then
			BTN_Reporting.Visible = True
			If ReportingForm IsNot Nothing AndAlso ReportingForm.Visible Then
				BTN_Reporting.Image = AgentImageManager.GetImage(Nothing, IconManager.ControlState.GREEN, IconManager.IconSize.Medium)
			Else

				BTN_Reporting.Image = AgentImageManager.GetImage(Nothing, IconManager.ControlState.GRAY, IconManager.IconSize.Medium)

			End If

		Else
			BTN_Reporting.Visible = False
		End If
	End Sub

#End Region


	Private Sub API_my_AgentManualCreateResultReceived(sender As Object, e As ManualCreateConversationResultReceivedEventArgs) Handles API.my_AgentManualCreateResultReceived
		Me.InvokeIfRequired(
			Sub()
				' Marshals the manual-create result onto the UI thread with the same event args.
				OnManualCreateConversationResultReceived(e)
			End Sub)


	End Sub
	Private Sub Agent_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated


	End Sub
#End Region
#End Region


End Class
