' Partial Agent form code that reacts to API and control events by refreshing UI pieces: alarm
' events become tray alerts for supervisors, recording and CTI events rebuild the record button
' image, and layout changes are debounced through a one-shot timer before the layout is saved.
' Alerts are assembled on the raising thread and shown through InvokeIfRequired, so the alert
' control is only touched on the UI thread. The skill filter predicates test a contact matrix
' entry against the shared API.Skills lookup. The SuperTip builders rebuild each toolbar button's
' tooltip from localized text plus the current state of the matching layout item or form.
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Imports System.Deployment
Imports System.Deployment.Application


Imports System.Runtime.InteropServices

Imports System.Threading

Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Helper
Imports wellevex.Tickets

Imports AutoHotkey.Interop
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.ViewInfo
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraLayout

Imports wellevex.Client
Imports wellevex.Logdata
Imports wellevex.Messaging.MessageBase
Imports wellevex.Net.Mail.MailMessageExt
Imports wellevex.Net.Mail.SmtpClientExt
Imports wellevex.Tracing

Imports VellaTo

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar
    Implements myCCControls.IUITranslation


    ''' <summary>
    ''' Opens the layout control's own customization form; any failure is logged through trace
    ''' rather than shown to the user.
    ''' </summary>
    Private Sub BTN_OpenLayout_Click(sender As System.Object, e As System.EventArgs) Handles BTN_OpenLayout.Click
        Try
            ControlsArea.ShowCustomizationForm()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Trims the layout tree view's context menu before it appears, so users cannot reach certain
    ''' layout and group commands there.
    ''' </summary>
    Private Sub ControlsArea_LayoutTreeViewPopupMenuShowing(sender As System.Object, e As DevExpress.XtraLayout.PopupMenuShowingEventArgs) Handles ControlsArea.LayoutTreeViewPopupMenuShowing
        Try
            ' CType throws if the menu is not a DXSubMenuItem; that exception lands in the Catch
            ' below and the menu is shown unfiltered.
            For Each MenuItem As DXMenuItem In CType(e.Menu, DXSubMenuItem).Items
                ' By De Morgan this reduces to: hide the item when its lower-cased caption
                ' contains "layout", "grupp" or "group". For example, "Save Layout" and "Ungroup"
                ' are hidden, while "Rename" stays visible.
                If Not (Not MenuItem.Caption.ToLower.Contains("layout") AndAlso Not MenuItem.Caption.ToLower.Contains("grupp")) OrElse MenuItem.Caption.ToLower.Contains("group") Then
                    MenuItem.Visible = False
                End If
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#Region "API"

    ''' <summary>
    ''' All four alarm handlers in this region share one pattern. The ?. chain yields Nothing if
    ''' API, Agent or the profile is missing, and If treats a Nothing Boolean? as False, so no alert
    ''' is raised then. Alerts are only shown when tray notifications are on and the profile is a
    ''' supervisor's.
    ''' </summary>
    Private Sub API_AlarmResolved(sender As Object, e As AlarmResolvedEvent) Handles API.AlarmResolved
        If API?.Agent?.EffectiveAgentProfile?.TrayNotifyOn AndAlso API?.Agent?.EffectiveAgentProfile?.IsSupervisor Then
            ' %A% in the localized hint is replaced by the alarm name; the details text is a
            ' single space, and the event args travel as the alert's tag.
            Dim AlarmUpdatedAlerter As AlertInfo = New AlertInfo(wellevex.Localization.Localizer.Localize("Alarm"), wellevex.Localization.Localizer.Localize("AlarmResolvedHint").Replace("%A%", e.Alarm.Name), " ", AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GRAY, IconManager.IconSize.Medium), e)
            Me.InvokeIfRequired(
                    Sub()
                        ' AlertControl is driven with each AlertInfo field spelled out, and Me is
                        ' the owner form; this runs on the UI thread via InvokeIfRequired.
                        UIManager.AlertControl.Show(Me, AlarmUpdatedAlerter.Caption, AlarmUpdatedAlerter.Text, AlarmUpdatedAlerter.Details, AlarmUpdatedAlerter.Image, AlarmUpdatedAlerter.HotTrackedImage, AlarmUpdatedAlerter.DisplayForm, AlarmUpdatedAlerter.Tag, AlarmUpdatedAlerter.ShowOptions, AlarmUpdatedAlerter.ShowCloseButton, AlarmUpdatedAlerter.AllowHtmlTextInCaption, AlarmUpdatedAlerter.AllowHtmlTextInText, AlarmUpdatedAlerter.AllowHtmlTextInDetails)
                    End Sub)
        End If

    End Sub
    Private Sub API_AlarmsReceived(sender As Object, e As AlarmsReceivedEvent) Handles API.AlarmsReceived

        If API?.Agent?.EffectiveAgentProfile?.TrayNotifyOn AndAlso API?.Agent?.EffectiveAgentProfile?.IsSupervisor Then
            ' Same construction as the resolved alert, but uses the "AlarmReceivedHint" text.
            Dim AlarmUpdatedAlerter As AlertInfo = New AlertInfo(wellevex.Localization.Localizer.Localize("Alarm"), wellevex.Localization.Localizer.Localize("AlarmReceivedHint").Replace("%A%", e.Alarm.Name), " ", AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GRAY, IconManager.IconSize.Medium), e)
            Me.InvokeIfRequired(
                    Sub()
                        UIManager.AlertControl.Show(Me, AlarmUpdatedAlerter.Caption, AlarmUpdatedAlerter.Text, AlarmUpdatedAlerter.Details, AlarmUpdatedAlerter.Image, AlarmUpdatedAlerter.HotTrackedImage, AlarmUpdatedAlerter.DisplayForm, AlarmUpdatedAlerter.Tag, AlarmUpdatedAlerter.ShowOptions, AlarmUpdatedAlerter.ShowCloseButton, AlarmUpdatedAlerter.AllowHtmlTextInCaption, AlarmUpdatedAlerter.AllowHtmlTextInText, AlarmUpdatedAlerter.AllowHtmlTextInDetails)
                    End Sub)
        End If

    End Sub

    Private Sub API_AlarmUpdated(sender As Object, e As AlarmUpdatedEvent) Handles API.AlarmUpdated
        If API?.Agent?.EffectiveAgentProfile?.TrayNotifyOn AndAlso API?.Agent?.EffectiveAgentProfile?.IsSupervisor Then
            ' Fills both %A% (alarm name) and %S% (severity name). It uses the orange icon state,
            ' whereas the other three alarm handlers use gray.
            Dim AlarmUpdatedAlerter As AlertInfo = New AlertInfo(wellevex.Localization.Localizer.Localize("Alarm"), wellevex.Localization.Localizer.Localize("AlarmChangedHint").Replace("%A%", e.Alarm.Name).Replace("%S%", e.Alarm.Severity.Name), " ", AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.ORANGE Or IconManager.ControlState.ORANGE, IconManager.IconSize.Medium), e)
            Me.InvokeIfRequired(
                    Sub()
                        UIManager.AlertControl.Show(Me, AlarmUpdatedAlerter.Caption, AlarmUpdatedAlerter.Text, AlarmUpdatedAlerter.Details, AlarmUpdatedAlerter.Image, AlarmUpdatedAlerter.HotTrackedImage, AlarmUpdatedAlerter.DisplayForm, AlarmUpdatedAlerter.Tag, AlarmUpdatedAlerter.ShowOptions, AlarmUpdatedAlerter.ShowCloseButton, AlarmUpdatedAlerter.AllowHtmlTextInCaption, AlarmUpdatedAlerter.AllowHtmlTextInText, AlarmUpdatedAlerter.AllowHtmlTextInDetails)
                    End Sub)

        End If
    End Sub

    Private Sub API_AlarmOccurred(ByVal sender As Object, ByVal e As AlarmOccurredEvent) Handles API.AlarmOccurred
        If API?.Agent?.EffectiveAgentProfile?.TrayNotifyOn AndAlso API?.Agent?.EffectiveAgentProfile?.IsSupervisor Then
            ' Like the changed alert, this substitutes name and severity, but with the gray icon
            ' and the "AlarmOccurredHint" text.
            Dim AlarmUpdatedAlerter As AlertInfo = New AlertInfo(wellevex.Localization.Localizer.Localize("Alarm"), wellevex.Localization.Localizer.Localize("AlarmOccurredHint").Replace("%A%", e.Alarm.Name).Replace("%S%", e.Alarm.Severity.Name), " ", AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GRAY, IconManager.IconSize.Medium), e)
            Me.InvokeIfRequired(
                    Sub()
                        UIManager.AlertControl.Show(Me, AlarmUpdatedAlerter.Caption, AlarmUpdatedAlerter.Text, AlarmUpdatedAlerter.Details, AlarmUpdatedAlerter.Image, AlarmUpdatedAlerter.HotTrackedImage, AlarmUpdatedAlerter.DisplayForm, AlarmUpdatedAlerter.Tag, AlarmUpdatedAlerter.ShowOptions, AlarmUpdatedAlerter.ShowCloseButton, AlarmUpdatedAlerter.AllowHtmlTextInCaption, AlarmUpdatedAlerter.AllowHtmlTextInText, AlarmUpdatedAlerter.AllowHtmlTextInDetails)
                    End Sub)
        End If
    End Sub
#End Region

#Region "CTI"

    ''' <summary>
    ''' CTI state changes, recording permission and recording changes all funnel into
    ''' Create_RecordButtonImage, so any of them rebuilds the record button image.
    ''' </summary>
    Private Sub API_AgentCTIStateChanged(ByVal sender As Object, ByVal e As AgentCTIStateEventArgs) Handles API.AgentCTIStateChanged
        Create_RecordButtonImage()
    End Sub

    Private Sub API_my_ConversationRecordingPermissionReceived(sender As Object, e As ConversationRecordingPermissionEventArgs) Handles API.my_ConversationRecordingPermissionReceived
        Create_RecordButtonImage()

    End Sub

    Private Sub API_my_ConversationRecordingChanged(sender As Object, e As ConversationRecordingEventArgs) Handles API.my_ConversationRecordingChanged
        Create_RecordButtonImage()
    End Sub

#End Region

#Region "LayoutSave"


    ''' <summary>
    ''' Many controls' LayoutChanged events, plus the Layout events of ControlsArea and the attached
    ''' data control, share this handler. Together they form one stream of change notifications
    ''' feeding the debounced save.
    ''' </summary>
    Private Sub Controls_LayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConversationsControl.LayoutChanged, StatisticsChartControl.LayoutChanged, AlarmsControl.LayoutChanged, AgentsControl.LayoutChanged, SkillSettingsControl.LayoutChanged, LanguageSettingsControl.LayoutChanged, ControlsArea.Layout, ConversationAttachedDataControl.Layout
        startSaveLayout()
    End Sub

    ''' <summary>
    ''' Debounce: the first change starts the timer and later changes are ignored while it runs.
    ''' AutoReset False makes Elapsed fire once, so a burst of, say, ten layout events inside the
    ''' interval produces a single saveLayout call.
    ''' </summary>
    Private Sub startSaveLayout()
        If Not saveLayoutTimer.Enabled Then
            saveLayoutTimer.AutoReset = False
            saveLayoutTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Elapsed of a timer with AutoReset False, raised once per startSaveLayout cycle; once it
    ''' fires, Enabled is false again and the next change can restart it.
    ''' </summary>
    Private Sub saveLayoutTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles saveLayoutTimer.Elapsed
        saveLayout()
    End Sub

#End Region


#Region "Licensing"

    ''' <summary>
    ''' Unlike the alarm handlers, the profile chain is dereferenced without ?., so API.Agent and
    ''' its effective profile must exist when licensing data arrives. Only supervisors are told
    ''' about a new version.
    ''' </summary>
    Private Sub API_LicensingReceived(sender As Object, e As LicensingEventArgs) Handles API.LicensingReceived
        If API.Agent.EffectiveAgentProfile.IsSupervisor Then
            Show_NewVersionAvailable()
        End If
    End Sub

#End Region

#Region "UI Helpers"

    ''' <summary>
    ''' These small helpers wrap one UI call each in Try/Catch and log failures, so a faulting
    ''' dialog or connection never escapes into the calling event flow.
    ''' </summary>
    Private Sub ShowSplashScreen()
        Try
            SplashScreen.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The phone manager is optional; when it is Nothing the connect step is silently skipped.
    ''' </summary>
    Private Sub ConnectPhoneManager()
        Try
            If API.PhoneManager IsNot Nothing Then
                API.PhoneManager.Connect()
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub ShowLogoffDeniedConversationInProgress()
        Try
            XtraMessageBox.Show(wellevex.Localization.Localizer.Localize("LogoffDeniedConversationInProgress"))
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub ShowLogoffDeniedLineUsed()
        Try
            XtraMessageBox.Show(wellevex.Localization.Localizer.Localize("LogoffDeniedLineUsed"))
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' There is no guard here, so ReportingForm must already be assigned when this is called.
    ''' </summary>
    Private Sub CloseReportingForm()
        ReportingForm.Close()
    End Sub

    Private Sub ShowInactiveMessage()
        ' AllowCustomLookAndFeel is a shared XtraMessageBox setting, so turning it on here also
        ' affects later message boxes; it lets the box adopt the form's LookAndFeel passed below.
        XtraMessageBox.AllowCustomLookAndFeel = True
        XtraMessageBox.Show(MyBase.LookAndFeel, wellevex.Localization.Localizer.Localize("You are inactive"), wellevex.Localization.Localizer.Localize("Pause"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
    End Sub

    ''' <summary>
    ''' Rebuilds the four status bar captions as "label: count" from API.ConversationCount.
    ''' Connected adds Connected and Conference, so 2 connected plus 1 in conference shows
    ''' "Connected: 3".
    ''' </summary>
    Private Sub UpdateContactCounts()
        Try
            AllContacts_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("All"), API.ConversationCount)
            ConnectedContacts_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Connected"), API.ConversationCount(VellaTo.GeneralEnums.ConversationState.Connected) + API.ConversationCount(VellaTo.GeneralEnums.ConversationState.Conference))
            SignalledContacts_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Signaled"), API.ConversationCount(VellaTo.GeneralEnums.ConversationState.Alerting) + API.ConversationCount(VellaTo.GeneralEnums.ConversationState.Alerting))
            WaitingContacts_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Waiting"), API.ConversationCount(VellaTo.GeneralEnums.ConversationState.Waiting))
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Skill filters"

    ''' <summary>
    ''' The matrix key is an Integer skill id, but API.Skills is looked up by its string form. A
    ''' missing skill gives Nothing through ?., which If turns into False. AndAlso then skips the
    ''' channel flag. For example, key 12 with a qualified skill "12" and Phonecall True yields
    ''' True, while key 99 with no skill yields False.
    ''' </summary>
    Private Function IsQualifiedPhonecallSkill(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsQualified, False) AndAlso kvp.Value.Phonecall
    End Function

    ''' <summary>
    ''' Same lookup as the qualified variant, but tests the skill's IsPrivate flag instead of
    ''' IsQualified.
    ''' </summary>
    Private Function IsPrivatePhonecallSkill(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsPrivate, False) AndAlso kvp.Value.Phonecall
    End Function

    ''' <summary>
    ''' Channel is chosen by the entry's EMail flag; the skill still has to exist and be qualified.
    ''' </summary>
    Private Function IsQualifiedEMailSkill(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsQualified, False) AndAlso kvp.Value.EMail
    End Function

    ''' <summary>
    ''' Fax counterpart of the qualified checks; both the skill's flag and the entry's Fax flag must
    ''' be true.
    ''' </summary>
    Private Function IsQualifiedFaxSkill(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsQualified, False) AndAlso kvp.Value.Fax
    End Function

    Private Function IsPrivateEMailSkill(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsPrivate, False) AndAlso kvp.Value.EMail
    End Function

    Private Function IsPrivateFaxSkill(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsPrivate, False) AndAlso kvp.Value.Fax
    End Function

    ''' <summary>
    ''' Each "Entry" predicate evaluates exactly the same expression as the "Skill" predicate with
    ''' the same flag and channel, so the two names can be passed interchangeably wherever these are
    ''' used as filters.
    ''' </summary>
    Private Function IsPrivateEMailEntry(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsPrivate, False) AndAlso kvp.Value.EMail
    End Function

    Private Function IsPrivateFaxEntry(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsPrivate, False) AndAlso kvp.Value.Fax
    End Function

    Private Function IsQualifiedEMailEntry(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsQualified, False) AndAlso kvp.Value.EMail
    End Function

    Private Function IsQualifiedFaxEntry(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsQualified, False) AndAlso kvp.Value.Fax
    End Function

    Private Function IsPrivatePhonecallEntry(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsPrivate, False) AndAlso kvp.Value.Phonecall
    End Function

    ''' <summary>
    ''' As with all filters here, an unknown skill id never matches, whatever the entry's channel
    ''' flags are.
    ''' </summary>
    Private Function IsQualifiedPhonecallEntry(kvp As KeyValuePair(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)) As Boolean
        Return If(API.Skills.TryGetValue(kvp.Key.ToString)?.IsQualified, False) AndAlso kvp.Value.Phonecall
    End Function

#End Region

#Region "SuperTips"

    ''' <summary>
    ''' Each SuperTip builder reuses an existing tooltip by clearing its items, or creates one on
    ''' first use. It then adds, in order, a title, action and layout descriptions, a separator and
    ''' a state line. "%1%" in each localized tip is replaced with the localized module name.
    ''' </summary>
    Private Sub UpdateReportingSuperTip()
        Dim ModuleName As String = "ReportingModule"
        If BTN_Reporting.SuperTip Is Nothing Then
            BTN_Reporting.SuperTip = New SuperToolTip()
        Else
            BTN_Reporting.SuperTip.Items.Clear()
        End If
        Dim StateItem As New ToolTipItem()
        ' State for reporting comes from the form, not a layout item: visible means GRAY, while
        ' hidden or not created means GREEN. The enum name, such as "GREEN", is used as the tip
        ' key.
        If ReportingForm IsNot Nothing AndAlso ReportingForm.Visible Then
            StateItem.Text = wellevex.Localization.Localizer.Tip(IconManager.ControlState.GRAY.ToString).Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName))
            StateItem.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
        Else
            StateItem.Text = wellevex.Localization.Localizer.Tip(IconManager.ControlState.GREEN.ToString).Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName))
            StateItem.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
        End If
        BTN_Reporting.SuperTip.Items.AddTitle(wellevex.Localization.Localizer.Tip(ModuleName))
        BTN_Reporting.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonActionDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Reporting.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonLayoutDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Reporting.SuperTip.Items.AddSeparator()
        BTN_Reporting.SuperTip.Items.Add(StateItem)
    End Sub

    Private Sub UpdateChartsSuperTip()
        Dim ModuleName As String = "ChartModule"
        If BTN_Charts.SuperTip Is Nothing Then
            BTN_Charts.SuperTip = New SuperToolTip()
        Else
            BTN_Charts.SuperTip.Items.Clear()
        End If
        Dim StateItem As New ToolTipItem()
        ' LayoutState of the chart layout item supplies both the tip key, through its name, and
        ' the icon state, so text and image always describe the same state.
        StateItem.Text = wellevex.Localization.Localizer.Tip(LayoutState(StatisticsChartControlLayoutItem).ToString).Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName))
        StateItem.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, LayoutState(StatisticsChartControlLayoutItem), IconManager.IconSize.Small)
        BTN_Charts.SuperTip.Items.AddTitle(wellevex.Localization.Localizer.Tip(ModuleName))
        BTN_Charts.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonActionDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Charts.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonLayoutDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Charts.SuperTip.Items.AddSeparator()
        BTN_Charts.SuperTip.Items.Add(StateItem)
    End Sub

    Private Sub UpdateAlarmsSuperTip()
        Dim ModuleName As String = "AlarmModule"
        If BTN_Alarms.SuperTip Is Nothing Then
            BTN_Alarms.SuperTip = New SuperToolTip()
        Else
            BTN_Alarms.SuperTip.Items.Clear()
        End If
        Dim StateItem As New ToolTipItem()
        ' State comes from the alarms layout item, and the icon is drawn with the Agents control
        ' type.
        StateItem.Text = wellevex.Localization.Localizer.Tip(LayoutState(AlarmsControlLayoutItem).ToString).Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName))
        StateItem.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, LayoutState(AlarmsControlLayoutItem), IconManager.IconSize.Small)
        BTN_Alarms.SuperTip.Items.AddTitle(wellevex.Localization.Localizer.Tip(ModuleName))
        BTN_Alarms.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonActionDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Alarms.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonLayoutDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Alarms.SuperTip.Items.AddSeparator()
        BTN_Alarms.SuperTip.Items.Add(StateItem)
    End Sub

    Private Sub UpdateAgentsSuperTip()
        Dim ModuleName As String = "AgentModule"
        If BTN_Agents.SuperTip Is Nothing Then
            BTN_Agents.SuperTip = New SuperToolTip()
        Else
            BTN_Agents.SuperTip.Items.Clear()
        End If
        Dim StateItem As New ToolTipItem()
        ' Same construction for the agents button, driven by the agents layout item's state.
        StateItem.Text = wellevex.Localization.Localizer.Tip(LayoutState(AgentsControlLayoutItem).ToString).Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName))
        StateItem.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, LayoutState(AgentsControlLayoutItem), IconManager.IconSize.Small)
        BTN_Agents.SuperTip.Items.AddTitle(wellevex.Localization.Localizer.Tip(ModuleName))
        BTN_Agents.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonActionDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Agents.SuperTip.Items.Add(wellevex.Localization.Localizer.Tip("ButtonLayoutDescription").Replace("%1%", wellevex.Localization.Localizer.Tip(ModuleName)))
        BTN_Agents.SuperTip.Items.AddSeparator()
        BTN_Agents.SuperTip.Items.Add(StateItem)
    End Sub

#End Region

End Class
