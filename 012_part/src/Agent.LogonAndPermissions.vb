' Turns the API's session events for the logged-on agent into changes on this docked toolbar
' window: logon, logoff, conversation, channel and line changes, and replies to permission
' requests. Most handlers do not redraw directly; they call Set on shared updater events (icons,
' agent, contact and statistics status text), and any work on controls is marshalled with
' InvokeIfRequired. On logon the window placement is restored from the agent's last state, and
' then ApplyPermissions shows or hides features according to the EffectiveAgentProfile. Logoff and
' activity changes go in two steps: a permission request first, then a permission event that acts
' at once, asks for confirmation, or only shows a message.
Imports DevExpress
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports System.Threading
Imports DevExpress.XtraBars
Imports myCCControls.CustomExtensions
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.Utils.Win
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Frames
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Popup
Imports DevExpress.XtraEditors.Registry
Imports MimeKit
Imports CCAgent.CustomExtensions
Imports CCAgent.Dashboard

Partial Public Class Agent
  Inherits DesktopDock.ApplicationDesktopToolbar

#Region "Events"

  '##################################################
  '#################  LogOffReasons  ################
  '##################################################

  Private Sub API_AgentLogOff(sender As Object, e As wellevex.Client.AgentLogoffEventArgs) Handles API.my_AgentLoggedOff
    Try
      ' The agent status text is signalled for every logoff reason, before the reason is examined.
      AgentStatusBarText_UpdaterEvent.Set()
      Select Case e.Reason
        ' For these two reasons no logoff is started and no reason form appears. LogoffAllowed is
        ' set to False and only the icons are refreshed.
        Case wellevex.UnregisterReason.NoConnectionFromMonitoring, wellevex.UnregisterReason.RegistrationFailedError
          'Connection to Monitoring cannot be established: X_Notifications messages appear by default
          'Registration on Monitoring failed: Error Message is shown by default
          LogoffAllowed = False
          Icons_UpdaterEvent.Set()

        Case Else
          ' A logoff triggered by the agent, a supervisor or an unknown activator is carried out
          ' here through StartLogoff. Any other activator only gets the reason list, and
          ' StartLogoff is not called from this handler.
          If e.Activator = ActionActivator.ByAgent Or e.Activator = ActionActivator.BySuperVisor Or e.Activator = ActionActivator.Unknown Then
            Icons_UpdaterEvent.Set()
            StartLogoff()
          Else
            ShowLogOffReasonInfoForm(e.Reason)
          End If
      End Select


    Catch ex As Exception
      trace.Error(ex)
    End Try
  End Sub

  ''' <summary>
  ''' Builds a LogOffReasonList on the UI thread, passes it the API and the reason, and shows it
  ''' modally. ShowDialog blocks until the form is closed.
  ''' </summary>
  Private Sub ShowLogOffReasonInfoForm(reason As wellevex.UnregisterReason)
    Me.InvokeIfRequired(
      Sub()
        'Show last Reasons
        Dim form As New LogOffReasonList
        form.API = API
        form.LogOffReason = reason
        form.ShowDialog()
      End Sub)
  End Sub
#End Region

#Region "AgentLogOn events"

  '##################################################
  '#################  LogOnReasons  ################
  '##################################################

  Private Sub API_AgentLogOn(sender As Object, e As wellevex.Client.AgentLogonEventArgs) Handles API.my_AgentLoggedOn

    ' All of the logon handling runs on the UI thread because it changes window bounds, controls
    ' and the skin.
    Me.InvokeIfRequired(
      Sub()
        Try
          UpdateTraceHead()
          ' When ConnectionLostOccurred is True, these steps are skipped. A logon after a lost
          ' connection therefore keeps the current window placement, panel visibility, splash
          ' state and skin.
          If ConnectionLostOccurred = False Then
            LayoutButtonPanel.Visible = True
            '*************************************************************
            'Check Agent State
            'If Agent was maximized maximize it again 
            '*************************************************************
            Me.WindowState = FormWindowState.Normal
            If API.Agent.LastState = TriState.True Then
              'Agent is Docked
              Me.DockToBottom(Me, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
            ElseIf API.Agent.LastState = TriState.False Then
              'Agent is Maximized
              Me.MaximizeWindowsToScreen(API.Agent.LastLocationX, API.Agent.LastLocationY,
                                         API.Agent.LastWidth, API.Agent.LastHeight)
            Else
              'Agent is Default State
              Me.SetWindowBounds(API.Agent.LastLocationX, API.Agent.LastLocationY,
                                 API.Agent.LastWidth, API.Agent.LastHeight)
            End If
            SplashScreen.Close()
            DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(API.Agent.LastSkin)
          End If
          ' These four signals and the steps after them run on every logon, whether or not a
          ' connection loss occurred before it.
          Icons_UpdaterEvent.Set()
          AgentStatusBarText_UpdaterEvent.Set()
          ContactStatusBarText_UpdaterEvent.Set()
          StatisticsStatusBarText_UpdaterEvent.Set()
          ' ApplyPermissions marshals itself through InvokeIfRequired, and here it is already on
          ' the UI thread. It runs after the window has been placed, so a profile without a
          ' graphical interface can still dock the window afterwards.
          ApplyPermissions()
          API.Request_BoilerPlatesWithoutContents()
          BringToFront()
          Activate()

          ' The logoff button icon is set last, after permissions and boilerplates have been
          ' handled.
          Set_BTN_Logoff_Statusbar_Icon()
        Catch ex As Exception
          trace.Error(ex)
        End Try
      End Sub)
  End Sub
#End Region

  ''' <summary>
  ''' Reads EffectiveAgentProfile and, feature by feature, either shows the toolbar button or hides
  ''' the button and sets its layout item to Never. The show branches only make the button visible
  ''' and never change the layout item's Visibility back.
  ''' </summary>
  Private Sub ApplyPermissions()
    Me.InvokeIfRequired(
      Sub()
        Try


          ' If there is no agent yet, nothing in the UI is changed.
          If API.Agent Is Nothing = False Then
            Dim _effectivePermissions As Struct_AgentProfile = API.Agent.EffectiveAgentProfile
            ControlsLayoutGroup.AllowCustomizeChildren = _effectivePermissions.PermitSizeAndMoveLayoutElements
            ' The switchboard is offered if either quick transfer permission is granted. The
            ' control is validated before its button becomes visible.
            If _effectivePermissions.AllowQuickACDTransfer Or _effectivePermissions.AllowQuickAgentTransfer Then
              ExtendedPhoneCallSwitchBoardControl.Validate()
              BTN_ExtendedPhoneCallSwitchBoard.Visible = True
            Else
              BTN_ExtendedPhoneCallSwitchBoard.Visible = False
              ExtendedPhoneCallSwitchBoardLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            If _effectivePermissions.AllowWebBrowsing = True Then
              BTN_Browser.Visible = True
            Else
              BTN_Browser.Visible = False
              BrowserControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If
            SkillSettingsControl.SkillQualificationPermissions = _effectivePermissions.SkillQualificationChangePermissions
            LanguageSettingsControl.Permission.Permission = _effectivePermissions.LanguageChangePermission

            If _effectivePermissions.ShowPresenceInformation = True Then
              AgentsControl.Validate()
              BTN_Agents.Visible = True
            Else
              BTN_Agents.Visible = False
              AgentsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            ' The conversations button appears when at least one entry in either visibility
            ' collection has Value True. Two empty collections give False from Any, so the button
            ' is hidden.
            If _effectivePermissions.PrivateConversationsVisibility.Any(Function(P) P.Value = True) = True _
              OrElse _effectivePermissions.QualifiedConversationsVisibility.Any(Function(P) P.Value = True) = True Then
              ConversationsControl.Validate()
              BTN_Conversations.Visible = True
            Else
              BTN_Conversations.Visible = False
              ConversationsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            ' The charts and progress-bar buttons share one condition: agent time-usage
            ' statistics, or any conversation statistics entry set to True. When hidden, both
            ' layout items are set to Never.
            If _effectivePermissions.AgentTimeUsageStatisticsVisibility = True OrElse _
              _effectivePermissions.ConversationStatisticsVisibility.Any(Function(P) P.Value = True) Then
              BTN_Charts.Visible = True
              BTN_InformationProgressBars.Visible = True
            Else
              BTN_Charts.Visible = False
              BTN_InformationProgressBars.Visible = False
              StatisticsChartControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
              StatisticsShortControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            If _effectivePermissions.ShowConversationAttachedData = True Then
              BTN_ConversationAttachedData.Visible = True
            Else
              BTN_ConversationAttachedData.Visible = False
              ConversationAttachedDataControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            ' The softphone permission governs three items together: the softphone button, the
            ' mute button and the status-bar mute item.
            If _effectivePermissions.UseIntegratedSofphone = True Then
              BTN_SoftPhone.Visible = True
              BTN_MicrophoneMute.Visible = True
              BTN_MicrophoneMute_Statusbar.Visibility = BarItemVisibility.Always
            Else
              BTN_SoftPhone.Visible = False
              BTN_MicrophoneMute.Visible = False
              BTN_MicrophoneMute_Statusbar.Visibility = BarItemVisibility.Never
              SoftPhoneControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
            End If

            ' Without a graphical interface the window is docked to the bottom, with Nothing
            ' passed for the sender and the event args.
            If _effectivePermissions.PermitGraphicalInterface = False Then
              DockToBottom(Nothing, Nothing)
            End If

            If _effectivePermissions.PermitReportExecution = True Then
              BTN_Reporting.Visible = True
            Else
              BTN_Reporting.Visible = False
            End If

            If _effectivePermissions.PermitSearchModule = True Then
              BTN_Find.Visible = True
            Else
              BTN_Find.Visible = False
            End If

            ' Both permissions are needed. For example, PermitResetLayout True with
            ' PermitGraphicalInterface False hides the clear-layout button.
            BTN_ClearLayout.Visible = _effectivePermissions.PermitResetLayout And _effectivePermissions.PermitGraphicalInterface

            BTN_OpenLayout.Visible = _effectivePermissions.PermitLayoutModule And _effectivePermissions.PermitGraphicalInterface

            ' ConfigurationControl is reloaded on every call, whatever the permissions are.
            ConfigurationControl.Reload()

            ' Each call gives both accept buttons a fresh ContextMenu, so items from an earlier
            ' call are dropped. Items are added only for entry kinds found in
            ' QualifiedContactMatrix. If none match, the button keeps an empty menu.
            If _effectivePermissions.PermitManualConversations = True Then
              BTN_AcceptPhoneCall.ContextMenu = New ContextMenu

              ' Add Contextmenu only if some permissions exist
              If _effectivePermissions.QualifiedContactMatrix.Any(AddressOf IsPrivatePhonecallEntry) Then
                ' The Tag holds the hotkey value. Both phone items are wired to the same
                ' OnAcceptBTN_MenuClicked handler.
                BTN_AcceptPhoneCall.ContextMenu.MenuItems.Add(New MenuItem(wellevex.Localization.Localizer.Localize(HotKeys.AvailableHotKeys.PrivatePhoneCall), New EventHandler(AddressOf OnAcceptBTN_MenuClicked)) With {.Tag = HotKeys.AvailableHotKeys.PrivatePhoneCall})
              End If

              ' Add Contextmenu only if some permissions exist
              If _effectivePermissions.QualifiedContactMatrix.Any(AddressOf IsQualifiedPhonecallEntry) Then
                BTN_AcceptPhoneCall.ContextMenu.MenuItems.Add(New MenuItem(wellevex.Localization.Localizer.Localize(HotKeys.AvailableHotKeys.QualifiedPhoneCall), New EventHandler(AddressOf OnAcceptBTN_MenuClicked)) With {.Tag = HotKeys.AvailableHotKeys.QualifiedPhoneCall})
              End If

              ' The text-based accept button can receive up to four items: private and qualified
              ' e-mail, and private and qualified fax. All four are wired to
              ' OnAcceptTextContactBTN_MenuClicked.
              BTN_AcceptTextbasedContact.ContextMenu = New ContextMenu

              ' Add Contextmenu only if some permissions exist
              If _effectivePermissions.QualifiedContactMatrix.Any(AddressOf IsPrivateEMailEntry) Then
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Add(New MenuItem(wellevex.Localization.Localizer.Localize(HotKeys.AvailableHotKeys.PrivateEMail), New EventHandler(AddressOf OnAcceptTextContactBTN_MenuClicked)) With {.Tag = HotKeys.AvailableHotKeys.PrivateEMail})
              End If

              ' Add Contextmenu only if some permissions exist
              If _effectivePermissions.QualifiedContactMatrix.Any(AddressOf IsQualifiedEMailEntry) Then
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Add(New MenuItem(wellevex.Localization.Localizer.Localize(HotKeys.AvailableHotKeys.QualifiedEMail), New EventHandler(AddressOf OnAcceptTextContactBTN_MenuClicked)) With {.Tag = HotKeys.AvailableHotKeys.QualifiedEMail})
              End If

              ' Add Contextmenu only if some permissions exist
              If _effectivePermissions.QualifiedContactMatrix.Any(AddressOf IsPrivateFaxEntry) Then
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Add(New MenuItem(wellevex.Localization.Localizer.Localize(HotKeys.AvailableHotKeys.PrivateFax), New EventHandler(AddressOf OnAcceptTextContactBTN_MenuClicked)) With {.Tag = HotKeys.AvailableHotKeys.PrivateFax})
              End If

              ' Add Contextmenu only if some permissions exist
              If _effectivePermissions.QualifiedContactMatrix.Any(AddressOf IsQualifiedFaxEntry) Then
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Add(New MenuItem(wellevex.Localization.Localizer.Localize(HotKeys.AvailableHotKeys.QualifiedFax), New EventHandler(AddressOf OnAcceptTextContactBTN_MenuClicked)) With {.Tag = HotKeys.AvailableHotKeys.QualifiedFax})
              End If

            Else

              ' Without manual conversations, existing menus are emptied but stay attached to the
              ' buttons. A button that never received a menu keeps Nothing.
              If BTN_AcceptPhoneCall.ContextMenu Is Nothing = False Then
                BTN_AcceptPhoneCall.ContextMenu.MenuItems.Clear()
                BTN_AcceptPhoneCall.ContextMenu.MenuItems.Clear()
              End If

              If BTN_AcceptTextbasedContact.ContextMenu Is Nothing = False Then
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Clear()
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Clear()
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Clear()
                BTN_AcceptTextbasedContact.ContextMenu.MenuItems.Clear()
              End If

            End If
          End If

        Catch ex As Exception
          trace.Error(ex)
        End Try
      End Sub)
  End Sub

#Region "AgentChannel Event Handler"


  '##################################################
  '#################  AgentChannelEvents  ###########
  '##################################################


  Private Sub ContactStateChanged(sender As Object, e As ConversationEventArgs) Handles API.ConversationRegistered, API.ConversationStateChanged, API.ConversationTypeChanged, API.ConversationUnregistered
    Try
      ' A conversation is logged only when its state really changed. A Nothing conversation, or
      ' one whose state did not change, writes the warning instead.
      If e.Conversation Is Nothing = False AndAlso e.Conversation.PreviousState <> e.Conversation.State Then
        trace.Info(e.Conversation.ToTraceString())
        If e.Conversation.Agent Is Nothing = False Then
          ' Icons are refreshed only for conversations owned by this agent. The contact status
          ' text below is signalled for every event.
          If e.Conversation.Agent.ID = API.Agent.ID Then
            Icons_UpdaterEvent.Set()
          End If
        End If
      Else
        trace.Warning("Contact state changed without contact data?")
      End If
      ContactStatusBarText_UpdaterEvent.Set()
    Catch ex As Exception
      trace.Error(ex)
    End Try
  End Sub

  Private Sub API_OnChannelStateChanged(sender As Object, e As AgentChannelStateEventArgs) Handles API.my_AgentChannelStateChanged
    Try
      Dim _Agent As Struct_Agent = e.Agent
      trace.Info("Change channel state ", e.Channel.GetTraceString)
      ' NC is this client's own channel object, looked up by the event channel's ID. It is what
      ' gets passed to the chat and e-mail forms.
      Dim NC As wellevex.Agent.ClientChannel = API.Agent.GetChannelWithID(e.Channel.ID)
      ' A form opens only when the channel enters Active, 3100 or 3101 from a state other than
      ' OnHold. A channel resumed from hold therefore does not open a second form.
      If e.Channel.PreviousState <> SwyxWareRelated.ChannelState.OnHold AndAlso (e.Channel.State = SwyxWareRelated.ChannelState.Active OrElse e.Channel.State = 3100 OrElse e.Channel.State = 3101) Then
        ' WebChat opens the chat text form, and EMail and Fax open the e-mail form. Other channel
        ' types open no form.
        Select Case e.Channel.ChannelType
          Case ChannelType.WebChat
            Me.InvokeIfRequired(
            Sub()
              ShowWebChatTextForm(sender, NC)
            End Sub)
          Case ChannelType.EMail, ChannelType.Fax
            Me.InvokeIfRequired(
            Sub()
              ShowEmailForm(sender, NC)
            End Sub)
        End Select
      End If
      Icons_UpdaterEvent.Set()
    Catch ex As Exception
      trace.Error(ex)
    End Try
  End Sub

  Private Sub ChannelRemoved(sender As Object, e As AgentChannelRemoveEventArgs) Handles API.AgentChannelRemoved
    Try
      Dim _Agent As wellevex.Client.GeneralDefinitions.DisplayAgent = e.Agent
      ' Is compares references, so this block runs only when the event's agent is the same object
      ' as API.Agent.
      If _Agent Is API.Agent Then
        trace.Info("Remove Channel ", e.Channel.GetTraceString)
        Select Case e.Channel.ChannelType
          ' PhoneCall signals nothing inside the Select, but the icons are still refreshed by the
          ' unconditional Set after the block.
          Case ChannelType.PhoneCall
          Case ChannelType.WebChat
            Icons_UpdaterEvent.Set()
          Case Else
            'Manual Mail, Chat optional oder zumindestem Inbound Calls mit Monitoring!
            Icons_UpdaterEvent.Set()
        End Select

      End If
      ' This runs for every removal, including channels of other agents and phone calls.
      Icons_UpdaterEvent.Set()
    Catch ex As Exception
      trace.Error(ex)
    End Try
  End Sub


  Private Sub API_LineStateChanged(sender As Object, e As AgentLineStateChangeEventArgs) Handles API.my_AgentLineStateChanged
    Try
      ' A disabled line requests an activity whose ID is SpecialActivity.DisabledLine, with all
      ' other fields left at their defaults.
      If e.line.Linestate = SwyxWareRelated.ChannelState.Disabled Then
        Dim activity As New Struct_Activity With {.ID = SpecialActivity.DisabledLine}
        API.Request_Activity(True, activity)
      End If

      ' The accept-button supertip is rebuilt on the UI thread with its own Try. An error there is
      ' logged and does not stop the icon refresh that follows.
      Me.InvokeIfRequired(Sub()
                            Try
                              CreateSuperTip_AcceptPhoneCall()

                            Catch ex As Exception
                              trace.Error(ex)
                            End Try
                          End Sub)
      Icons_UpdaterEvent.Set()
    Catch ex As Exception
      trace.Error(ex)
    End Try
  End Sub
#End Region

#Region "AgentLogoffAllowed"

  Private Sub API_AgentLogoffAllowed(sender As Object, e As AgentLogoffPermissionEventArgs) Handles API.my_AgentLogoffPermissionReceived
    ' Permitted logs off at once. Warning hands StartLogoff, wrapped in a new Thread, to the
    ' confirmation buttons instead of calling it. Deny and any other result only show the
    ' message and start no logoff.
    Select Case e.ConstraintReason.Permission
      Case ConstraintPermission.Permitted
        StartLogoff()
      Case ConstraintPermission.Warning
        Me.InvokeIfRequired(
          Sub()
            ' The headline follows the outcome: confirmation for Warning, warning for Deny, and
            ' error for any other permission value. In the last two cases only an OK button is
            ' offered.
            Dim m As New MessageBoxController(Me, e.ConstraintReason.Text, Agent.MessageBoxHeadline.ConfirmationMessage)
            m.AddHeader(e.ConstraintReason.Reason).AddConfirmationButtons(New Thread(AddressOf StartLogoff))
            m.Show()
          End Sub)
      Case ConstraintPermission.Deny
        Me.InvokeIfRequired(
          Sub()
            Dim m As New MessageBoxController(Me, e.ConstraintReason.Text, Agent.MessageBoxHeadline.WarningMessage)
            m.AddHeader(e.ConstraintReason.Reason).AddOkButton()
            m.Show()
          End Sub)
      Case Else
        Me.InvokeIfRequired(
          Sub()
            Dim m As New MessageBoxController(Me, e.ConstraintReason.Text, Agent.MessageBoxHeadline.ErrorMessage)
            m.AddHeader(e.ConstraintReason.Reason).AddOkButton()
            m.Show()
          End Sub)
    End Select
  End Sub

#End Region

#Region "Agent Controls"


  '#########################################################
  '#################  Show Agent Controls  ################
  '#########################################################


  Private Sub BTN_MicrophoneMute_Click(sender As Object, e As EventArgs) Handles BTN_MicrophoneMute_Statusbar.ItemClick, BTN_MicrophoneMute.Click
    ' Toggles MicrophoneOpen. Without a PhoneManager the click is ignored.
    If API.PhoneManager Is Nothing = False Then
      API.PhoneManager.MicrophoneOpen = Not API.PhoneManager.MicrophoneOpen
    End If
  End Sub


#End Region

#Region "Activity"

  '####################################################
  '#################  Activity  #######################
  '####################################################


  Private Sub BTN_Activity_Click(sender As Object, e As EventArgs) Handles BTN_Activity_Statusbar.ItemClick, BTN_Activity.Click
    If API.Agent Is Nothing Then Exit Sub
    ' With activity on, a request is sent with Not True, that is False, and no activity struct.
    ' Whatever the forwarding state, both branches send the same request.
    If CType(API.Agent, Struct_Agent).Activity = True Then
      If API.PhoneManager Is Nothing OrElse API.PhoneManager.ForwardingState = SpecialActivity.Default Then
        API.Request_Activity(Not CType(API.Agent, Struct_Agent).Activity, Nothing)
      Else
        API.Request_Activity(Not CType(API.Agent, Struct_Agent).Activity, Nothing)
      End If
    Else
      ' With activity off, the agent chooses an activity first instead of sending a request
      ' directly.
      SelectActivity()
    End If
  End Sub

  Private Sub API_OnActivityAllowed(sender As Object, e As AgentActivityPermissionEventArgs) Handles API.my_AgentActivityPermissionReceived
    ' Same scheme as the logoff permission: Permitted requests the activity at once, and
    ' Warning passes StartActivityChange to the confirmation buttons.
    Select Case e.ConstraintReason.Permission
      Case ConstraintPermission.Permitted
        ' The activity type comes from the permission event itself, so the request uses the type
        ' that was approved.
        API.Request_Activity(True, e.ActivityType)
      Case ConstraintPermission.Warning
        Me.InvokeIfRequired(
          Sub()
            Dim m As New MessageBoxController(Me, e.ConstraintReason.Text, Agent.MessageBoxHeadline.ConfirmationMessage)
            m.AddHeader(e.ConstraintReason.Reason).AddConfirmationButtons(New Thread(AddressOf StartActivityChange))


            m.Show()
          End Sub)
      Case ConstraintPermission.Deny
        Me.InvokeIfRequired(
          Sub()
            Dim m As New MessageBoxController(Me, e.ConstraintReason.Text, Agent.MessageBoxHeadline.WarningMessage)
            m.AddHeader(e.ConstraintReason.Reason).AddOkButton()
            m.Show()
          End Sub)
      Case Else
        Me.InvokeIfRequired(
          Sub()
            Dim m As New MessageBoxController(Me, e.ConstraintReason.Text, Agent.MessageBoxHeadline.ErrorMessage)
            m.AddHeader(e.ConstraintReason.Reason).AddOkButton()
            m.Show()
          End Sub)
    End Select
  End Sub

  Public Sub SelectActivity()
    ' When Activities is Nothing or empty, no chooser is shown. A permission request with a
    ' Nothing activity is sent instead.
    If API.Activities Is Nothing OrElse API.Activities.Count <= 0 Then
      API.Request_Activity_Permission(API.Agent, Nothing)
    Else
      ' BeginInvoke returns without waiting, and ActivitySelect is shown modelessly with Show, so
      ' the caller continues at once.
      Me.BeginInvokeIfRequired(
        Sub()
          Try
            Dim _activityselect As New ActivitySelect() With {
              .API = API}
            _activityselect.Show()
          Catch ex As Exception
            trace.Error(ex)
          End Try
        End Sub)
    End If
  End Sub

#End Region

#Region "Wrapup"

  '#########################################################
  '#################  Wrapup  ################
  '#########################################################


  Private Sub BTN_Wrapup_Click(sender As Object, e As EventArgs) Handles BTN_Wrapup_Statusbar.ItemClick, BTN_Wrapup.Click
    If (API.Agent Is Nothing = False) Then
      ' With wrap-up already on, Request_Wrapup is sent directly. Otherwise only
      ' Request_Wrapup_Permission is requested.
      If CType(API.Agent, Struct_Agent).Wrapup = True Then
        API.Request_Wrapup()
      Else
        API.Request_Wrapup_Permission()
      End If
    End If
  End Sub
#End Region

End Class
