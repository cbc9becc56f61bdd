' Builds the DevExpress SuperToolTips for the agent toolbar, status bar and layout buttons, and
' reacts to Windows power, session, clock and preference events. Each CreateSuperTip method either
' creates a SuperToolTip for one control or clears the existing one, then adds a title, often a
' description line and a separator, and a status item with an image. CreateAll_SuperTips rebuilds
' them all in one pass. The state-dependent tips read API.Agent, API.PhoneManager,
' API.ClientServerConnection or a control's current glyph when called, so they must be called
' again after that state changes. The system event handlers attached by Init_SystemEventHandlers
' unregister the agent on suspend, session end or logoff. They also send activity messages when
' the session is locked or unlocked, and request the server time after the local clock changes.
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraTab
Imports IconManager
Imports wellevex.Localization
Imports wellevex.Messaging.MessageBase
Imports wellevex.Tracing
Imports VellaTo.GeneralMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.NotificationMessaging
Imports VellaTo.SoftphoneMessaging
Imports VellaTo.SwyxWareRelated
Imports myCCReport
Imports myCCControls
Imports myCCSoftphone
Imports System.Threading
Imports System.Threading.Thread
Imports System.Timers
Imports System.Windows.Forms.AxHost
Imports DesktopDock.ApplicationDesktopToolbar
Imports VellaTo
Imports VellaTo.SoftphoneDefinitions
Imports VellaTo.SwyxWareMessaging
Imports ClientAPI
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports wellevex.Agent.Agent_ClientServer
Imports wellevex.Agent.OutlookBarManagement
Imports wellevex.VersionCheck

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar

#Region "Declarations"

    ''' <summary>
    ''' Written only by SessionSwitch. It becomes False on console or remote connect, logon or
    ''' unlock, and True only in that handler's Case Else branch, which covers the reasons no other
    ''' case handles. Lock, disconnect and logoff leave it unchanged.
    ''' </summary>
    Private SessionLocked As Boolean
    ''' <summary>
    ''' Backing field of the read-only ScreenSaverState property. Because there is no setter, only
    ''' code inside the Agent class can change it.
    ''' </summary>
    Private _ScreenSaverState As Boolean

#End Region

#Region "SuperTips"

    ''' <summary>
    ''' Shows the agent's current activity mode on BTN_Activity and shares the same tip object with
    ''' the status bar button. The checks run in priority order: automatic release wins over
    ''' allowing calls, which wins over the plain Activity flag. For example, an ActivityType with
    ''' both AutomaticRelease and AllowCalls set shows the dynamic icon and text, never the
    ''' with-calls one.
    ''' </summary>
    Private Sub CreateSupertip_Activity()
        Me.InvokeIfRequired(
            Sub()
                ' The existing SuperToolTip is reused and only its items are cleared. Without the
                ' Clear, each rebuild would append another title, description, separator and
                ' status item to the old ones.
                If BTN_Activity.SuperTip Is Nothing Then
                    BTN_Activity.SuperTip = New SuperToolTip
                Else
                    BTN_Activity.SuperTip.Items.Clear()
                End If

                ' Holds the status line that is added last, below the separator. Its image and
                ' text depend on the branch taken below.
                Dim StatusItem As New ToolTipItem

                ' With no agent object, for example before login, the tip falls back to the "no
                ' activity" icon and text.
                If API.Agent IsNot Nothing Then
                    ' Both ActivityType checks test for Nothing first, because an agent can exist
                    ' without an activity type. In that case the decision falls through to the
                    ' Activity and Wrapup flags.
                    If API.Agent.ActivityType IsNot Nothing AndAlso API.Agent.ActivityType.AutomaticRelease Then
                        StatusItem.Image = AgentImageManager.GetImage(ActivityType.Dynamic, IconSize.Small)
                        StatusItem.Text = Localizer.Tip("DynamicActivity")

                    ElseIf API.Agent.ActivityType IsNot Nothing AndAlso API.Agent.ActivityType.AllowCalls Then
                        ' Reached only when AutomaticRelease is false or not set and the activity
                        ' type allows calls.
                        StatusItem.Image = AgentImageManager.GetImage(ActivityType.WithCalls, IconSize.Small)
                        StatusItem.Text = Localizer.Tip("WithCallsActivity")
                    Else
                        ' With no usable activity type, the Activity flag alone decides between
                        ' the manual-activity and no-activity texts.
                        If API.Agent.Activity Then
                            StatusItem.Image = AgentImageManager.GetImage(ActivityType.Manual, IconSize.Small)
                            StatusItem.Text = Localizer.Tip("ManualActivity")
                        Else
                            ' Wrapup only changes the text. The icon stays the no-activity one in
                            ' both sub-cases.
                            StatusItem.Image = AgentImageManager.GetImage(ActivityType.[No], IconSize.Small)
                            If API.Agent.Wrapup Then
                                StatusItem.Text = Localizer.Tip("NoActivityButWrapup")
                            Else
                                StatusItem.Text = Localizer.Tip("NoActivity")
                            End If
                        End If
                    End If
                Else
                    ' Same result as the inner "no activity without wrapup" case, so a missing
                    ' agent looks like an idle agent.
                    StatusItem.Image = AgentImageManager.GetImage(ActivityType.[No], IconSize.Small)
                    StatusItem.Text = Localizer.Tip("NoActivity")
                End If

                ' The title comes from Localizer.Localize, while every other text in these tips
                ' comes from Localizer.Tip.
                BTN_Activity.SuperTip.Items.AddTitle(Localizer.Localize("Activity"))
                BTN_Activity.SuperTip.Items.Add(Localizer.Tip("ActivityDescription"))
                BTN_Activity.SuperTip.Items.AddSeparator()
                BTN_Activity.SuperTip.Items.Add(StatusItem)
                ' Assigns the same SuperToolTip instance rather than a copy. The next rebuild
                ' clears and refills it, so both buttons always show identical content.
                BTN_Activity_Statusbar.SuperTip = BTN_Activity.SuperTip
            End Sub)
    End Sub

    ''' <summary>
    ''' Describes the agent's most active channel on the text-based contact button and shares the
    ''' tip with its status bar counterpart. It relies on Channels.getMostActiveChannel to pick one
    ''' channel when several exist.
    ''' </summary>
    Private Sub CreateSupertip_AcceptTextbasedContact()
        Me.InvokeIfRequired(
            Sub()
                If BTN_AcceptTextbasedContact.SuperTip Is Nothing Then
                    BTN_AcceptTextbasedContact.SuperTip = New SuperToolTip
                Else
                    BTN_AcceptTextbasedContact.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                If (API.Agent IsNot Nothing) Then

                    ' May return Nothing when the agent has no channel to report. That case is
                    ' handled below with the inactive text.
                    Dim Channel = API.Agent.Channels.getMostActiveChannel

                    ' When no channel is found, the status item gets text but no image, unlike the
                    ' no-agent case, which sets an undefined/unknown image.
                    If (Channel IsNot Nothing) Then
                        StatusItem.Image = AgentImageManager.GetImage(Channel.ChannelType, Channel.State, IconSize.Small)
                        ' Queued-on-server and ringing use the "alerting" template, and all other
                        ' states use the plain template. Both templates receive the localized
                        ' channel type as %1% and the localized state as %2%. For example, a
                        ' ringing channel produces the ChannelStateAlerting text with those two
                        ' values substituted in.
                        Select Case Channel.State
                            Case ChannelState.QueuedOnServer,
                                 ChannelState.Ringing
                                StatusItem.Text = Localizer.Tip("ChannelStateAlerting").Replace("%1%", Localizer.Localize(Channel.ChannelType)).Replace("%2%", Localizer.Localize(Channel.State))
                            Case Else
                                StatusItem.Text = Localizer.Tip("ChannelState").Replace("%1%", Localizer.Localize(Channel.ChannelType)).Replace("%2%", Localizer.Localize(Channel.State))
                        End Select
                    Else
                        StatusItem.Text = Localizer.Tip("ChannelStateInactive")
                    End If
                Else
                    ' Without an agent, the image for an undefined channel type in unknown state
                    ' is shown, together with the same inactive text used when no channel exists.
                    StatusItem.Image = AgentImageManager.GetImage(ChannelType.Undefined, ChannelState.Unknown, IconSize.Small)
                    StatusItem.Text = Localizer.Tip("ChannelStateInactive")
                End If
                BTN_AcceptTextbasedContact.SuperTip.Items.AddTitle(Localizer.Tip("Channel"))
                BTN_AcceptTextbasedContact.SuperTip.Items.Add(Localizer.Tip("ChannelDescription"))
                BTN_AcceptTextbasedContact.SuperTip.Items.AddSeparator()
                BTN_AcceptTextbasedContact.SuperTip.Items.Add(StatusItem)

                ' Shares the tip object, as with the activity buttons, so the status bar button
                ' changes whenever the main button's tip is rebuilt.
                BTN_AcceptTextbasedContact_Statusbar.SuperTip = BTN_AcceptTextbasedContact.SuperTip

            End Sub)
    End Sub

    ''' <summary>
    ''' Builds the microphone tip from the State argument only, not from any phone object, so the
    ''' caller must pass the current microphone state.
    ''' </summary>
    Private Sub CreateSupertip_MicroMute(State As Boolean)
        Me.InvokeIfRequired(
            Sub()
                If BTN_MicrophoneMute.SuperTip Is Nothing Then
                    BTN_MicrophoneMute.SuperTip = New SuperToolTip
                Else
                    BTN_MicrophoneMute.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                ' True maps to the green icon and the "microphone on" text, and anything else to
                ' the gray icon and the "microphone off" text. CreateAll_SuperTips passes False,
                ' so the initial tip shows the off state.
                Select Case State
                    Case True
                        StatusItem.Image = AgentImageManager.GetImage(ControlTypes.BTN_MicroMute, ControlState.GREEN)
                        StatusItem.Text = Localizer.Tip("SoftphoneMicrophoneOnDescription")
                    Case Else
                        StatusItem.Image = AgentImageManager.GetImage(ControlTypes.BTN_MicroMute, ControlState.GRAY)
                        StatusItem.Text = Localizer.Tip("SoftphoneMicrophoneOffDescription")
                End Select

                BTN_MicrophoneMute.SuperTip.Items.AddTitle(Localizer.Tip("Microphone"))
                BTN_MicrophoneMute.SuperTip.Items.Add(Localizer.Tip("MicrophoneDescription"))
                BTN_MicrophoneMute.SuperTip.Items.AddSeparator()
                BTN_MicrophoneMute.SuperTip.Items.Add(StatusItem)

            End Sub)
    End Sub

    ''' <summary>
    ''' Generic tip for one layout control item. Its Text is used as the localization key for both
    ''' the title and the status line, and Text with "Description" appended is used for the
    ''' description line. For example, an item whose Text is "Softphone" looks up the tips
    ''' "Softphone" and "SoftphoneDescription".
    ''' </summary>
    Private Sub CreateSupertip(Item As myCCLayoutControlItem)
        Me.InvokeIfRequired(
            Sub()
                If Item.SuperTip Is Nothing Then
                    Item.SuperTip = New SuperToolTip
                Else
                    Item.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                ' Copies whatever image the item holds at call time. If the item's image changes
                ' later, this tip keeps the old one until it is rebuilt.
                StatusItem.Image = Item.Image
                StatusItem.Text = Localizer.Tip(Item.Text)

                Item.SuperTip.Items.AddTitle(Localizer.Tip(Item.Text))
                Item.SuperTip.Items.Add(Localizer.Tip(Item.Text & "Description"))
                Item.SuperTip.Items.AddSeparator()
                Item.SuperTip.Items.Add(StatusItem)

            End Sub)
    End Sub

#Region "Sprungleiste"

    ''' <summary>
    ''' Static tip for the reporting button, in the same create-or-clear, title, description,
    ''' separator and status layout. The description text appears twice, once as the description
    ''' line and once as the status line.
    ''' </summary>
    Private Sub CreateSuperTip_Reporting()
        Me.InvokeIfRequired(
            Sub()
                'Reporting
                If BTN_Reporting.SuperTip Is Nothing Then
                    BTN_Reporting.SuperTip = New SuperToolTip
                Else
                    BTN_Reporting.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                ' The reporting, charts, alarms and agents tips all use the small layout-designer
                ' image rather than a button-specific one.
                StatusItem.Image = AgentImageManager.GetImage(DesignerType.Layout, IconSize.Small)
                StatusItem.Text = Localizer.Tip("myCCReportDescription")

                BTN_Reporting.SuperTip.Items.AddTitle(Localizer.Tip("myCCReport"))
                BTN_Reporting.SuperTip.Items.Add(Localizer.Tip("myCCReportDescription"))
                BTN_Reporting.SuperTip.Items.AddSeparator()
                BTN_Reporting.SuperTip.Items.Add(StatusItem)
            End Sub)

    End Sub

    ''' <summary>
    ''' Static tip for the charts button. Its structure is the same as the reporting tip, with
    ''' chart-specific localization keys.
    ''' </summary>
    Private Sub CreateSuperTip_Charts()
        Me.InvokeIfRequired(
            Sub()
                'Charts
                If BTN_Charts.SuperTip Is Nothing Then
                    BTN_Charts.SuperTip = New SuperToolTip
                Else
                    BTN_Charts.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(DesignerType.Layout, IconSize.Small)
                StatusItem.Text = Localizer.Tip("myCCChartsDescription")

                BTN_Charts.SuperTip.Items.AddTitle(Localizer.Tip("myCCCharts"))
                BTN_Charts.SuperTip.Items.Add(Localizer.Tip("myCCChartsDescription"))
                BTN_Charts.SuperTip.Items.AddSeparator()
                BTN_Charts.SuperTip.Items.Add(StatusItem)
            End Sub)

    End Sub

    ''' <summary>
    ''' Static tip for the alarms button. Its structure is the same as the reporting tip, with
    ''' alarm-specific keys.
    ''' </summary>
    Private Sub CreateSuperTip_Alarms()
        Me.InvokeIfRequired(
            Sub()
                'Alarms
                If BTN_Alarms.SuperTip Is Nothing Then
                    BTN_Alarms.SuperTip = New SuperToolTip
                Else
                    BTN_Alarms.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(DesignerType.Layout, IconSize.Small)
                StatusItem.Text = Localizer.Tip("myCCAlarmsDescription")

                BTN_Alarms.SuperTip.Items.AddTitle(Localizer.Tip("myCCAlarms"))
                BTN_Alarms.SuperTip.Items.Add(Localizer.Tip("myCCAlarmsDescription"))
                BTN_Alarms.SuperTip.Items.AddSeparator()
                BTN_Alarms.SuperTip.Items.Add(StatusItem)
            End Sub)

    End Sub

    ''' <summary>
    ''' Static tip for the agents button. Its structure is the same as the reporting tip, with
    ''' agent-specific keys.
    ''' </summary>
    Private Sub CreateSuperTip_Agents()
        Me.InvokeIfRequired(
            Sub()
                'Agents
                If BTN_Agents.SuperTip Is Nothing Then
                    BTN_Agents.SuperTip = New SuperToolTip
                Else
                    BTN_Agents.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(DesignerType.Layout, IconSize.Small)
                StatusItem.Text = Localizer.Tip("myCCAgentsDescription")

                BTN_Agents.SuperTip.Items.AddTitle(Localizer.Tip("myCCAgents"))
                BTN_Agents.SuperTip.Items.Add(Localizer.Tip("myCCAgentsDescription"))
                BTN_Agents.SuperTip.Items.AddSeparator()
                BTN_Agents.SuperTip.Items.Add(StatusItem)
            End Sub)

    End Sub

    ''' <summary>
    ''' Static tip for the configuration button, using the configuration control image in its gray
    ''' state.
    ''' </summary>
    Private Sub CreateSuperTip_Configuration()
        Me.InvokeIfRequired(
            Sub()
                'Configuration
                If BTN_Configuration.SuperTip Is Nothing Then
                    BTN_Configuration.SuperTip = New SuperToolTip
                Else
                    BTN_Configuration.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                ' The gray ControlState is fixed here, so this tip never reflects whether the
                ' configuration module is open.
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.Configuration, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("ConfigurationDescription")

                BTN_Configuration.SuperTip.Items.AddTitle(Localizer.Tip("Configuration"))
                BTN_Configuration.SuperTip.Items.Add(Localizer.Tip("ConfigurationDescription"))
                BTN_Configuration.SuperTip.Items.AddSeparator()
                BTN_Configuration.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the conversation attached-data button. Its title and texts use the "CAD"
    ''' localization keys.
    ''' </summary>
    Private Sub CreateSuperTip_ContactAttachedData()
        Me.InvokeIfRequired(
            Sub()

                'ContactAttachedData
                If BTN_ConversationAttachedData.SuperTip Is Nothing Then
                    BTN_ConversationAttachedData.SuperTip = New SuperToolTip
                Else
                    BTN_ConversationAttachedData.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.AttachedData, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("CADDescription")

                BTN_ConversationAttachedData.SuperTip.Items.AddTitle(Localizer.Tip("CAD"))
                BTN_ConversationAttachedData.SuperTip.Items.Add(Localizer.Tip("CADDescription"))
                BTN_ConversationAttachedData.SuperTip.Items.AddSeparator()
                BTN_ConversationAttachedData.SuperTip.Items.Add(StatusItem)
            End Sub)

    End Sub

    ''' <summary>
    ''' Static tip for the conversations button. Its title and texts use the "Contacts" localization
    ''' keys.
    ''' </summary>
    Private Sub CreateSuperTip_Contacts()
        Me.InvokeIfRequired(
            Sub()

                'Contacts
                If BTN_Conversations.SuperTip Is Nothing Then
                    BTN_Conversations.SuperTip = New SuperToolTip
                Else
                    BTN_Conversations.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.Contacts, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("ContactsDescription")

                BTN_Conversations.SuperTip.Items.AddTitle(Localizer.Tip("Contacts"))
                BTN_Conversations.SuperTip.Items.Add(Localizer.Tip("ContactsDescription"))
                BTN_Conversations.SuperTip.Items.AddSeparator()
                BTN_Conversations.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the information progress bars button, using the short-statistics control
    ''' image.
    ''' </summary>
    Private Sub CreateSuperTip_InformationBars()
        Me.InvokeIfRequired(
            Sub()

                'InformationBars
                If BTN_InformationProgressBars.SuperTip Is Nothing Then
                    BTN_InformationProgressBars.SuperTip = New SuperToolTip
                Else
                    BTN_InformationProgressBars.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.StatisticsShort, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("InformationBarsDescription")

                BTN_InformationProgressBars.SuperTip.Items.AddTitle(Localizer.Tip("InformationBars"))
                BTN_InformationProgressBars.SuperTip.Items.Add(Localizer.Tip("InformationBarsDescription"))
                BTN_InformationProgressBars.SuperTip.Items.AddSeparator()
                BTN_InformationProgressBars.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the language settings button, with a gray language-set image.
    ''' </summary>
    Private Sub CreateSuperTip_LanguageSettings()
        Me.InvokeIfRequired(
            Sub()
                'Language
                If BTN_LanguageSettings.SuperTip Is Nothing Then
                    BTN_LanguageSettings.SuperTip = New SuperToolTip
                Else
                    BTN_LanguageSettings.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.LanguageSet, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("LanguageDescription")

                BTN_LanguageSettings.SuperTip.Items.AddTitle(Localizer.Tip("Language"))
                BTN_LanguageSettings.SuperTip.Items.Add(Localizer.Tip("LanguageDescription"))
                BTN_LanguageSettings.SuperTip.Items.AddSeparator()
                BTN_LanguageSettings.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the skill settings button, with a gray skill-set image.
    ''' </summary>
    Private Sub CreateSuperTip_SkillSettings()
        Me.InvokeIfRequired(
            Sub()
                'Skills
                If BTN_SkillSettings.SuperTip Is Nothing Then
                    BTN_SkillSettings.SuperTip = New SuperToolTip
                Else
                    BTN_SkillSettings.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.SkillSet, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("SkillDescription")

                BTN_SkillSettings.SuperTip.Items.AddTitle(Localizer.Tip("Skill"))
                BTN_SkillSettings.SuperTip.Items.Add(Localizer.Tip("SkillDescription"))
                BTN_SkillSettings.SuperTip.Items.AddSeparator()
                BTN_SkillSettings.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Shorter layout: only a title and a single item carrying the description text and image, with
    ''' no separate description line and no separator.
    ''' </summary>
    Private Sub CreateSuperTip_ClearLayout()
        Me.InvokeIfRequired(
            Sub()
                ' The same key is used for the title, and with "Description" appended it is
                ' written out literally for the item text below.
                Dim LayoutTipName = "ClearLayoutModule"
                If BTN_ClearLayout.SuperTip Is Nothing Then
                    BTN_ClearLayout.SuperTip = New SuperToolTip
                Else
                    BTN_ClearLayout.SuperTip.Items.Clear()
                End If

                Dim LayoutTipItem As New ToolTipItem
                LayoutTipItem.Text = Localizer.Tip("ClearLayoutModuleDescription")
                LayoutTipItem.Image = AgentImageManager.GetImage(DesignerType.Layout, IconSize.Small)
                BTN_ClearLayout.SuperTip.Items.AddTitle(Localizer.Tip(LayoutTipName))
                BTN_ClearLayout.SuperTip.Items.Add(LayoutTipItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Same shortened layout as the clear-layout tip, keyed on "OpenLayoutModule".
    ''' </summary>
    Private Sub CreateSuperTip_OpenLayout()
        Me.InvokeIfRequired(
            Sub()
                Dim LayoutTipName = "OpenLayoutModule"
                If BTN_OpenLayout.SuperTip Is Nothing Then
                    BTN_OpenLayout.SuperTip = New SuperToolTip
                Else
                    BTN_OpenLayout.SuperTip.Items.Clear()
                End If

                Dim LayoutTipItem As New ToolTipItem
                LayoutTipItem.Text = Localizer.Tip("OpenLayoutModuleDescription")
                LayoutTipItem.Image = AgentImageManager.GetImage(DesignerType.Layout, IconSize.Small)

                BTN_OpenLayout.SuperTip.Items.AddTitle(Localizer.Tip(LayoutTipName))
                BTN_OpenLayout.SuperTip.Items.Add(LayoutTipItem)

            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the extended phone call switchboard button. The title key is spelled
    ''' "PhoneCallSwitchboard" with a lowercase b, while the description key uses
    ''' "PhoneCallSwitchBoardDescription".
    ''' </summary>
    Private Sub CreateSuperTip_PhoneCallSwitchBoard()
        Me.InvokeIfRequired(
            Sub()

                'Phonecallswitchboard
                If BTN_ExtendedPhoneCallSwitchBoard.SuperTip Is Nothing Then
                    BTN_ExtendedPhoneCallSwitchBoard.SuperTip = New SuperToolTip
                Else
                    BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.SwitchBoard, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("PhoneCallSwitchBoardDescription")

                BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.AddTitle(Localizer.Tip("PhoneCallSwitchboard"))
                BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.Add(Localizer.Tip("PhoneCallSwitchBoardDescription"))
                BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.AddSeparator()
                BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.Add(StatusItem)

            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the softphone module button. It is separate from the softphone connection tip
    ''' on the status bar icon, which shares the same title key.
    ''' </summary>
    Private Sub CreateSuperTip_Softphone()
        Me.InvokeIfRequired(
            Sub()

                'Softphone
                If BTN_Softphone.SuperTip Is Nothing Then
                    BTN_Softphone.SuperTip = New SuperToolTip
                Else
                    BTN_Softphone.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.Softphone, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("SoftphoneDescription")

                BTN_Softphone.SuperTip.Items.AddTitle(Localizer.Tip("Softphone"))
                BTN_Softphone.SuperTip.Items.Add(Localizer.Tip("SoftphoneDescription"))
                BTN_Softphone.SuperTip.Items.AddSeparator()
                BTN_Softphone.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the internal chat button, with a gray internal-chat image.
    ''' </summary>
    Private Sub CreateSuperTip_InternalChat()
        Me.InvokeIfRequired(
            Sub()


                'InternalChat
                If BTN_InternalChat.SuperTip Is Nothing Then
                    BTN_InternalChat.SuperTip = New SuperToolTip
                Else
                    BTN_InternalChat.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.InternalChat, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("InternalChatDescription")

                BTN_InternalChat.SuperTip.Items.AddTitle(Localizer.Tip("InternalChat"))
                BTN_InternalChat.SuperTip.Items.Add(Localizer.Tip("InternalChatDescription"))
                BTN_InternalChat.SuperTip.Items.AddSeparator()
                BTN_InternalChat.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Static tip for the browser button, with a gray browser image.
    ''' </summary>
    Private Sub CreateSuperTip_Browser()
        Me.InvokeIfRequired(
            Sub()
                'Browser
                If BTN_Browser.SuperTip Is Nothing Then
                    BTN_Browser.SuperTip = New SuperToolTip
                Else
                    BTN_Browser.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Image = AgentImageManager.GetImage(ControlTypes.Browser, ControlState.GRAY)
                StatusItem.Text = Localizer.Tip("BrowserDescription")

                BTN_Browser.SuperTip.Items.AddTitle(Localizer.Tip("Browser"))
                BTN_Browser.SuperTip.Items.Add(Localizer.Tip("BrowserDescription"))
                BTN_Browser.SuperTip.Items.AddSeparator()
                BTN_Browser.SuperTip.Items.Add(StatusItem)
            End Sub)
    End Sub

#End Region

#Region "Statusbar"

    ''' <summary>
    ''' Logoff tip whose status icon reflects the login state: green while the agent is logged in,
    ''' red otherwise, including when there is no agent object.
    ''' </summary>
    Private Sub CreateSuperTip_LogoffButton()
        Me.InvokeIfRequired(
            Sub()
                If BTN_Logoff_Statusbar.SuperTip Is Nothing Then
                    BTN_Logoff_Statusbar.SuperTip = New SuperToolTip
                Else
                    BTN_Logoff_Statusbar.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                StatusItem.Text = Localizer.Tip("Logoff")
                ' The AndAlso short-circuits, so Login is read only when API.Agent exists.
                If API.Agent IsNot Nothing AndAlso API.Agent.Login Then
                    StatusItem.Image = AgentImageManager.GetImage(ControlTypes.Logoff, ControlState.GREEN, IconSize.Small)
                Else
                    StatusItem.Image = AgentImageManager.GetImage(ControlTypes.Logoff, ControlState.RED, IconSize.Small)
                End If

                BTN_Logoff_Statusbar.SuperTip.Items.AddTitle(Localizer.Tip("Logoff"))
                BTN_Logoff_Statusbar.SuperTip.Items.Add(Localizer.Tip("LogoffDescription"))
                BTN_Logoff_Statusbar.SuperTip.Items.AddSeparator()
                BTN_Logoff_Statusbar.SuperTip.Items.Add(StatusItem)

            End Sub)

    End Sub

    ''' <summary>
    ''' Supervisor indicator tip. Its text depends on the effective profile's IsSupervisor flag, and
    ''' a missing agent or profile counts as not supervisor.
    ''' </summary>
    Private Sub CreateSuperTip_SupervisorIndicator()
        Me.InvokeIfRequired(
            Sub()
                If ICON_SupervisorState_Statusbar.SuperTip Is Nothing Then
                    ICON_SupervisorState_Statusbar.SuperTip = New SuperToolTip
                Else
                    ICON_SupervisorState_Statusbar.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                ' Each step is guarded by the one before it through AndAlso, so a null agent or
                ' null profile yields "SupervisorOff" instead of an exception.
                If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile.IsSupervisor Then
                    StatusItem.Text = Localizer.Tip("SupervisorOn")
                Else
                    StatusItem.Text = Localizer.Tip("SupervisorOff")
                End If
                ' Copies the icon's current glyph, so this tip should be rebuilt after the glyph
                ' is changed, or it shows the previous image.
                StatusItem.Image = ICON_SupervisorState_Statusbar.Glyph

                ICON_SupervisorState_Statusbar.SuperTip.Items.AddTitle(Localizer.Tip("Supervisor"))
                ICON_SupervisorState_Statusbar.SuperTip.Items.AddSeparator()
                ICON_SupervisorState_Statusbar.SuperTip.Items.Add(StatusItem)

            End Sub)
    End Sub

    ''' <summary>
    ''' Tip for the find button. The description comes from a shared action template, not from a
    ''' find-specific description key.
    ''' </summary>
    Private Sub CreateSuperTip_FindeModule()
        Me.InvokeIfRequired(
            Sub()
                Dim LayoutTipName = "FindModule"
                If BTN_Find.SuperTip Is Nothing Then
                    BTN_Find.SuperTip = New SuperToolTip
                Else
                    BTN_Find.SuperTip.Items.Clear()
                End If

                Dim LayoutTipItem As New ToolTipItem
                LayoutTipItem.Text = Localizer.Tip("FindModule")
                LayoutTipItem.Image = AgentImageManager.GetImage(ControlTypes.Find, ControlState.GRAY, IconSize.Small)
                BTN_Find.SuperTip.Items.AddTitle(Localizer.Tip(LayoutTipName))
                ' The template's %1% placeholder is replaced with the localized module name. For
                ' example, a ButtonActionDescription text containing "%1%" gets the FindModule tip
                ' text inserted at that spot.
                BTN_Find.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(LayoutTipName)))
                BTN_Find.SuperTip.Items.AddSeparator()
                BTN_Find.SuperTip.Items.Add(LayoutTipItem)
            End Sub)

    End Sub

    ''' <summary>
    ''' Softphone connection tip on the status bar. The text follows API.PhoneManager.IsConnected at
    ''' call time, and the image follows the icon's current glyph.
    ''' </summary>
    Private Sub CreateSuperTip_SoftphoneState()
        Me.InvokeIfRequired(
            Sub()
                If ICON_SoftphoneState_Statusbar.SuperTip Is Nothing Then
                    ICON_SoftphoneState_Statusbar.SuperTip = New SuperToolTip
                Else
                    ICON_SoftphoneState_Statusbar.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                ' Taken from the icon rather than chosen by connection state, so whoever updates
                ' the glyph must also call this method for the image and text to match.
                StatusItem.Image = ICON_SoftphoneState_Statusbar.Glyph
                If API.PhoneManager.IsConnected Then
                    StatusItem.Text = Localizer.Tip("SoftphoneConnected")
                Else
                    StatusItem.Text = Localizer.Tip("SoftphoneDisconnected")
                End If

                ICON_SoftphoneState_Statusbar.SuperTip.Items.AddTitle(Localizer.Tip("Softphone"))
                ICON_SoftphoneState_Statusbar.SuperTip.Items.AddSeparator()
                ICON_SoftphoneState_Statusbar.SuperTip.Items.Add(StatusItem)

            End Sub)
    End Sub

    ''' <summary>
    ''' Server connection tip on the status bar, with text from API.ClientServerConnection.Connected
    ''' and image from the icon's current glyph.
    ''' </summary>
    Private Sub CreateSuperTip_ServerState()
        Me.InvokeIfRequired(
            Sub()
                If ICON_ServerState_Statusbar.SuperTip Is Nothing Then
                    ICON_ServerState_Statusbar.SuperTip = New SuperToolTip
                Else
                    ICON_ServerState_Statusbar.SuperTip.Items.Clear()
                End If

                Dim StatusItem As New ToolTipItem
                ' As with the softphone icon, the image is only as current as the glyph at the
                ' moment of the call.
                StatusItem.Image = ICON_ServerState_Statusbar.Glyph
                If API.ClientServerConnection.Connected Then
                    StatusItem.Text = Localizer.Tip("ServerConnected")
                Else
                    StatusItem.Text = Localizer.Tip("ServerDisconnected")
                End If

                ICON_ServerState_Statusbar.SuperTip.Items.AddTitle(Localizer.Tip("ContactCenter"))
                ICON_ServerState_Statusbar.SuperTip.Items.AddSeparator()
                ICON_ServerState_Statusbar.SuperTip.Items.Add(StatusItem)

            End Sub)
    End Sub

#End Region


#End Region

#Region "SuperTips"

    ''' <summary>
    ''' Rebuilds every tip in one pass. It first walks the layout control items, then calls the
    ''' button and status-bar builders.
    ''' </summary>
    Private Sub CreateAll_SuperTips()
        Me.InvokeIfRequired(
            Sub()
                Try
                    ' Only items of type myCCLayoutControlItem get the generic tip. Other layout
                    ' items in ControlsArea are skipped.
                    For Each Item In ControlsArea.Items
                        If TypeOf (Item) Is myCCLayoutControlItem Then
                            CreateSupertip(DirectCast(Item, myCCLayoutControlItem))
                        End If
                    Next

                    'Allgemeine von Buttons
                    UpdateReportingSuperTip() : UpdateChartsSuperTip() : UpdateAlarmsSuperTip() : UpdateAgentsSuperTip()
                    ' These calls run in sequence inside one Try, so an exception in any of them
                    ' stops every call after it, and the error is only traced.
                    SetControlConfigurationToolTips() : SetConversationAttachedDataToolTips() : SetControlContactsToolTips() : SetControlInformationBarsToolTips()
                    SetLanguageSettingsToolTips() : SetSkillSettingsToolTips() : SetControlExtendedPhoneCallSwitchBoardToolTips() : SetSoftPhoneToolTips()
                    SetInternalChatToolTips() : SetBrowserToolTips()
                    CreateSuperTip_ClearLayout()
                    CreateSuperTip_OpenLayout()

                    CreateSuperTip_AcceptPhoneCall()

                    CreateSupertip_Activity()
                    ' The microphone tip starts in the off state here, whatever the actual
                    ' microphone state is.
                    CreateSupertip_MicroMute(False)
                    CreateSupertip_Wrapup()

                    CreateSupertip_AcceptTextbasedContact()
                    CreateSuperTip_LogoffButton()
                    CreateSuperTip_SupervisorIndicator()
                    CreateSuperTip_FindeModule()
                    CreateSuperTip_SoftphoneState()
                    CreateSuperTip_ServerState()

                Catch ex As Exception
                    ' Errors are traced and swallowed, so a failing rebuild leaves some tips
                    ' updated and others as they were.
                    trace.Error(ex)
                End Try
            End Sub)
    End Sub
#End Region

#Region "SystemEvents"
#Region "Event Handler"

    ''' <summary>
    ''' Attaches the five static Microsoft.Win32.SystemEvents handlers. Each call adds another
    ''' subscription, so calling it twice makes every handler run twice per event.
    ''' </summary>
    Private Sub Init_SystemEventHandlers()
        AddHandler Microsoft.Win32.SystemEvents.PowerModeChanged, AddressOf PowerModeChanged
        AddHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf SessionEnding
        AddHandler Microsoft.Win32.SystemEvents.SessionSwitch, AddressOf SessionSwitch
        AddHandler Microsoft.Win32.SystemEvents.TimeChanged, AddressOf TimeChanged
        AddHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf UserPreferenceChanged
    End Sub

    ''' <summary>
    ''' Logs every power mode change, but acts only on Suspend. Resume and status changes are traced
    ''' and otherwise ignored.
    ''' </summary>
    Private Sub PowerModeChanged(sender As System.Object, e As Microsoft.Win32.PowerModeChangedEventArgs)
        Try
            trace.Info("SystemEvent: ", "Power mode Changed to ", e.Mode)
            Select Case e.Mode
                Case Microsoft.Win32.PowerModes.Suspend
                    ' Unregisters the agent before the machine sleeps, with the PowerSaving
                    ' reason.
                    API.Request_UnregisterAgent(wellevex.UnregisterReason.PowerSaving)
            End Select
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unregisters the agent for any session end, whether logoff or system shutdown. The reason is
    ''' only logged.
    ''' </summary>
    Private Sub SessionEnding(sender As System.Object, e As Microsoft.Win32.SessionEndingEventArgs)
        Try
            trace.Info("SystemEvent: ", "Session ending to ", e.Reason)
            ' The SessionClosing reason is also sent by SessionSwitch on SessionLogoff, so both
            ' paths report an unregister the same way.
            API.Request_UnregisterAgent(wellevex.UnregisterReason.SessionClosing)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When the effective profile has BreakOnSessionLock set, it turns Windows session lock and
    ''' unlock into agent activity messages. Otherwise it only traces the event. Any exception,
    ''' including from reading the profile, is caught and traced.
    ''' </summary>
    Private Sub SessionSwitch(sender As System.Object, e As Microsoft.Win32.SessionSwitchEventArgs)
        Try
            trace.Info("SystemEvent: ", "Session switched with ", e.Reason)
            ' When this profile flag is off, none of the cases below run, and SessionLocked is not
            ' updated either.
            If API.Agent.EffectiveAgentProfile.BreakOnSessionLock Then
                Select Case e.Reason

                    ' Connect, logon and unlock form the "session is back" group, which ends an
                    ' activity only if it was one of the two special automatic activities.
                    Case Microsoft.Win32.SessionSwitchReason.ConsoleConnect,
                         Microsoft.Win32.SessionSwitchReason.RemoteConnect,
                         Microsoft.Win32.SessionSwitchReason.SessionLogon,
                         Microsoft.Win32.SessionSwitchReason.SessionUnlock
                        ' The unlock path sends a message only when the agent is active and its
                        ' activity type is SessionLock or Screensaver. A manual break that the
                        ' agent chose before locking has a different ID, so it survives the
                        ' unlock.
                        SessionLocked = False

                        'Wenn nicht aktiv ist aktiv erforderlich
                        'https://msdn.microsoft.com/de-de/library/z7zkkek8(v=vs.110).aspx

                        'Sperre deaktivieren
                        If API.Agent.Activity Then
                            ' Activity can be true while ActivityType is Nothing. In that case no
                            ' message is sent and the activity stays as it is.
                            If Not API.Agent.ActivityType Is Nothing Then
                                ' Fall 1.2
                                If API.Agent.ActivityType.ID = SpecialActivity.SessionLock Then
                                    'Sperre deaktivieren
                                    Me.API.SendMessage(New MSG_Agent_Activity With
                                          {
                                          .AgentID = API.Agent.ID,
                                          .ActivityState = False
                                          })
                                End If
                                'Fall 2.2
                                If API.Agent.ActivityType.ID = SpecialActivity.Screensaver Then
                                    ' Ends a screensaver activity exactly as a session-lock
                                    ' activity is ended, by sending ActivityState False for this
                                    ' agent.
                                    Me.API.SendMessage(New MSG_Agent_Activity With
                                          {
                                              .AgentID = API.Agent.ID,
                                              .ActivityState = False
                                          })
                                End If

                            End If
                        End If

                    ' Disconnect and lock form the "session is gone" group, which starts the
                    ' special session-lock activity.
                    Case Microsoft.Win32.SessionSwitchReason.ConsoleDisconnect,
                         Microsoft.Win32.SessionSwitchReason.RemoteDisconnect,
                         Microsoft.Win32.SessionSwitchReason.SessionLock

                        'Setzen der SperrAktivität
                        If Not API.Agent.Activity Then
                            ' The lock activity is created only when the agent is not already
                            ' active. For example, an agent on a manual break who locks the screen
                            ' keeps that break, and because its ID is not SessionLock, unlocking
                            ' does not end it.
                            Dim LockActivity = New Struct_Activity With {.ID = SpecialActivity.SessionLock}
                            ' Only the activity ID is set on the Struct_Activity. The message
                            ' carries the agent ID, the True state and that ID-only activity type.
                            Me.API.SendMessage(New MSG_Agent_Activity With
                             {
                             .AgentID = API.Agent.ID,
                             .ActivityState = True,
                             .ActivityType = LockActivity
                             })
                        End If

                    ' A Windows logoff unregisters the agent instead of setting an activity.
                    Case Microsoft.Win32.SessionSwitchReason.SessionLogoff

                        ' Same reason as SessionEnding, so a logoff that raises both events sends
                        ' two unregister requests.
                        API.Request_UnregisterAgent(wellevex.UnregisterReason.SessionClosing)

                    Case Else
                        ' Reached for the switch reasons that none of the groups above name, such
                        ' as remote control changes.
                        SessionLocked = True

                End Select
            End If

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' After the local clock changes, it asks the server for its time by sending
    ''' MSG_Request_Server_Time. The trace records the new local time from Now.
    ''' </summary>
    Private Sub TimeChanged(sender As System.Object, e As System.EventArgs)
        Try
            trace.Info("SystemEvent: ", "System time changed to ", Now)
            ' The reply is handled elsewhere. This handler only sends the request and does not
            ' wait for an answer.
            Me.API.SendMessage(New MSG_Request_Server_Time)
            trace.Verbose("REQUEST: ServerTime")
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public handler that only traces the event. It has no effect beyond the log entry.
    ''' </summary>
    Public Sub UserPreferenceChanged(sender As System.Object, e As Microsoft.Win32.UserPreferenceChangedEventArgs)
        Try
            trace.Info("SystemEvent: ", "UserPreference changed")
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Exposes the screensaver flag as read-only, returning the value of _ScreenSaverState.
    ''' </summary>
    Public ReadOnly Property ScreenSaverState As Boolean
        Get
            Return _ScreenSaverState
        End Get
    End Property

#End Region


End Class
