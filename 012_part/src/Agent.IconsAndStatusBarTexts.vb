' Keeps the agent toolbar's button images, status-bar glyphs, taskbar icon and progress, window
' title and status-bar captions in step with the agent and connection state held in API.
' Background loops (Icons_Updater, the three StatusBarText updaters and Set_Taskbar_Icon_Progress)
' each wait on their own wait handle, then pass their work to InvokeIfRequired with this form and
' repeat while UpdaterEventsRunning is True. Icons_Updater fans out to the individual Set_
' methods. Each of these reads API, picks an image by state, gives the toolbar button a medium
' image and its status-bar twin a small glyph, and then rebuilds the matching supertip.
' API_ActivityChanged stores ActivityEndTime, which the progress loop reads on every pass, and
' exceptions are logged through trace and swallowed so that a failed update never ends a loop.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.CommunicationDefinitions
Imports wellevex.Client
Imports wellevex.Agent
Imports wellevex.Tickets
Imports wellevex.Messaging
Imports myCCReport


Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar

#Region "   Set_Icons and TeamAgent_Icons"
    ''' <summary>
    ''' Sets the Activity icon in the toolbar depending on the status of <see cref="Struct_Agent.Activity"/>.
    ''' </summary>
    Private Sub Set_BTN_ActivityWrapup_Icon()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                ' Exit Sub inside this lambda leaves only the lambda, so when there is no agent
                ' neither the images nor the two supertips at the end are touched.
                Try
                    'Sub (former Set_Icons) starts here

                    ' If Agent is nothing, then the Icons cannot set
                    If API.Agent Is Nothing Then Exit Sub

                    ''''''''''''''''''''''''''''''''''''''''''''
                    ' Set Activity-Icons for BTN_Activity
                    ''''''''''''''''''''''''''''''''''''''''''''
                    If API.Agent.Activity Then
                        ' Default breakActivityType
                        If API.Agent.ActivityType Is Nothing Then

                            ' An activity with no ActivityType gets the manual icon, the same as a
                            ' type that neither allows calls nor releases automatically.
                            BTN_Activity.Image = AgentImageManager.GetImage(IconManager.ActivityType.Manual, IconManager.IconSize.Medium)
                            BTN_Activity_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.ActivityType.Manual, IconManager.IconSize.Small)

                        Else

                            ' Activities allowing calls
                            If API.Agent.ActivityType.AllowCalls Then

                                ' AllowCalls is tested before AutomaticRelease, so a type with
                                ' both flags set shows the with-calls icon, not the dynamic one.
                                BTN_Activity.Image = AgentImageManager.GetImage(IconManager.ActivityType.WithCalls, IconManager.IconSize.Medium)
                                BTN_Activity_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.ActivityType.WithCalls, IconManager.IconSize.Small)

                            Else

                                ' Default Break ActivityType
                                If API.Agent.ActivityType.AutomaticRelease Then

                                    ' Activities not allowing calls and automatically release after BatchSize
                                    BTN_Activity.Image = AgentImageManager.GetImage(IconManager.ActivityType.Dynamic, IconManager.IconSize.Medium)
                                    BTN_Activity_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.ActivityType.Dynamic, IconManager.IconSize.Small)

                                Else

                                    ' Default
                                    BTN_Activity.Image = AgentImageManager.GetImage(IconManager.ActivityType.Manual, IconManager.IconSize.Medium)
                                    BTN_Activity_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.ActivityType.Manual, IconManager.IconSize.Small)

                                End If

                            End If

                        End If

                    Else ' Show Connected Icon when no Activity

                        ' When Activity is False, ActivityType is never consulted, whatever it
                        ' holds.
                        BTN_Activity.Image = AgentImageManager.GetImage(IconManager.ActivityType.[No], IconManager.IconSize.Medium)
                        BTN_Activity_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.ActivityType.[No], IconManager.IconSize.Small)

                    End If


                    ''''''''''''''''''''''''''''''''''''''''''''
                    ' Set Wrapup-Icons for BTN_Wrapup
                    ''''''''''''''''''''''''''''''''''''''''''''

                    If API.Agent.Wrapup Then

                        ' wrapup
                        BTN_Wrapup.Image = AgentImageManager.GetImage(IconManager.WrapupType.Manual, IconManager.IconSize.Medium)
                        BTN_Wrapup_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.WrapupType.Manual, IconManager.IconSize.Small)

                    ElseIf API.Agent.WrapupUntil > wellevex.ServerTime.Now Then

                        ' preview
                        BTN_Wrapup.Image = AgentImageManager.GetImage(IconManager.WrapupType.Dynamic, IconManager.IconSize.Medium)
                        ' Reached only when Wrapup is False; a WrapupUntil still ahead of server
                        ' time, say 30 seconds from now, selects the dynamic icon, and once that
                        ' moment passes the checks fall through to UnavailableForPhoneCallUntil.
                        BTN_Wrapup_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.WrapupType.Dynamic, IconManager.IconSize.Small)

                    ElseIf API.Agent.UnavailableForPhoneCallUntil > wellevex.ServerTime.Now Then

                        ' monitoring
                        BTN_Wrapup.Image = AgentImageManager.GetImage(IconManager.WrapupType.Unavailable, IconManager.IconSize.Medium)
                        ' Consulted only after both wrapup checks fail, so an agent still inside a
                        ' timed wrapup shows the dynamic icon even if UnavailableForPhoneCallUntil
                        ' lies further ahead.
                        BTN_Wrapup_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.WrapupType.Unavailable, IconManager.IconSize.Small)

                    Else

                        ' idle
                        BTN_Wrapup.Image = AgentImageManager.GetImage(IconManager.WrapupType.[No], IconManager.IconSize.Medium)
                        BTN_Wrapup_Statusbar.Glyph = AgentImageManager.GetImage(IconManager.WrapupType.[No], IconManager.IconSize.Small)

                    End If

                    ' Both supertips are rebuilt only after every image assignment above
                    ' succeeded; an exception earlier in the block skips them.
                    CreateSupertip_Wrapup()
                    CreateSupertip_Activity()

                    'Sub (former Set_Icons) ends here

                Catch ex As Exception
                    ' Logged and swallowed so that the calling updater loop goes on with its next
                    ' icon.
                    trace.Error(ex)
                End Try
            End Sub
        )

    End Sub

    ''' <summary>
    ''' Chooses the phone-call button image: a preview conversation that is customer-connected or
    ''' outbound forces the Active channel state, otherwise the agent's EffectiveLineState drives
    ''' the image directly; with no agent nothing changes, supertip included.
    ''' </summary>
    Private Sub Set_BTN_PhoneCall_Icon()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                ' Starts as False and only the state test below sets it, so a missing preview
                ' conversation falls back to the line state.
                Dim accepted As Boolean

                Try

                    If API.Agent IsNot Nothing Then

                        Dim previewStructConversation As Struct_Conversation = Me.GetApiPreviewConversation

                        ' AndAlso guards the State reads, so a Nothing conversation never reaches
                        ' them; any state other than these two also leaves accepted False.
                        If previewStructConversation IsNot Nothing AndAlso ((previewStructConversation.State = ConversationState.CustomerConnected) OrElse (previewStructConversation.State = ConversationState.Outbound)) Then

                            accepted = True

                        End If

                        If accepted Then

                            BTN_AcceptPhoneCall.Image = AgentImageManager.GetImage(ChannelType.PhoneCall, VellaTo.SwyxWareRelated.ChannelState.Active, IconManager.IconSize.Medium)
                            ' The Active state is shown here even if the agent's own
                            ' EffectiveLineState says something else.
                            BTN_AcceptPhoneCall_Statusbar.Glyph = AgentImageManager.GetImage(ChannelType.PhoneCall, VellaTo.SwyxWareRelated.ChannelState.Active, IconManager.IconSize.Small)

                        Else

                            BTN_AcceptPhoneCall.Image = AgentImageManager.GetImage(ChannelType.PhoneCall, API.Agent.EffectiveLineState, IconManager.IconSize.Medium)
                            BTN_AcceptPhoneCall_Statusbar.Glyph = AgentImageManager.GetImage(ChannelType.PhoneCall, API.Agent.EffectiveLineState, IconManager.IconSize.Small)

                        End If

                        CreateSuperTip_AcceptPhoneCall()

                    End If

                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub
        )


    End Sub

    ''' <summary>
    ''' Sets the icon the mouse will show when hovering over a email or instant message button, depending on the channel's status.
    ''' </summary>
    Private Sub Set_BTN_TextbasedContact_Icon()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                ' Holds one representative channel per channel state and is the only input to the
                ' priority chain below.
                Dim relevantClientChannels As New Dictionary(Of VellaTo.SwyxWareRelated.ChannelState, ClientChannel)
                Dim representativeState As VellaTo.SwyxWareRelated.ChannelState
                Dim representativeClientChannel As ClientChannel

                Try
                    'check for agent's text-based channels
                    If Not API.Agent Is Nothing Then
                        ' With no agent or an empty Channels collection the dictionary stays empty
                        ' and the Undefined/Inactive image is chosen further down.
                        If API.Agent.Channels.Count > 0 Then
                            For Each ch As Struct_Channel In API.Agent.Channels.Values
                                ' The first channel enumerated for a state is kept and later
                                ' channels with the same state are skipped; for example two
                                ' offered channels leave only the first one's ChannelType on the
                                ' button.
                                If Not relevantClientChannels.ContainsKey(ch.State) Then
                                    relevantClientChannels.Add(ch.State, ch)
                                End If
                            Next
                        End If
                    End If

                    representativeClientChannel = Nothing

                    ' States are tried in priority order: Offering, Active, OnHold,
                    ' WaitingForDisconnect, then whatever remains; one Active channel plus one
                    ' Offering channel therefore shows the offering image.
                    If relevantClientChannels.ContainsKey(VellaTo.SwyxWareRelated.ChannelState.Offering) Then
                        'return "pending" state if any channel is offered
                        representativeState = VellaTo.SwyxWareRelated.ChannelState.Offering
                        representativeClientChannel = relevantClientChannels.Item(VellaTo.SwyxWareRelated.ChannelState.Offering)
                    ElseIf relevantClientChannels.ContainsKey(VellaTo.SwyxWareRelated.ChannelState.Active) Then
                        'return "active" state if any channel is being connected
                        representativeState = VellaTo.SwyxWareRelated.ChannelState.Active
                        representativeClientChannel = relevantClientChannels.Item(VellaTo.SwyxWareRelated.ChannelState.Active)
                    ElseIf relevantClientChannels.ContainsKey(VellaTo.SwyxWareRelated.ChannelState.Active) Then
                        'return "on hold" state if any channel is on hold and no other has priority Offered or Answered
                        representativeState = VellaTo.SwyxWareRelated.ChannelState.Active
                        representativeClientChannel = relevantClientChannels.Item(VellaTo.SwyxWareRelated.ChannelState.Active)
                    ElseIf relevantClientChannels.ContainsKey(VellaTo.SwyxWareRelated.ChannelState.Active) Then
                        'return "active by chat partner" state if this is the only state
                        representativeState = VellaTo.SwyxWareRelated.ChannelState.Active
                        representativeClientChannel = relevantClientChannels.Item(VellaTo.SwyxWareRelated.ChannelState.Active)
                    ElseIf relevantClientChannels.ContainsKey(VellaTo.SwyxWareRelated.ChannelState.OnHold) Then
                        'return "active by chat partner onhold" state if this is the only state
                        representativeState = VellaTo.SwyxWareRelated.ChannelState.Active
                        ' The on-hold channel supplies the channel type, but the state handed to
                        ' GetImage is Active, so this case gets the active image for that channel
                        ' type.
                        representativeClientChannel = relevantClientChannels.Item(VellaTo.SwyxWareRelated.ChannelState.OnHold)
                    ElseIf relevantClientChannels.ContainsKey(VellaTo.SwyxWareRelated.ChannelState.WaitingForDisconnect) Then
                        'return "terminating" state if any channel is "terminating" and no other channel is in other state
                        representativeState = VellaTo.SwyxWareRelated.ChannelState.WaitingForDisconnect
                        representativeClientChannel = relevantClientChannels.Item(VellaTo.SwyxWareRelated.ChannelState.WaitingForDisconnect)
                    ElseIf relevantClientChannels IsNot Nothing AndAlso relevantClientChannels.Count > 0 Then
                        ' Fallback for states outside the list above: both FirstOrDefault calls
                        ' read the same unchanged dictionary, so state and channel come from the
                        ' same first entry.
                        representativeState = CType(relevantClientChannels.Values.FirstOrDefault, Struct_Channel).State
                        representativeClientChannel = relevantClientChannels.Values.FirstOrDefault
                    End If

                    'update icons and tooltips
                    If Not representativeClientChannel Is Nothing Then
                        ' Channel type comes from the chosen channel and state from
                        ' representativeState; the two differ only in the on-hold case.
                        BTN_AcceptTextbasedContact.Image = AgentImageManager.GetImage(representativeClientChannel.ChannelType, representativeState, IconManager.IconSize.Medium)
                        BTN_AcceptTextbasedContact_Statusbar.Glyph = AgentImageManager.GetImage(representativeClientChannel.ChannelType, representativeState, IconManager.IconSize.Small)
                    Else
                        ' Used when no channel was picked, that is with no agent or no channels at
                        ' all.
                        BTN_AcceptTextbasedContact.Image = AgentImageManager.GetImage(VellaTo.GeneralEnums.ChannelType.Undefined, VellaTo.SwyxWareRelated.ChannelState.Inactive, IconManager.IconSize.Medium)
                        BTN_AcceptTextbasedContact_Statusbar.Glyph = AgentImageManager.GetImage(VellaTo.GeneralEnums.ChannelType.Undefined, VellaTo.SwyxWareRelated.ChannelState.Inactive, IconManager.IconSize.Small)
                    End If

                    CreateSupertip_AcceptTextbasedContact()

                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub
        )


    End Sub

#End Region

#Region "    ICON_ Status changes"

    ''' <summary>
    ''' Glyph follows PhoneManager.IsConnected. An ArgumentException is only logged and leaves the
    ''' previous glyph, while any other exception forces the disconnected glyph. After the UI work
    ''' the popup check runs on the calling thread.
    ''' </summary>
    Private Sub Set_ICON_SoftphoneState_Statusbar_Icon()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                Try
                    ' If API is Nothing, AndAlso short-circuits and the disconnected glyph is
                    ' shown without touching PhoneManager.
                    If Me.API IsNot Nothing AndAlso Me.API.PhoneManager.IsConnected Then
                        ICON_SoftphoneState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.PBXConnected, IconManager.ElementSelectionState.Unselected)
                    Else
                        ICON_SoftphoneState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.PBXDisconnected, IconManager.ElementSelectionState.Unselected)
                    End If

                Catch ae As ArgumentException
                    ' The glyph is left as it was before this call.
                    trace.Error(ae)
                Catch ex As Exception
                    ICON_SoftphoneState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.PBXDisconnected, IconManager.ElementSelectionState.Unselected)
                    trace.Error(ex)
                Finally
                    ' Finally rebuilds the supertip on success and on both failure paths, so it
                    ' always follows the latest glyph attempt.
                    CreateSuperTip_SoftphoneState()
                End Try
            End Sub
        )

        ' Runs after every refresh whether connected or not; only lastPBXLogonState decides if
        ' anything is shown.
        ShowPBXDisconnectPopupIfNeeded()
    End Sub

    ''' <summary>
    ''' Shows the PBXConnectionLost popup if the PBX did disconnect.
    ''' </summary>
    Private Sub ShowPBXDisconnectPopupIfNeeded()
        Try
            ' This field is read but never reset here, so the box appears on each call for as long
            ' as it stays True.
            If lastPBXLogonState Then
                VellaTo.ControlExtensions.InvokeIfRequired(
                    Me,
                    Sub()
                        ' Message and caption both come from the localizer; the box is modal, so
                        ' the caller, including an Icons_Updater pass, waits until OK is pressed.
                        DevExpress.XtraEditors.XtraMessageBox.Show(wellevex.Localization.Localizer.Localize("PBXConnectionLost"), wellevex.Localization.Localizer.Localize("PBX"), MessageBoxButtons.OK)
                    End Sub
                )
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the softphone glyph, but for the client-server connection and with no popup
    ''' afterwards.
    ''' </summary>
    Private Sub Set_ICON_ServerState_Statusbar_Icon()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()

                Try

                    ' All three conditions must hold for the active glyph; a Nothing API or a
                    ' Nothing ClientServerConnection shows ServerDown without an exception.
                    If API IsNot Nothing AndAlso API.ClientServerConnection IsNot Nothing AndAlso API.ClientServerConnection.Connected Then

                        ICON_ServerState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.ServerActive, IconManager.ElementSelectionState.Unselected)

                    Else

                        ICON_ServerState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.ServerDown, IconManager.ElementSelectionState.Unselected)

                    End If

                Catch ArgEx As ArgumentException
                    trace.Error(ArgEx)

                Catch Ex As Exception

                    ' Any failure other than an ArgumentException is shown as a server-down state.
                    ICON_ServerState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.ServerDown, IconManager.ElementSelectionState.Unselected)
                    trace.Error(Ex)

                Finally

                    ' Rebuilt in Finally, so the supertip is refreshed even when reading the
                    ' connection failed.
                    CreateSuperTip_ServerState()

                End Try


            End Sub
        )

    End Sub

    ''' <summary>
    ''' One supervisor element is always used; only its selection state differs, Unselected for a
    ''' supervisor profile and Unconfigured otherwise or on error.
    ''' </summary>
    Private Sub Set_ICON_SupervisorState_Statusbar_Icon()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                Try

                    ' EffectiveAgentProfile itself is not checked for Nothing; if it is Nothing,
                    ' the member access throws and the Catch shows the Unconfigured glyph.
                    If (API IsNot Nothing) AndAlso (API.Agent IsNot Nothing) AndAlso API.Agent.EffectiveAgentProfile.IsSupervisor Then
                        ICON_SupervisorState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Supervisor, IconManager.ElementSelectionState.Unselected)
                    Else
                        ICON_SupervisorState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Supervisor, IconManager.ElementSelectionState.Unconfigured)
                    End If

                    ' Unlike the server and softphone glyphs, the supertip is rebuilt only on the
                    ' success path, not when the Catch runs.
                    CreateSuperTip_SupervisorIndicator()
                Catch e As Exception
                    ICON_SupervisorState_Statusbar.Glyph = AdministrativeImageManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Supervisor, IconManager.ElementSelectionState.Unconfigured)
                    trace.Error(e)
                End Try

            End Sub
        )

    End Sub

#End Region

#Region "Sub Set_Taskbar_Icon (former WriteTaskBarIcon)"

    ''' <summary>
    ''' Sets the window icon, the taskbar overlay and the notify-area icon from API.Agent; the agent
    ''' is handed to the helpers without a null check and any exception is logged.
    ''' </summary>
    Private Sub Set_Taskbar_Icon()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                Try
                    ' Assignments run in order, so a failure here leaves the overlay and notify
                    ' icon unchanged.
                    Me.Icon = myCCControls.FormHelper.IconsManager.GetIcon(API.Agent, IconManager.IconSize.Small)
                    TaskbarManager.OverlayIcon = AgentImageManager.GetTaskBarOverlayBitmap(API.Agent)
                    NotifyIcon.Icon = myCCControls.FormHelper.IconsManager.GetTaskBarOverlayIcon(API.Agent)
                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub
        )

    End Sub

    ''' <summary>
    ''' Writes the Activity/Wrapup progress of the Agent to the TaskbarManager.ProgressBar (not the StatusBar)
    ''' by raising and changing events of <see cref="Icon_Progress"/>.
    ''' </summary>
    Private Sub Set_Taskbar_Icon_Progress()

        ' WaitOne(1000) wakes on Icon_Progress or after one second, so the countdowns below move
        ' even without signals; Do...Loop While runs the body at least once even if
        ' UpdaterEventsRunning is already False.
        Do

            'wait until event is triggert by API.ActivityChanged, Time
            Icon_Progress.WaitOne(1000)

            VellaTo.ControlExtensions.InvokeIfRequired(
                Me,
                Sub()
                    ' Starts at 0, so the no-progress branch, which assigns nothing, still writes
                    ' 0 to the bar.
                    Dim progressValue As Long

                    Try

                        If API.Agent IsNot Nothing Then

                            ' Initialize progress bar
                            TaskbarManager.ProgressMaximumValue = 60
                            ' Maximum and Normal mode are reset on each pass and the branches
                            ' below may override the mode. The first branch covers manual wrapup
                            ' after WrapupUntil has passed: seconds left of MaxManualWrapupTime
                            ' counted from WrapupStartTime, so a wrapup started 100 s ago with a
                            ' 300 s maximum gives 200; this value is not capped, only negatives
                            ' are cut below.
                            TaskbarManager.ProgressMode = DevExpress.Utils.Taskbar.Core.TaskbarButtonProgressMode.Normal

                            'diplay wrap up progress 
                            If API.Agent.Wrapup AndAlso API.Agent.WrapupUntil < wellevex.ServerTime.Now AndAlso API.ServerSettings IsNot Nothing Then

                                'displays wrap up progress
                                progressValue = CLng((API.Agent.WrapupStartTime + New TimeSpan(0, 0, API.ServerSettings.MaxManualWrapupTime) - wellevex.ServerTime.Now).TotalSeconds)

                                'display time until your are available for next client call
                            ElseIf API.Agent.Wrapup OrElse API.Agent.WrapupUntil > wellevex.ServerTime.Now Then

                                ' Reached when WrapupUntil lies ahead, or in wrapup without
                                ' ServerSettings. Remaining seconds are clamped to
                                ' 0..TaskbarProgressTimeMaxSeconds, so 45 s left gives 45 if the
                                ' cap is at least 45. A past WrapupUntil clamps to 0, and
                                ' Date.MinValue gives 0 directly.
                                progressValue = If(API.Agent.WrapupUntil > Date.MinValue, Math.Max(0, Math.Min(CInt((API.Agent.WrapupUntil - wellevex.ServerTime.Now).TotalSeconds), TaskbarProgressTimeMaxSeconds)), 0)

                                'display the Activity progress as long as the Activity has not ended
                            ElseIf API.Agent.Activity AndAlso ActivityEndTime >= wellevex.ServerTime.Now Then

                                'displays activity progress
                                TaskbarManager.ProgressMode = DevExpress.Utils.Taskbar.Core.TaskbarButtonProgressMode.Paused
                                ' Paused mode marks an activity countdown; ActivityEndTime comes
                                ' from API_ActivityChanged and is clamped exactly like the wrapup
                                ' value.
                                progressValue = Math.Max(0, Math.Min(CInt((ActivityEndTime - wellevex.ServerTime.Now).TotalSeconds), TaskbarProgressTimeMaxSeconds))

                                'activity endend show full bar
                            ElseIf API.Agent.ActivityType IsNot Nothing AndAlso API.Agent.ActivityType.ID < 0 Then
                                'displays full bar in error state
                                TaskbarManager.ProgressMode = DevExpress.Utils.Taskbar.Core.TaskbarButtonProgressMode.Error
                                ' Once the activity has ended, a type with a negative ID fills the
                                ' bar to the maximum of 60 set above and uses Error mode.
                                progressValue = 60
                            Else
                                ' No Progress is displayed
                                TaskbarManager.ProgressMode = DevExpress.Utils.Taskbar.Core.TaskbarButtonProgressMode.NoProgress
                            End If

                            ' Negative results, such as a manual wrapup that ran past its maximum,
                            ' are shown as 0 rather than passed to the taskbar.
                            If progressValue >= 0 Then
                                TaskbarManager.ProgressCurrentValue = progressValue
                            Else
                                TaskbarManager.ProgressCurrentValue = 0
                            End If

                        End If

                    Catch ex As Exception
                        trace.Error(ex)
                    End Try
                End Sub
            )
        Loop While UpdaterEventsRunning

    End Sub

#End Region

#Region "    Icons_Updater"

    ''' <summary>
    ''' The Icons_Updater will only trigger Icon updates to the GUI.
    ''' It runs as long as <see cref="UpdaterEventsRunning"/> is set to True.
    ''' It waits for the event <see cref="Icons_UpdaterEvent"/> before every update of the GUI.
    ''' </summary>
    Private Sub Icons_Updater()

        ' Blocks with no timeout, so one signal of Icons_UpdaterEvent refreshes all seven icon
        ' groups once. UpdaterEventsRunning is checked only after a wake-up, so the loop ends only
        ' after one more signal once the flag is False.
        Do

            Icons_UpdaterEvent.WaitOne()

            VellaTo.ControlExtensions.InvokeIfRequired(
                Me,
                Sub()
                    Try
                        ' Each setter has its own Try so a failure in one still lets the rest run;
                        ' the order puts the softphone check, which may show a modal box, before
                        ' the text, activity and taskbar updates.
                        Set_BTN_PhoneCall_Icon()
                    Catch ex As Exception
                        trace.Error(ex)
                    End Try

                    Try
                        Set_ICON_ServerState_Statusbar_Icon()
                    Catch ex As Exception
                        trace.Error(ex)
                    End Try

                    Try
                        Set_ICON_SupervisorState_Statusbar_Icon()
                    Catch ex As Exception
                        trace.Error(ex)
                    End Try

                    Try
                        Set_ICON_SoftphoneState_Statusbar_Icon()
                    Catch ex As Exception
                        trace.Error(ex)
                    End Try

                    Try
                        Set_BTN_TextbasedContact_Icon()
                    Catch ex As Exception
                        trace.Error(ex)
                    End Try

                    Try
                        Set_BTN_ActivityWrapup_Icon()
                    Catch ex As Exception
                        trace.Error(ex)
                    End Try


                    Try
                        Set_Taskbar_Icon()
                    Catch ex As Exception
                        trace.Error(ex)
                    End Try
                End Sub
            )

        Loop While UpdaterEventsRunning

    End Sub

#End Region

#Region "    FormTitle"
    ''' <summary>
    ''' Sets MyCC's FormTitle.
    ''' </summary>
    Private Sub Set_FormTitle()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                Try
                    ' Produces text of the form "name(version) Server:host PBX:pbx
                    ' Agent:agentname" with localized labels; no agent yields an empty name, but a
                    ' Nothing AgentServerConnection throws, and the title keeps its old text.
                    Me.Text = String.Format("{0}({1}) {2}:{3} {4}:{5} {6}:{7}",
                                            "myContactCenter",
                                            "9.6.0.0",
                                            wellevex.Localization.Localizer.Localize("Server"),
                                            API.AgentServerConnection.HostName,
                                            wellevex.Localization.Localizer.Localize("PBX"),
                                            ConnectedPBX,
                                            wellevex.Localization.Localizer.Localize("Agent"),
                                            If(Not API.Agent Is Nothing, API.Agent.Name, String.Empty)
                                            )
                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub
        )



    End Sub

#End Region


#Region "    StatusBarsText_Updater"

    ''' <summary>
    ''' AgentStatusBarText_Updater updates current Agent counts attributed into the Statusbar.
    ''' </summary>
    Private Sub AgentStatusBarText_Updater()

        ' Each status-bar updater waits without a timeout on its own event and refreshes only its
        ' own captions; like the icon loop, it can stop only after a final signal once
        ' UpdaterEventsRunning is False.
        Do
            AgentStatusBarText_UpdaterEvent.WaitOne()

            Try
                Set_StatusBar_Agent_Text()
            Catch ex As Exception
                trace.Error(ex)
            End Try

        Loop While UpdaterEventsRunning

    End Sub

    ''' <summary>
    ''' Sets the Statusbar's Agent text details.
    ''' </summary>
    Private Sub Set_StatusBar_Agent_Text()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                Try

                    ' Each caption is "Label: value" built from API counters; for example 12
                    ' logged-in agents reads "AgentsLoggedin: 12" after localizing the label.
                    AgentsLoggedin_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("AgentsLoggedin"), API.AgentCount)
                    AgentsUnavailable_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("AgentsUnavailable"), API.UnavailableAgents)

                    ' Display the number of agents in conversation
                    AgentsInConversation_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("AgentsActive"), API.ConnectedAgents)

                    AgentsSignalled_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("AgentsPresenting"), API.PresentedAgents)
                    ' The longest-waiting value is itself passed through Localize, unlike the
                    ' numeric counts above.
                    LongestWaiting_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("LongestWaiting"), wellevex.Localization.Localizer.Localize(API.LongestWaitingConversation_Timespan))

                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub
        )


    End Sub

    ''' <summary>
    ''' Method ContactStatusBarText_Updater updates the current Contact Statistics data collected.
    ''' </summary>
    Private Sub ContactStatusBarText_Updater()

        Do

            ContactStatusBarText_UpdaterEvent.WaitOne()

            Try
                Set_StatusBar_Contacts_Text()
            Catch ex As Exception
                trace.Error(ex)
            End Try

        Loop While UpdaterEventsRunning

    End Sub

    ''' <summary>
    ''' Method Set_StatusBar_Contacts_Text sets the Statusbar's Contact text details.
    ''' </summary>
    Private Sub Set_StatusBar_Contacts_Text()

        VellaTo.ControlExtensions.InvokeIfRequired(
            Me,
            Sub()
                ' No Try here; the calling loop's handler is the only guard around this call.
                UpdateContactCounts()
            End Sub
        )
    End Sub

    ''' <summary>
    ''' Method StatisticsStatusBarText_Updater updates the Agent's Statistics displayed.
    ''' </summary>
    Private Sub StatisticsStatusBarText_Updater()

        Do

            StatisticsStatusBarText_UpdaterEvent.WaitOne()
            Try
                Set_StatusBar_AgentStatistics_Text()
            Catch ex As Exception
                trace.Error(ex)
            End Try

        Loop While UpdaterEventsRunning

    End Sub

    ''' <summary>
    ''' Method Set_StatusBar_AgentStatistics_Text sets the Statusbar's Agent Statistics text displayed.
    ''' </summary>
    Private Sub Set_StatusBar_AgentStatistics_Text()

        ' The agent is checked before the UI call, on the updater's thread, so with no agent the
        ' caption is left untouched.
        If Not API.Agent Is Nothing Then

            VellaTo.ControlExtensions.InvokeIfRequired(
                Me,
                Sub()
                    Try
                        Efficiency_BarText.Caption = String.Format("")

                    Catch ex As Exception
                        trace.Error(ex)
                    End Try
                End Sub
            )

        End If

    End Sub

#End Region


#Region "Handlers"
    ''' <summary>
    ''' get's called whenever the activity has been changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub API_ActivityChanged(sender As Object, e As ActivityEventArgs) Handles API.my_AgentActivityChanged


        ' Stored in server time so the progress loop can compare it with wellevex.ServerTime.Now;
        ' 300 allowed seconds puts the end five minutes ahead, while 0 ends the activity countdown
        ' on the next pass.
        Me.ActivityEndTime = wellevex.ServerTime.Now.AddSeconds(e.MaxActivityTimeAllowed)

    End Sub

#End Region
End Class
