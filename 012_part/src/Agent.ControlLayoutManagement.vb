' Manages the Agent toolbar's layout items. Each item either sits docked in ControlsLayoutGroup or
' floats in its own LayoutItemForm. The toolbar buttons route through ReLayout, which reads the
' Ctrl key to choose between floating and docking. ShowControlInForm subscribes ItemDocked, so an
' item docked back from its window is placed at the same spot a normal re-layout uses. saveLayout
' collects the window geometry and every control's serialized layout into one message, sent only
' if no part failed. The file also handles find-window toggling, logoff, UI translation,
' qualification changes, layout reset and hot key registration.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DesktopDock
Imports wellevex.Client
Imports wellevex.Tracing
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports myCCControls
Imports myCCControls.AgentStateControl
Imports myCCControls.BasicControls
Imports System.ComponentModel
Imports System.Threading
Imports System.Windows.Forms.PrintDialog
Imports System.IO
Imports wellevex.Agent
Imports myCCControls.MessagingControls
Imports myCCControls.SuperTips
Imports IconManager
Imports wellevex.VersionCheck
Imports System.Drawing

Partial Public Class Agent
    Inherits ApplicationDesktopToolbar
    Implements myCCControls.IUITranslation
#Region "Definitions"
    ''' <summary>
    ''' saveLayout exits at once while this is False, so nothing is written to the agent or sent
    ''' until it is set.
    ''' </summary>
    Private LayoutReceived As Boolean
    ''' <summary>
    ''' Declared WithEvents so Find_Close can handle its Closed event. Nothing means no find window
    ''' is open, which BTN_Find_Click uses to decide between opening and closing.
    ''' </summary>
    Private WithEvents Find As myCCControls.FindForm
    ''' <summary>
    ''' Cached menu state that saveLayout copies into the saved layouts instead of querying the
    ''' menus at save time.
    ''' </summary>
    Private LastEMailMenuVisible As Boolean
    Private LastWebChatMenuVisible As Boolean
    ''' <summary>
    ''' WithEvents manager that InitHotKeys clears and refills. While it is Nothing, no hot keys are
    ''' registered.
    ''' </summary>
    Private WithEvents HotKeyManager As HotKeys.HotKeyManager
#End Region
#Region "Properties"
#End Region

#Region "Controls"
#End Region

#Region "Control Layout Management"
    ''' <summary>
    ''' Each settings button passes its layout item to the one-argument ReLayout, so holding Ctrl
    ''' while clicking detaches the item into a floating window.
    ''' </summary>
    Private Sub BTN_SkillSettings_Click(sender As Object, e As EventArgs) Handles BTN_SkillSettings.Click
        ReLayout(SkillSettingsControlLayoutItem)
    End Sub

    Private Sub BTN_LanguageSettings_Click(sender As Object, e As EventArgs) Handles BTN_LanguageSettings.Click
        ReLayout(LanguageSettingsControlLayoutItem)
    End Sub

    Private Sub BTN_InternalChat_Click(sender As Object, e As EventArgs) Handles BTN_InternalChat.Click
        ReLayout(InternalChatLayoutItem)
    End Sub

    ''' <summary>
    ''' Samples the Ctrl key at call time. Ctrl held means float the item; otherwise a floating item
    ''' is docked back, or a docked item is repositioned.
    ''' </summary>
    Private Sub ReLayout(Item As myCCLayoutControlItem)
        ReLayout(Item, My.Computer.Keyboard.CtrlKeyDown)
    End Sub

    ''' <summary>
    ''' Acts as a toggle. The first click creates, shows and focuses a find form, and a click while
    ''' it is open closes it. The Closed handler then resets the field so the next click builds a
    ''' new form.
    ''' </summary>
    Private Sub BTN_Find_Click(sender As Object, e As EventArgs) Handles BTN_Find.Click
        Try
            If Find Is Nothing Then
                Find = myCCControls.FindForm.Create(API)
                Find.Show()
                Find.BringToFront()
                Find.Activate()
            Else
                Find.Close()
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Disposing and clearing the field here is what lets BTN_Find_Click open a fresh form next
    ''' time. Without it, the next click would call Close on an already disposed form.
    ''' </summary>
    Private Sub Find_Close() Handles Find.Closed
        Try
            Find.Dispose()
            Find = Nothing
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread. There are four cases. A floating item without Ctrl is docked back. A
    ''' floating item with Ctrl is left alone. A docked item with Ctrl is moved into its own window.
    ''' A docked item without Ctrl is repositioned next to InternalChatLayoutItem.
    ''' </summary>
    Private Sub ReLayout(Item As myCCLayoutControlItem, MakeFloating As Boolean)
        Me.InvokeIfRequired(Sub()
                                If LayoutItemForm.IsFloating(Item) Then
                                    'check if we are moving back to docked, if so close formed window
                                    If Not MakeFloating Then
                                        LayoutItemForm.DockBack(Item, Me.ControlsLayoutGroup, False)
                                    End If
                                Else
                                    'check if we are moving to floating window
                                    If MakeFloating Then
                                        ShowControlInForm(Item)
                                    Else 'If Not floating window, move to the end of the layout
                                        ' Same MoveItem-then-Move pair as in ItemDocked, so a
                                        ' re-docked item and a repositioned item end up in the
                                        ' same place.
                                        Me.ControlsLayoutGroup.MoveItem(Item)
                                        Me.ControlsLayoutGroup.Move(Item, InternalChatLayoutItem)
                                    End If
                                End If
                            End Sub)
    End Sub


    ''' <summary>
    ''' Returns the layout state of visible, hidden and floating controls
    ''' </summary>
    Private Function LayoutState(Item As myCCLayoutControlItem) As IconManager.ControlState
        ' The result depends only on Visibility, since floating and docked items map the same way.
        ' LayoutVisibility.Always gives GREEN, and any other visibility gives GRAY. If an
        ' exception occurs, it is logged and the fallback below returns GRAY.
        Try
            If myCCControls.LayoutItemForm.IsFloating(Item) Then
                If Item.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                    Return IconManager.ControlState.GREEN
                Else
                    Return IconManager.ControlState.GRAY
                End If
            Else
                If Item.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                    Return IconManager.ControlState.GREEN
                Else
                    Return IconManager.ControlState.GRAY
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return IconManager.ControlState.GRAY
    End Function

    Private Sub ShowControlInForm(Control As myCCLayoutControlItem)
        ' The IsFloating guard keeps a second window from being created for an item that already
        ' floats.
        If Not LayoutItemForm.IsFloating(Control) Then
            Dim form As New myCCControls.LayoutItemForm(Control)
            form.Show()
            ' Removing before adding keeps exactly one ItemDocked subscription, however often the
            ' item is floated. Otherwise each float would add another handler, and ItemDocked
            ' would run several times per dock.
            RemoveHandler Control.ItemDocked, AddressOf ItemDocked
            AddHandler Control.ItemDocked, AddressOf ItemDocked
            form.Activate()
            form.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' Raised when a floating item is docked again. It is marshalled to the UI thread and placed
    ''' next to InternalChatLayoutItem, matching the non-floating path in ReLayout.
    ''' </summary>
    Private Sub ItemDocked(sender As Object, e As myCCLayoutControlItem)
        Me.InvokeIfRequired(Sub()
                                Me.ControlsLayoutGroup.MoveItem(e)
                                Me.ControlsLayoutGroup.Move(e, InternalChatLayoutItem)
                            End Sub)
    End Sub
#End Region

#Region "Agent Logoff"
    Public Sub StartLogoff()
        ' LogoffAllowed is set before the close, so any code reading it while the form closes sees
        ' True. The following If is therefore always taken.
        LogoffAllowed = True
        If LogoffAllowed Then
            Me.InvokeIfRequired(Sub()
                                    Try
                                        ' MyBase.Close runs inside InvokeIfRequired, so
                                        ' StartLogoff can be called from any thread. A failure to
                                        ' close is only logged.
                                        MyBase.Close()
                                    Catch ex As Exception
                                        trace.Error(ex)
                                    End Try
                                End Sub)
        End If
    End Sub
#End Region

#Region "Layout Save"
    'save most of layout on application close, however other state updates are done in relayout sub
    'relayout is used on single initiated state changes (for example recreating from a button
    'save applicationwindow state and control layout changes 
    Private Sub saveLayout()
        ' Nothing is stored on the agent or sent until LayoutReceived is True.
        If Not LayoutReceived Then Exit Sub
        ' Any section that throws sets this flag. The remaining sections are still attempted and
        ' logged, but the message is then withheld.
        Dim layoutReceiveFailed = False
#Region "Save Control Layout"
        Try
            ' Window geometry is written straight onto API.Agent. This happens whether or not the
            ' control layouts below succeed.
            If API?.Agent IsNot Nothing Then
                ' Encodes the window mode. A bottom edge gives True, else a maximized window gives
                ' False, else UseDefault. For example, a window docked at the bottom and maximized
                ' stores True, because Edge is tested first.
                API.Agent.LastState = If(MyBase.Edge = AppBarEdges.Bottom, Microsoft.VisualBasic.TriState.True, If(Me.WindowState = FormWindowState.Maximized, Microsoft.VisualBasic.TriState.False, Microsoft.VisualBasic.TriState.UseDefault))
                API.Agent.LastHeight = Me.Height
                API.Agent.LastWidth = Me.Width
                API.Agent.LastLocationX = Me.Location.X
                API.Agent.LastLocationY = Me.Location.Y
            End If
            Dim Layouts As New Struct_AgentControlLayouts
            With Layouts
                ' Each control gets its own Try, so one failing serializer does not stop the
                ' others. A control that is Nothing leaves its field Nothing through the ?.
                ' operator without counting as a failure.
                Try
                    .ChartLayout = StatisticsChartControl?.SerializedLayout
                    trace.Verbose("ChartLayout has byte count: ", .ChartLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for ChartLayout ", ex)
                End Try
                Try
                    .AgentGridLayout = AgentsControl?.SerializedLayout
                    trace.Verbose("AgentGridLayout has byte count: ", .AgentGridLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for AgentGridLayout ", ex)
                End Try
                Try
                    .ConversationGridLayout = ConversationsControl?.SerializedLayout
                    trace.Verbose("ConversationGridLayout has byte count: ", .ConversationGridLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for ConversationGridLayout ", ex)
                End Try
                Try
                    .ConversationAttachedDataGridLayout = ConversationAttachedDataControl?.SerializedLayout
                    trace.Verbose("ConversationAttachedDataGridLayout has byte count: ", .ConversationAttachedDataGridLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for ConversationAttachedDataGridLayout ", ex)
                End Try
                Try
                    .AlarmGridLayout = AlarmsControl?.SerializedLayout
                    trace.Verbose("AlarmGridLayout has byte count: ", .AlarmGridLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for AlarmGridLayout ", ex)
                End Try
                Try
                    .SkillSetControlLayout = SkillSettingsControl?.SerializedLayout
                    trace.Verbose("SkillSetControlLayout has byte count: ", .SkillSetControlLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for SkillSetControlLayout ", ex)
                End Try
                Try
                    .LanguageSetControlLayout = LanguageSettingsControl?.SerializedLayout
                    trace.Verbose("LanguageSetControlLayout has byte count: ", .LanguageSetControlLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for LanguageSetControlLayout ", ex)
                End Try
                Try
                    ' Set only when the chart control exists. Otherwise the field keeps its
                    ' default value.
                    If StatisticsChartControl IsNot Nothing Then .ChartMenuVisible = StatisticsChartControl.RibbonMenuMinimized
                    trace.Verbose("ChartMenuVisible has byte bool: ", .ChartMenuVisible)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for ChartMenuVisible ", ex)
                End Try
                Try
                    ' Both menu flags come from the cached fields, so these two sections take no
                    ' live menu state.
                    .EMailMenuVisible = LastEMailMenuVisible
                    trace.Verbose("EMailMenuVisible has bool: ", .EMailMenuVisible)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for EMailMenuVisible ", ex)
                End Try
                Try
                    .WebChatMenuVisible = LastWebChatMenuVisible
                    trace.Verbose("WebChatMenuVisible has bool: ", .WebChatMenuVisible)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for WebChatMenuVisible ", ex)
                End Try
                Try
                    ' Serializes the toolbar's own arrangement of layout items, the part that
                    ' ReLayout, ItemDocked and BTN_ClearLayout_Click change.
                    .ControlsLayout = Me.SerializedLayout
                    trace.Verbose("ControlsLayout has byte count: ", .ControlsLayout?.Length)
                Catch ex As Exception
                    layoutReceiveFailed = True
                    trace.Error("Failed get serialized layout for ControlsLayout ", ex)
                End Try

            End With
            ' All-or-nothing: one message carrying every layout is sent only when every section
            ' succeeded. A partial set is never sent, and only a warning is traced.
            If Not layoutReceiveFailed Then
                API.SendMessage(New MSG_Agent_ControlLayouts With {.AgentID = API.ID, .ControlLayouts = Layouts})
            Else
                trace.Warning("Layout could not be saved. If this happens often please reset the agents layout")
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
#End Region
    End Sub
#End Region

#Region "Skins"
    ''' <summary>
    ''' Runs on the UI thread and can be repeated whenever the language changes. It rebuilds the
    ''' wrap-up menu, relabels each layout item and control, recreates super tips, and signals the
    ''' updater events so dependent texts refresh.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        Me.InvokeIfRequired(Sub()
                                Try

                                    ' Clearing first keeps repeated translations from appending
                                    ' another "TerminateWrapup" entry each time.
                                    Me.wrapupButtonContextMenuStrip.Items.Clear()
                                    Me.wrapupButtonContextMenuStrip.Items.Add(wellevex.Localization.Localizer.Localize("TerminateWrapup"), AgentImageManager.GetImage(IconManager.WrapupType.[No], IconManager.IconSize.Small))


                                    'Button Localization 
                                    Me.AlarmsControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.Alarm)
                                    ' Each item gets the same localized text for both its caption
                                    ' and its customization-form entry, keyed by its ControlTypes
                                    ' value.
                                    Me.AlarmsControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.Alarm)
                                    Me.StatisticsShortControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.StatisticsShort)
                                    Me.StatisticsShortControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.StatisticsShort)
                                    Me.BrowserControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.Browser)
                                    Me.BrowserControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.Browser)
                                    Me.ConversationsControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.Contacts)
                                    Me.ConversationsControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.Contacts)
                                    Me.ConversationAttachedDataControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.AttachedData)
                                    Me.ConversationAttachedDataControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.AttachedData)
                                    Me.AgentsControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.Agents)
                                    Me.AgentsControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.Agents)
                                    Me.ConfigurationControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.Configuration)
                                    Me.ConfigurationControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.Configuration)
                                    Me.StatisticsChartControlLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.Statistics)
                                    Me.StatisticsChartControl.Text = wellevex.Localization.Localizer.Localize(ControlTypes.Statistics)
                                    Me.InternalChatLayoutItem.CustomizationFormText = wellevex.Localization.Localizer.Localize(ControlTypes.InternalChat)
                                    Me.InternalChatControl.Text = wellevex.Localization.Localizer.Localize(ControlTypes.InternalChat)
                                    Me.ExtendedPhoneCallSwitchBoardControl.Text = wellevex.Localization.Localizer.Localize(ControlTypes.SwitchBoard)
                                    Me.ExtendedPhoneCallSwitchBoardLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.SwitchBoard)
                                    Me.SkillSettingsControl.Text = wellevex.Localization.Localizer.Localize(ControlTypes.SkillSet)
                                    Me.SkillSettingsControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.SkillSet)
                                    Me.LanguageSettingsControl.Text = wellevex.Localization.Localizer.Localize(ControlTypes.LanguageSet)
                                    Me.LanguageSettingsControlLayoutItem.Text = wellevex.Localization.Localizer.Localize(ControlTypes.LanguageSet)
                                    'SuperTips
                                    CreateAll_SuperTips()

                                    ' Signals the four updater events so whatever waits on them
                                    ' can rebuild its texts in the new language, rather than
                                    ' building them here.
                                    StatisticsStatusBarText_UpdaterEvent.Set()
                                    ContactStatusBarText_UpdaterEvent.Set()
                                    AgentStatusBarText_UpdaterEvent.Set()
                                    Icons_UpdaterEvent.Set()
                                    Me.Agents_BarText.Caption = wellevex.Localization.Localizer.Localize("Agents") + ":"
                                    Me.Conversations_BarText.Caption = wellevex.Localization.Localizer.Localize("Conversations") + ":"
                                Catch ex As Exception
                                    trace.Error(ex)
                                End Try
                            End Sub)
    End Sub
#End Region

#Region "Qualifications"
    ''' <summary>
    ''' Does nothing while API.Agent is Nothing. If the new entries drop none of the agent's current
    ''' effective languages, they are applied directly. Otherwise only a change-allowed request is
    ''' sent and nothing is applied.
    ''' </summary>
    Private Sub LanguageSetCreatorControl_OnChange(sender As Object) Handles LanguageSettingsControl.OnChange
        If ((Me.API.Agent IsNot Nothing)) Then
            Dim ChangeData = LanguageSettingsControl.GetLanguageQualificationEntries
            If (Not Me.API.Agent.EffectiveLanguages.HasLostAnyQualification(ChangeData)) Then
                API.ChangeLanguages(ChangeData)
            Else
                Dim msg = New MSG_Agent_Language_Change_Allowed With {.AgentID = API.ID}
                API.SendMessage(msg)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as the language handler, for skills. A change that keeps every current effective
    ''' skill is applied through ChangeSkills. One that loses any skill is only sent as a
    ''' MSG_Agent_Skill_Change_Allowed request.
    ''' </summary>
    Private Sub SkillSetCreatorControl_OnChange(sender As Object) Handles SkillSettingsControl.OnChange
        If Me.API.Agent IsNot Nothing Then
            Dim ChangeData = SkillSettingsControl.GetSkillQualificationEntries
            If Not Me.API.Agent.EffectiveSkills.HasLostAnyQualification(ChangeData) Then
                API.ChangeSkills(ChangeData)
            Else
                Dim msg = New MSG_Agent_Skill_Change_Allowed With {.AgentID = API.ID}
                API.SendMessage(msg)
            End If

        End If
    End Sub

#End Region

    'Event request to clear layout
    Private Sub BTN_ClearLayout_Click(sender As Object, e As EventArgs) Handles BTN_ClearLayout.Click
        ' The Using block disposes the confirmation dialog in every case. Any result other than OK
        ' leaves the layout untouched.
        Try
            Using Dia As New ResetLayoutAcknowledge
            If Dia.ShowDialog() = DialogResult.OK Then
                ' Both hidden items and the visible group are emptied before the known items are
                ' inserted again. Leftovers would otherwise be mixed with the fresh layout.
                Me.ControlsArea.HiddenItems.Clear()
                Me.ControlsLayoutGroup.Clear()
                'Add rest of controls
                If My.Computer.Keyboard.CtrlKeyDown Then
                    InsertKnownLayoutItems(True)
                Else
                    InsertKnownLayoutItems(False) 'better default permissions, only few elements to show
                End If
                ' Buttons and permissions are reapplied after the items are inserted, so they act
                ' on the new layout items.
                SetUIButtons()
                ApplyPermissions()
            End If
            End Using
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#Region "Hotkeys"
    ''' <summary>
    ''' BeginInvokeIfRequired queues the work on the UI thread without waiting for it. Nothing
    ''' happens if the agent, its effective profile or HotKeyManager is missing, and any existing
    ''' keys then stay registered.
    ''' </summary>
    Private Sub InitHotKeys()
        Me.BeginInvokeIfRequired(
            Sub()
                Try
                    If ((Me.API.Agent IsNot Nothing) AndAlso (Me.API.Agent.EffectiveAgentProfile IsNot Nothing)) Then
                        If ((Me.HotKeyManager IsNot Nothing)) Then
                            ' Reset comes before adding, so keys removed from the profile, or a
                            ' profile that turned hot keys off, leave nothing behind.
                            Me.HotKeyManager.ResetHotKeys()
                            If (Me.API.Agent.EffectiveAgentProfile.HotKeys.HotkeysActive) Then
                                ' Each configured entry gives one AddHotKey call. Its Integer
                                ' value, the profile's shared ModifierKey and its AvailableHotKeys
                                ' key are passed in that order. For example, two configured
                                ' entries produce two registrations with the same modifier.
                                For Each ConfiguredKey As KeyValuePair(Of VellaTo.HotKeys.AvailableHotKeys, Integer) In Me.API.Agent.EffectiveAgentProfile.HotKeys.ConfiguredHotKeys
                                    Me.HotKeyManager.AddHotKey(ConfiguredKey.Value, Me.API.Agent.EffectiveAgentProfile.HotKeys.ModifierKey, ConfiguredKey.Key)
                                Next
                            End If
                        End If
                    End If
                Catch ex As Exception
                    trace.Error(ex)
                End Try
            End Sub)
    End Sub
#End Region

End Class
