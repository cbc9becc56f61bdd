' Keeps the Agent form's toolbar buttons in step with the layout items they stand for, and sends
' each button click to ReLayout with its matching item. SetUIButtons walks a fixed sequence of
' layout items. For each one it reads IsHidden, Visibility and whether
' myCCControls.LayoutItemForm.IsFloating reports the item as floating. It may rewrite Visibility,
' then picks a small GRAY, GREEN or GREENyellow icon for the button from AgentImageManager. Within
' this file, only SetUIButtons assigns button images; the click handlers only call ReLayout. The
' alarms item is the one whose button is also shown or hidden, depending on whether the effective
' agent profile is a supervisor.
Imports VellaTo

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar
    Implements myCCControls.IUITranslation

#Region "Private Methods"
    ''' <summary>
    ''' Rebuilds every toolbar image from the current layout state. It takes no arguments and keeps
    ''' no fields of its own, so the outcome rests only on the layout items, the floating check and
    ''' the agent profile at the moment of the call. Each section after the Find button applies one
    ''' three-way rule to its item: hidden, visible but not Always, or Always. The first two cases
    ''' pick the same icons, and the third picks different ones. Sections run in the order written,
    ''' and each reads only its own item.
    ''' </summary>
    Private Sub SetUIButtons()
        ' The whole body is a lambda handed to InvokeIfRequired, so every read of a layout item
        ' and every write of a button image happens inside that call and nowhere else in this
        ' method.
        Me.InvokeIfRequired(
            Sub()
                ' One Try wraps every section. If a call throws partway through, the buttons
                ' already handled keep their new images, every later section is skipped, and those
                ' buttons keep whatever images they had before.
                Try
                    '' Set ImageManager Images to the Buttons
                    BTN_Find.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Find, IconManager.ControlState.GRAY, IconManager.IconSize.Small)

#Region "Internal Chat Control"

                    ' IsHidden is tested before Visibility, so a hidden item takes this branch
                    ' whatever its Visibility value is. Traced cases: hidden and floating gives
                    ' Never plus GREENyellow; hidden and docked gives Never plus GREEN; not
                    ' hidden, Always and docked falls to the last branch and gives GRAY; the same
                    ' item floating gives GREEN.
                    If InternalChatLayoutItem.IsHidden Then
                        ' A hidden item is forced to Never before its icon is chosen, so after
                        ' this pass its Visibility no longer holds any earlier value.
                        InternalChatLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(InternalChatLayoutItem) Then
                            BTN_InternalChat.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.InternalChat, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_InternalChat.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.InternalChat, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf InternalChatLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(InternalChatLayoutItem) Then
                            BTN_InternalChat.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.InternalChat, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_InternalChat.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.InternalChat, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        ' Only an item already at Always reaches this branch, so the assignment
                        ' leaves Visibility at Always. Here the colours shift down one step:
                        ' floating gives GREEN instead of GREENyellow, and docked gives GRAY
                        ' instead of GREEN.
                        InternalChatLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(InternalChatLayoutItem) Then
                            BTN_InternalChat.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.InternalChat, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_InternalChat.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.InternalChat, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "Contact Attached Data"

                    ' The same three-way rule drives BTN_ConversationAttachedData from its layout
                    ' item, with icons from ControlTypes.AttachedData. For example, a docked item
                    ' at Always gets the GRAY icon.
                    If ConversationAttachedDataControlLayoutItem.IsHidden Then
                        ConversationAttachedDataControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        ' The floating check is made separately in each branch, so a hidden
                        ' attached-data item that is floating still gets GREENyellow even though
                        ' its Visibility was just set to Never.
                        If myCCControls.LayoutItemForm.IsFloating(ConversationAttachedDataControlLayoutItem) Then
                            BTN_ConversationAttachedData.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_ConversationAttachedData.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf ConversationAttachedDataControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(ConversationAttachedDataControlLayoutItem) Then
                            BTN_ConversationAttachedData.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_ConversationAttachedData.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        ConversationAttachedDataControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(ConversationAttachedDataControlLayoutItem) Then
                            BTN_ConversationAttachedData.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_ConversationAttachedData.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "Agents Control"

                    ' The agents button follows the same rule with ControlTypes.Agents icons. Its
                    ' click handler passes AgentsControlLayoutItem to ReLayout, so icon and click
                    ' refer to the same item.
                    If AgentsControlLayoutItem.IsHidden Then
                        AgentsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(AgentsControlLayoutItem) Then
                            BTN_Agents.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Agents.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf AgentsControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(AgentsControlLayoutItem) Then
                            BTN_Agents.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Agents.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        AgentsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(AgentsControlLayoutItem) Then
                            BTN_Agents.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_Agents.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Agents, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "Conversations Control"

                    ' BTN_Conversations takes its icons from ControlTypes.Contacts while its
                    ' layout item is ConversationsControlLayoutItem. Its click handler,
                    ' BTN_Contacts_Click, passes the same item to ReLayout.
                    If ConversationsControlLayoutItem.IsHidden Then
                        ConversationsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(ConversationsControlLayoutItem) Then
                            BTN_Conversations.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Contacts, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Conversations.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Contacts, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf ConversationsControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(ConversationsControlLayoutItem) Then
                            BTN_Conversations.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Contacts, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Conversations.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Contacts, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        ' When the conversations item is at Always and docked, the button ends up
                        ' GRAY. Floating at Always gives GREEN, the same colour a docked but
                        ' hidden item gets in the first branch.
                        ConversationsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(ConversationsControlLayoutItem) Then
                            BTN_Conversations.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Contacts, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_Conversations.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Contacts, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "Statistics Control"

                    ' BTN_Charts reflects StatisticsChartControlLayoutItem with
                    ' ControlTypes.Statistics icons. Its handler, BTN_Charts_Click, passes that
                    ' same item to ReLayout.
                    If StatisticsChartControlLayoutItem.IsHidden Then
                        StatisticsChartControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(StatisticsChartControlLayoutItem) Then
                            BTN_Charts.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Charts.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf StatisticsChartControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(StatisticsChartControlLayoutItem) Then
                            BTN_Charts.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Charts.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        StatisticsChartControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(StatisticsChartControlLayoutItem) Then
                            BTN_Charts.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_Charts.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "Statistics Short Control"

                    ' BTN_InformationProgressBars reflects StatisticsShortControlLayoutItem, with
                    ' ControlTypes.StatisticsShort icons. The three-way rule is unchanged, so a
                    ' docked item at Always shows GRAY and a floating hidden one shows
                    ' GREENyellow.
                    If StatisticsShortControlLayoutItem.IsHidden Then
                        StatisticsShortControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(StatisticsShortControlLayoutItem) Then
                            BTN_InformationProgressBars.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.StatisticsShort, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_InformationProgressBars.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.StatisticsShort, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf StatisticsShortControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(StatisticsShortControlLayoutItem) Then
                            BTN_InformationProgressBars.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.StatisticsShort, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_InformationProgressBars.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.StatisticsShort, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        StatisticsShortControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(StatisticsShortControlLayoutItem) Then
                            BTN_InformationProgressBars.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.StatisticsShort, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_InformationProgressBars.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.StatisticsShort, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "Browser Control"

                    ' The browser button follows the same rule with ControlTypes.Browser icons,
                    ' and BTN_Browser_Click passes the same item to ReLayout.
                    If BrowserControlLayoutItem.IsHidden Then
                        BrowserControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(BrowserControlLayoutItem) Then
                            BTN_Browser.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Browser, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Browser.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Browser, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf BrowserControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(BrowserControlLayoutItem) Then
                            BTN_Browser.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Browser, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Browser.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Browser, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        BrowserControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(BrowserControlLayoutItem) Then
                            BTN_Browser.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Browser, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_Browser.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Browser, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "SkillsSetting Control"

                    ' The skill settings button takes its icons from
                    ' ControlTypes.SkillSet. Changing that enum member changes this
                    ' button's look.
                    If SkillSettingsControlLayoutItem.IsHidden Then
                        ' As in every section, a hidden skill settings item is set to Never before
                        ' its icon is chosen, so the choice of icon depends only on IsFloating.
                        SkillSettingsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(SkillSettingsControlLayoutItem) Then
                            BTN_SkillSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SkillSet, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_SkillSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SkillSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf SkillSettingsControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(SkillSettingsControlLayoutItem) Then
                            BTN_SkillSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SkillSet, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_SkillSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SkillSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        SkillSettingsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(SkillSettingsControlLayoutItem) Then
                            BTN_SkillSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SkillSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_SkillSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SkillSet, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "LanguageSettings Control"

                    ' The language settings button takes its icons from
                    ' ControlTypes.LanguageSet.
                    If LanguageSettingsControlLayoutItem.IsHidden Then
                        ' The language settings section changes only this item's Visibility and
                        ' this button's image; no other section reads them.
                        LanguageSettingsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(LanguageSettingsControlLayoutItem) Then
                            BTN_LanguageSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.LanguageSet, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_LanguageSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.LanguageSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf LanguageSettingsControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(LanguageSettingsControlLayoutItem) Then
                            BTN_LanguageSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.LanguageSet, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_LanguageSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.LanguageSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        LanguageSettingsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(LanguageSettingsControlLayoutItem) Then
                            BTN_LanguageSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.LanguageSet, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_LanguageSettings.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.LanguageSet, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "ConfigurationW2 Control"

                    ' BTN_Configuration reflects ConfigurationControlLayoutItem with
                    ' ControlTypes.Configuration icons. A floating item not at Always gets
                    ' GREENyellow, and a docked one gets GREEN.
                    If ConfigurationControlLayoutItem.IsHidden Then
                        ConfigurationControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(ConfigurationControlLayoutItem) Then
                            BTN_Configuration.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Configuration, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Configuration.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Configuration, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf ConfigurationControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(ConfigurationControlLayoutItem) Then
                            BTN_Configuration.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Configuration, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_Configuration.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Configuration, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        ConfigurationControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(ConfigurationControlLayoutItem) Then
                            BTN_Configuration.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Configuration, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_Configuration.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Configuration, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "PhoneCallSwitchBoard Control"

                    ' Same rule, applied to the extended switchboard item, with icons from
                    ' ControlTypes.SwitchBoard.
                    If ExtendedPhoneCallSwitchBoardLayoutItem.IsHidden Then
                        ExtendedPhoneCallSwitchBoardLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(ExtendedPhoneCallSwitchBoardLayoutItem) Then
                            BTN_ExtendedPhoneCallSwitchBoard.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SwitchBoard, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_ExtendedPhoneCallSwitchBoard.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SwitchBoard, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf ExtendedPhoneCallSwitchBoardLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(ExtendedPhoneCallSwitchBoardLayoutItem) Then
                            BTN_ExtendedPhoneCallSwitchBoard.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SwitchBoard, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_ExtendedPhoneCallSwitchBoard.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SwitchBoard, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        ' At Always the switchboard item keeps that value, and the icon is GREEN
                        ' when floating or GRAY when docked.
                        ExtendedPhoneCallSwitchBoardLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(ExtendedPhoneCallSwitchBoardLayoutItem) Then
                            BTN_ExtendedPhoneCallSwitchBoard.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SwitchBoard, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_ExtendedPhoneCallSwitchBoard.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SwitchBoard, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "SoftPhoneBar Control"

                    ' The soft phone button follows the same rule with ControlTypes.SoftPhone
                    ' icons, and BTN_SoftPhone_Click passes SoftPhoneControlLayoutItem to
                    ' ReLayout.
                    If SoftPhoneControlLayoutItem.IsHidden Then
                        SoftPhoneControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        If myCCControls.LayoutItemForm.IsFloating(SoftPhoneControlLayoutItem) Then
                            BTN_SoftPhone.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SoftPhone, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_SoftPhone.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SoftPhone, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    ElseIf SoftPhoneControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                        If myCCControls.LayoutItemForm.IsFloating(SoftPhoneControlLayoutItem) Then
                            BTN_SoftPhone.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SoftPhone, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                        Else
                            BTN_SoftPhone.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SoftPhone, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        End If
                    Else
                        ' Reached only when the soft phone item is not hidden and already at
                        ' Always.
                        SoftPhoneControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                        If myCCControls.LayoutItemForm.IsFloating(SoftPhoneControlLayoutItem) Then
                            BTN_SoftPhone.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SoftPhone, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                        Else
                            BTN_SoftPhone.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.SoftPhone, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                        End If
                    End If

#End Region

#Region "Alarms Control"

                    ' IsSupervisor is evaluated on every call, so a change in the effective agent
                    ' profile reaches the alarms button and item only when SetUIButtons runs
                    ' again.
                    If API.Agent.EffectiveAgentProfile.IsSupervisor() Then
                        ' Any Visibility other than Always is first collapsed to Never. After this
                        ' step the item is either Always or Never, so the second branch below can
                        ' only see Never. For example, a non-hidden alarms item at OnlyInRuntime
                        ' becomes Never, takes the second branch, and gets GREEN when docked or
                        ' GREENyellow when floating.
                        If Not AlarmsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                            AlarmsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        End If

                        ' The button is made visible before its image is chosen. If an image call
                        ' below throws, the button stays visible with its previous image.
                        BTN_Alarms.Visible = True
                        ' With Visibility already narrowed to Always or Never, this block still
                        ' applies the same three-way icon rule as the other sections.
                        If AlarmsControlLayoutItem.IsHidden Then
                            AlarmsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                            If myCCControls.LayoutItemForm.IsFloating(AlarmsControlLayoutItem) Then
                                BTN_Alarms.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                            Else
                                BTN_Alarms.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                            End If
                        ElseIf AlarmsControlLayoutItem.Visibility <> DevExpress.XtraLayout.Utils.LayoutVisibility.Always Then
                            If myCCControls.LayoutItemForm.IsFloating(AlarmsControlLayoutItem) Then
                                BTN_Alarms.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small)
                            Else
                                BTN_Alarms.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                            End If
                        Else
                            ' Only an alarms item that was at Always before the collapse above
                            ' reaches here, so the assignment leaves it at Always.
                            AlarmsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                            If myCCControls.LayoutItemForm.IsFloating(AlarmsControlLayoutItem) Then
                                BTN_Alarms.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GREEN, IconManager.IconSize.Small)
                            Else
                                BTN_Alarms.Image = AgentImageManager.GetImage(VellaTo.ControlTypes.Alarm, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                            End If
                        End If
                    Else
                        ' For a non-supervisor the alarms item is set to Never and the button is
                        ' hidden. No image is assigned in this branch, so BTN_Alarms keeps
                        ' whatever image it last had until a supervisor profile brings it back.
                        AlarmsControlLayoutItem.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
                        BTN_Alarms.Visible = False
                    End If

#End Region

                Catch ex As Exception
                    ' The exception is passed to trace.Error and not rethrown, so whoever calls
                    ' SetUIButtons sees no failure. The only trace is the log, plus buttons left
                    ' with older images.
                    trace.Error(ex)
                End Try
            End Sub)
    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' The Handles clause ties this handler to BTN_ExtendedPhoneCallSwitchBoard, whatever the
    ''' method's own name says. Renaming the method keeps the wiring, but renaming the button field
    ''' requires updating this clause. The handler calls ReLayout directly, with no InvokeIfRequired
    ''' wrapper.
    ''' </summary>
    Private Sub BTN_PhoneCallSwitchBoard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_ExtendedPhoneCallSwitchBoard.Click
        ReLayout(ExtendedPhoneCallSwitchBoardLayoutItem)
    End Sub

    ''' <summary>
    ''' Passes the same layout item whose state picks BTN_Charts' icon in SetUIButtons, so each
    ''' click and its icon refer to one item.
    ''' </summary>
    Private Sub BTN_Charts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Charts.Click
        ReLayout(StatisticsChartControlLayoutItem)
    End Sub

    ''' <summary>
    ''' Although the method is named for contacts, its Handles clause binds it to BTN_Conversations,
    ''' and it passes ConversationsControlLayoutItem.
    ''' </summary>
    Private Sub BTN_Contacts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Conversations.Click
        ReLayout(ConversationsControlLayoutItem)
    End Sub

    ''' <summary>
    ''' Clicking the agents button hands AgentsControlLayoutItem to ReLayout. This handler does not
    ''' touch the button's image.
    ''' </summary>
    Private Sub BTN_Agents_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Agents.Click
        ReLayout(AgentsControlLayoutItem)
    End Sub

    ''' <summary>
    ''' Routes the configuration button to ReLayout with ConfigurationControlLayoutItem, the item
    ''' its icon reflects.
    ''' </summary>
    Private Sub BTN_Configuration_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Configuration.Click
        ReLayout(ConfigurationControlLayoutItem)
    End Sub

    ''' <summary>
    ''' The method name says ContactAttachedData, but the handler is bound to
    ''' BTN_ConversationAttachedData and passes ConversationAttachedDataControlLayoutItem.
    ''' </summary>
    Private Sub BTN_ContactAttachedData_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_ConversationAttachedData.Click
        ReLayout(ConversationAttachedDataControlLayoutItem)
    End Sub

    ''' <summary>
    ''' Routes the browser button to ReLayout with BrowserControlLayoutItem.
    ''' </summary>
    Private Sub BTN_Browser_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Browser.Click
        ReLayout(BrowserControlLayoutItem)
    End Sub

    ''' <summary>
    ''' Routes the soft phone button to ReLayout with SoftPhoneControlLayoutItem.
    ''' </summary>
    Private Sub BTN_SoftPhone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_SoftPhone.Click
        ReLayout(SoftPhoneControlLayoutItem)
    End Sub

    ''' <summary>
    ''' Bound through Handles to BTN_InformationProgressBars, whose icon SetUIButtons takes from the
    ''' short statistics item. The same item is passed to ReLayout here.
    ''' </summary>
    Private Sub BTN_InformationBars_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_InformationProgressBars.Click
        ReLayout(StatisticsShortControlLayoutItem)
    End Sub

    ''' <summary>
    ''' SetUIButtons hides BTN_Alarms for non-supervisors, and a hidden WinForms button raises no
    ''' Click. So this handler is reached only while the last SetUIButtons call found a supervisor
    ''' profile.
    ''' </summary>
    Private Sub BTN_Alarms_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BTN_Alarms.Click
        ReLayout(AlarmsControlLayoutItem)

    End Sub

#End Region

End Class
