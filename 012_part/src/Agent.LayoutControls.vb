' Builds the panels of the Agent toolbar and registers each one with the layout control behind
' ControlsArea. InitLayoutControls creates thirteen controls and adds each to
' ControlsArea.Controls. It wraps each control in a myCCLayoutControlItem whose name and captions
' come from a ControlTypes value, then calls TranslateUI. InsertKnownLayoutItems later takes any
' of those thirteen items that ControlsArea.Items does not contain and puts it either among the
' hidden items or back into ControlsLayoutGroup. InitLayoutControls has to run before
' InsertKnownLayoutItems, because the latter reads the item fields and records their places on its
' first call.
Imports DesktopDock
Imports myCCControls
Imports VellaTo
Imports wellevex.Localization

Partial Public Class Agent
    Inherits ApplicationDesktopToolbar
    Implements IUITranslation

#Disable Warning BC40056
#Enable Warning BC40056

    '
    'InternalChatControl
    '

    '
    'ExtendedPhoneCallSwitchBoardControl
    '

    '
    'ConversationsControl
    '

    '
    'AlarmsControl
    '

    '
    'ConversationAttachedDataControl
    '

    '
    'AgentsControl
    '

    '
    'StatisticsChartControl
    '

    '
    'ConfigurationControl
    '

    '
    'BrowserControl
    '

    '
    'SoftPhoneControl
    '

    '
    'StatisticsShortControl
    '

    Private Sub InitLayoutControls()


        ' Each block follows the same steps: create the control, add it to ControlsArea.Controls,
        ' create its layout item, point the item at the control, then set the item's and the
        ' control's geometry. Item and control names use the enum member name from ToString, which
        ' does not depend on the UI language. The two caption properties use Localize instead.
        InternalChatControl = New myCCControls.InternalChatControl()
        ControlsArea.Controls.Add(InternalChatControl)
        InternalChatLayoutItem = New myCCLayoutControlItem()

        InternalChatLayoutItem.Control = InternalChatControl
        ' CustomizationFormText holds the localized name alone, without the "Text" suffix that
        ' Text gets below.
        InternalChatLayoutItem.CustomizationFormText = ControlTypes.InternalChat.Localize()
        ' Every block except Configuration and StatisticsChart gives its item the same rectangle,
        ' (291,0) with size 292x161. These values matter later, because InsertKnownLayoutItems
        ' records them on its first call as each item's default place.
        InternalChatLayoutItem.Location = New Point(291, 0)
        InternalChatLayoutItem.Name = ControlTypes.InternalChat.ToString & "Name"
        InternalChatLayoutItem.Size = New Size(292, 161)
        InternalChatLayoutItem.Text = ControlTypes.InternalChat.Localize & "Text"
        ' TextSize 0x0, a distance of 0 and TextVisible False together keep the caption from
        ' taking any room inside the item.
        InternalChatLayoutItem.TextSize = New Size(0, 0)
        InternalChatLayoutItem.TextToControlDistance = 0
        InternalChatLayoutItem.TextVisible = False
        ' The control sits 12 pixels in from the item's corner and is 4 pixels smaller each way:
        ' 291+12=303, 0+12=12, 292-4=288 and 161-4=157. The other blocks keep the same offsets.
        InternalChatControl.Location = New Point(303, 12)
        InternalChatControl.Name = ControlTypes.InternalChat.ToString & "ControlName"
        InternalChatControl.Size = New Size(288, 157)
        ' Most controls share TabIndex 4. StatisticsChart uses 5 and Configuration uses 6.
        InternalChatControl.TabIndex = 4

        '
        'ExtendedPhoneCallSwitchBoardControl
        '
        ExtendedPhoneCallSwitchBoardControl = New myCCControls.ExtendedPhoneCallSwitchBoardControl()

        ' Same steps as the InternalChat block, with the SwitchBoard enum value supplying the
        ' names and captions.
        ControlsArea.Controls.Add(ExtendedPhoneCallSwitchBoardControl)
        ExtendedPhoneCallSwitchBoardLayoutItem = New myCCLayoutControlItem

        ExtendedPhoneCallSwitchBoardLayoutItem.Control = ExtendedPhoneCallSwitchBoardControl
        ExtendedPhoneCallSwitchBoardLayoutItem.CustomizationFormText = ControlTypes.SwitchBoard.Localize

        ' Shares its default rectangle with the InternalChat item, so both start out at the same
        ' place in the layout.
        ExtendedPhoneCallSwitchBoardLayoutItem.Location = New Point(291, 0)
        ExtendedPhoneCallSwitchBoardLayoutItem.Name = ControlTypes.SwitchBoard.ToString & "Name"
        ExtendedPhoneCallSwitchBoardLayoutItem.Size = New System.Drawing.Size(292, 161)
        ExtendedPhoneCallSwitchBoardLayoutItem.Text = ControlTypes.SwitchBoard.Localize & "Text"
        ExtendedPhoneCallSwitchBoardLayoutItem.TextSize = New System.Drawing.Size(0, 0)
        ExtendedPhoneCallSwitchBoardLayoutItem.TextToControlDistance = 0
        ExtendedPhoneCallSwitchBoardLayoutItem.TextVisible = False
        ExtendedPhoneCallSwitchBoardControl.Location = New Point(303, 12)
        ExtendedPhoneCallSwitchBoardControl.Name = ControlTypes.SwitchBoard.ToString & "ControlName"
        ExtendedPhoneCallSwitchBoardControl.Size = New Size(288, 157)
        ExtendedPhoneCallSwitchBoardControl.TabIndex = 4

        '
        'LanguageSettingsControl
        '

        LanguageSettingsControl = New AgentLanguageSetCreatorControl(API)
        ' Both settings controls receive API in their constructor and have AllowReset turned off
        ' before they are added to ControlsArea. The other controls are built without arguments.
        LanguageSettingsControl.AllowReset = False
        ControlsArea.Controls.Add(LanguageSettingsControl)
        LanguageSettingsControlLayoutItem = New myCCLayoutControlItem
        LanguageSettingsControlLayoutItem.Control = LanguageSettingsControl
        ' Captions and names for this item come from ControlTypes.LanguageSet, following the same
        ' rule as the blocks above.
        LanguageSettingsControlLayoutItem.CustomizationFormText = ControlTypes.LanguageSet.Localize
        LanguageSettingsControlLayoutItem.Location = New Point(291, 0)
        LanguageSettingsControlLayoutItem.Name = ControlTypes.LanguageSet.ToString & "Name"
        LanguageSettingsControlLayoutItem.Size = New System.Drawing.Size(292, 161)
        LanguageSettingsControlLayoutItem.Text = ControlTypes.LanguageSet.Localize & "Text"
        LanguageSettingsControlLayoutItem.TextSize = New System.Drawing.Size(0, 0)
        LanguageSettingsControlLayoutItem.TextToControlDistance = 0
        LanguageSettingsControlLayoutItem.TextVisible = False
        LanguageSettingsControl.Location = New Point(303, 12)
        LanguageSettingsControl.Name = ControlTypes.LanguageSet.ToString & "ControlName"
        LanguageSettingsControl.Size = New Size(288, 157)
        LanguageSettingsControl.TabIndex = 4

        '
        'SkillSettingsControl
        '

        SkillSettingsControl = New AgentSkillSetCreatorControl(API)
        ' AllowReset is set on the new control before it is added, the same way as for
        ' LanguageSettingsControl.
        SkillSettingsControl.AllowReset = False
        ControlsArea.Controls.Add(SkillSettingsControl)
        SkillSettingsControlLayoutItem = New myCCLayoutControlItem
        SkillSettingsControlLayoutItem.Control = SkillSettingsControl
        SkillSettingsControlLayoutItem.CustomizationFormText = ControlTypes.SkillSet.Localize
        SkillSettingsControlLayoutItem.Location = New Point(291, 0)
        SkillSettingsControlLayoutItem.Name = ControlTypes.SkillSet.ToString & "Name"
        SkillSettingsControlLayoutItem.Size = New Size(292, 161)
        SkillSettingsControlLayoutItem.Text = ControlTypes.SkillSet.Localize & "Text"
        SkillSettingsControlLayoutItem.TextSize = New Size(0, 0)
        SkillSettingsControlLayoutItem.TextToControlDistance = 0
        SkillSettingsControlLayoutItem.TextVisible = False
        SkillSettingsControl.Location = New Point(303, 12)
        SkillSettingsControl.Name = ControlTypes.SkillSet.ToString & "ControlName"
        SkillSettingsControl.Size = New Size(288, 157)
        SkillSettingsControl.TabIndex = 4

        '
        'AlarmsControl
        '

        AlarmsControl = New myCCControls.AlarmsGridControl
        ' The alarms grid gets the ControlTypes.Alarm name and the shared default rectangle.
        ControlsArea.Controls.Add(AlarmsControl)
        AlarmsControlLayoutItem = New myCCLayoutControlItem
        AlarmsControlLayoutItem.Control = AlarmsControl
        AlarmsControlLayoutItem.CustomizationFormText = ControlTypes.Alarm.Localize
        AlarmsControlLayoutItem.Location = New Point(291, 0)
        AlarmsControlLayoutItem.Name = ControlTypes.Alarm.ToString & "Name"
        AlarmsControlLayoutItem.Size = New Size(292, 161)
        AlarmsControlLayoutItem.Text = ControlTypes.Alarm.Localize & "Text"
        AlarmsControlLayoutItem.TextSize = New Size(0, 0)
        AlarmsControlLayoutItem.TextToControlDistance = 0
        AlarmsControlLayoutItem.TextVisible = False
        AlarmsControl.Location = New Point(303, 12)
        AlarmsControl.Name = ControlTypes.Alarm.ToString & "ControlName"
        AlarmsControl.Size = New Size(288, 157)
        AlarmsControl.TabIndex = 4

        '
        'StatisticsShortControl
        '

        StatisticsShortControl = New myCCControls.ShortStatisticsControl
        ' Registered under ControlTypes.StatisticsShort, which is separate from the chart item
        ' registered under ControlTypes.Statistics further down.
        ControlsArea.Controls.Add(StatisticsShortControl)
        StatisticsShortControlLayoutItem = New myCCLayoutControlItem
        StatisticsShortControlLayoutItem.Control = StatisticsShortControl
        StatisticsShortControlLayoutItem.CustomizationFormText = ControlTypes.StatisticsShort.Localize

        StatisticsShortControlLayoutItem.Location = New Point(291, 0)
        StatisticsShortControlLayoutItem.Name = ControlTypes.StatisticsShort.ToString & "Name"
        StatisticsShortControlLayoutItem.Size = New Size(292, 161)
        StatisticsShortControlLayoutItem.Text = ControlTypes.StatisticsShort.Localize & "Text"
        StatisticsShortControlLayoutItem.TextSize = New Size(0, 0)
        StatisticsShortControlLayoutItem.TextToControlDistance = 0
        StatisticsShortControlLayoutItem.TextVisible = False
        StatisticsShortControl.Location = New Point(303, 12)
        StatisticsShortControl.Name = ControlTypes.StatisticsShort.ToString & "ControlName"
        StatisticsShortControl.Size = New Size(288, 157)
        StatisticsShortControl.TabIndex = 4

        '
        'BrowserControl
        '

        BrowserControl = New BrowserControl
        ' BrowserControl is created without the myCCControls qualifier, unlike most of the other
        ' controls here.
        ControlsArea.Controls.Add(BrowserControl)
        BrowserControlLayoutItem = New myCCLayoutControlItem
        BrowserControlLayoutItem.Control = BrowserControl
        BrowserControlLayoutItem.CustomizationFormText = ControlTypes.Browser.Localize
        BrowserControlLayoutItem.Location = New Point(291, 0)
        BrowserControlLayoutItem.Name = ControlTypes.Browser.ToString & "Name"
        BrowserControlLayoutItem.Size = New Size(292, 161)
        BrowserControlLayoutItem.Text = ControlTypes.Browser.Localize & "Text"
        BrowserControlLayoutItem.TextSize = New Size(0, 0)
        BrowserControlLayoutItem.TextToControlDistance = 0
        BrowserControlLayoutItem.TextVisible = False
        BrowserControl.Location = New Point(303, 12)
        BrowserControl.Name = ControlTypes.Browser.ToString & "ControlName"
        BrowserControl.Size = New Size(288, 157)
        BrowserControl.TabIndex = 4

        '
        'SoftPhoneControl
        '

        SoftPhoneControl = New myCCControls.SoftPhoneControl
        ' Registered under ControlTypes.Softphone, with the same geometry as the other right-hand
        ' items.
        ControlsArea.Controls.Add(SoftPhoneControl)
        SoftPhoneControlLayoutItem = New myCCLayoutControlItem
        SoftPhoneControlLayoutItem.Control = SoftPhoneControl
        SoftPhoneControlLayoutItem.CustomizationFormText = ControlTypes.Softphone.Localize
        SoftPhoneControlLayoutItem.Location = New Point(291, 0)
        SoftPhoneControlLayoutItem.Name = ControlTypes.Softphone.ToString & "Name"
        SoftPhoneControlLayoutItem.Size = New Size(292, 161)
        SoftPhoneControlLayoutItem.Text = ControlTypes.Softphone.Localize & "Text"
        SoftPhoneControlLayoutItem.TextSize = New Size(0, 0)
        SoftPhoneControlLayoutItem.TextToControlDistance = 0
        SoftPhoneControlLayoutItem.TextVisible = False
        SoftPhoneControl.Location = New Point(303, 12)
        SoftPhoneControl.Name = ControlTypes.Softphone.ToString & "ControlName"
        SoftPhoneControl.Size = New Size(288, 157)
        SoftPhoneControl.TabIndex = 4

        '
        'ConversationsControl
        '

        ConversationsControl = New myCCControls.ConversationListViewControl()
        ' The conversation list is named after ControlTypes.Contacts, so its item name is
        ' "ContactsName" rather than one derived from the field name.
        ControlsArea.Controls.Add(ConversationsControl)
        ConversationsControlLayoutItem = New myCCLayoutControlItem()
        ConversationsControlLayoutItem.Control = ConversationsControl
        ConversationsControlLayoutItem.CustomizationFormText = ControlTypes.Contacts.Localize
        ConversationsControlLayoutItem.Location = New Point(291, 0)
        ConversationsControlLayoutItem.Name = ControlTypes.Contacts.ToString & "Name"
        ConversationsControlLayoutItem.Size = New Size(292, 161)
        ConversationsControlLayoutItem.Text = ControlTypes.Contacts.Localize & "Text"
        ConversationsControlLayoutItem.TextSize = New Size(0, 0)
        ConversationsControlLayoutItem.TextToControlDistance = 0
        ConversationsControlLayoutItem.TextVisible = False
        ConversationsControl.Location = New Point(303, 12)
        ConversationsControl.Name = ControlTypes.Contacts.ToString & "ControlName"
        ConversationsControl.Size = New Size(288, 157)
        ConversationsControl.TabIndex = 4

        '
        'ConversationAttachedDataControl
        '

        ConversationAttachedDataControl = New myCCControls.ConversationAttachedDataGridControl()
        ' Named after ControlTypes.AttachedData, so its item name is "AttachedDataName".
        ControlsArea.Controls.Add(ConversationAttachedDataControl)
        ConversationAttachedDataControlLayoutItem = New myCCLayoutControlItem
        ConversationAttachedDataControlLayoutItem.Control = ConversationAttachedDataControl
        ConversationAttachedDataControlLayoutItem.CustomizationFormText = ControlTypes.AttachedData.Localize
        ConversationAttachedDataControlLayoutItem.Location = New Point(291, 0)
        ConversationAttachedDataControlLayoutItem.Name = ControlTypes.AttachedData.ToString & "Name"
        ConversationAttachedDataControlLayoutItem.Size = New Size(292, 161)
        ConversationAttachedDataControlLayoutItem.Text = ControlTypes.AttachedData.Localize & "Text"
        ConversationAttachedDataControlLayoutItem.TextSize = New Size(0, 0)
        ConversationAttachedDataControlLayoutItem.TextToControlDistance = 0
        ConversationAttachedDataControlLayoutItem.TextVisible = False
        ConversationAttachedDataControl.Location = New Point(303, 12)
        ConversationAttachedDataControl.Name = ControlTypes.AttachedData.ToString & "ControlName"
        ConversationAttachedDataControl.Size = New Size(288, 157)
        ConversationAttachedDataControl.TabIndex = 4

        '
        'AgentsControl
        '

        AgentsControl = New myCCControls.AgentsListViewControl()
        ' Named after ControlTypes.Agents, with the shared default rectangle.
        ControlsArea.Controls.Add(AgentsControl)
        AgentsControlLayoutItem = New myCCLayoutControlItem()
        AgentsControlLayoutItem.Control = AgentsControl
        AgentsControlLayoutItem.CustomizationFormText = ControlTypes.Agents.Localize
        AgentsControlLayoutItem.Location = New Point(291, 0)
        AgentsControlLayoutItem.Name = ControlTypes.Agents.ToString & "Name"
        AgentsControlLayoutItem.Size = New Size(292, 161)
        AgentsControlLayoutItem.Text = ControlTypes.Agents.Localize & "Text"
        AgentsControlLayoutItem.TextSize = New Size(0, 0)
        AgentsControlLayoutItem.TextToControlDistance = 0
        AgentsControlLayoutItem.TextVisible = False
        AgentsControl.Location = New Point(303, 12)
        AgentsControl.Name = ControlTypes.Agents.ToString & "ControlName"
        AgentsControl.Size = New Size(288, 157)
        AgentsControl.TabIndex = 4
        ' The configuration block has its own rectangle. It sits at (291,161), directly below the
        ' 161-high items that share x=291. Its height of 162 makes its bottom edge 161+162=323,
        ' which matches the bottom of the chart item on the left.
        ConfigurationControl = New BaseConfigurationControl()
        ControlsArea.Controls.Add(ConfigurationControl)
        ConfigurationControlLayoutItem = New myCCLayoutControlItem()

        ConfigurationControlLayoutItem.Control = ConfigurationControl
        ConfigurationControlLayoutItem.CustomizationFormText = ControlTypes.Configuration.Localize
        ' This location is what InsertKnownLayoutItems restores for the configuration item when it
        ' re-adds it shown.
        ConfigurationControlLayoutItem.Location = New System.Drawing.Point(291, 161)
        ConfigurationControlLayoutItem.Name = ControlTypes.Configuration.ToString & "Name"
        ConfigurationControlLayoutItem.Size = New System.Drawing.Size(292, 162)
        ConfigurationControlLayoutItem.Text = ControlTypes.Configuration.Localize & "Text"
        ConfigurationControlLayoutItem.TextSize = New System.Drawing.Size(0, 0)
        ConfigurationControlLayoutItem.TextToControlDistance = 0
        ConfigurationControlLayoutItem.TextVisible = False

        ' The same 12-pixel offset applies here: 291+12=303 and 161+12=173. The size is 292-4=288
        ' by 162-4=158.
        ConfigurationControl.Location = New System.Drawing.Point(303, 173)
        ConfigurationControl.Name = ControlTypes.Configuration.ToString & "ControlName"
        ConfigurationControl.Size = New System.Drawing.Size(288, 158)
        ConfigurationControl.TabIndex = 6
        ' The item is created before its control here, unlike in the other blocks. That is
        ' harmless, because Control is only assigned once both objects exist.
        StatisticsChartControlLayoutItem = New myCCLayoutControlItem()
        Me.StatisticsChartControl = New myCCControls.StatisticsChartsControl()
        ControlsArea.Controls.Add(StatisticsChartControl)


        StatisticsChartControlLayoutItem.Control = StatisticsChartControl
        StatisticsChartControlLayoutItem.CustomizationFormText = ControlTypes.Statistics.Localize
        ' The chart item fills the left column from (0,0), 291 wide and 323 high. The right-hand
        ' items begin exactly at x=291.
        StatisticsChartControlLayoutItem.Location = New System.Drawing.Point(0, 0)
        StatisticsChartControlLayoutItem.Name = ControlTypes.Statistics.ToString & "Name"
        StatisticsChartControlLayoutItem.Size = New System.Drawing.Size(291, 323)
        StatisticsChartControlLayoutItem.Text = ControlTypes.Statistics.Localize & "Text"
        StatisticsChartControlLayoutItem.TextSize = New System.Drawing.Size(0, 0)
        StatisticsChartControlLayoutItem.TextToControlDistance = 0
        StatisticsChartControlLayoutItem.TextVisible = False

        ' Offsets 12,12 and 4 pixels smaller: 291-4=287 and 323-4=319.
        StatisticsChartControl.Location = New System.Drawing.Point(12, 12)
        StatisticsChartControl.Name = ControlTypes.Statistics.ToString & "ControlName"
        StatisticsChartControl.Size = New System.Drawing.Size(287, 319)
        StatisticsChartControl.TabIndex = 5


        ' TranslateUI runs only after every control and layout item above has been created and
        ' assigned to its field.
        TranslateUI()
    End Sub

    ''' <summary>
    ''' Puts every known layout item (those InitLayoutControls made) that is not in the layout yet
    ''' into the hidden items (Hidden True) or into ControlsLayoutGroup at its default place, shown
    ''' (False). The default places are the ones InitLayoutControls gave, noted at the first call.
    ''' </summary>
    Private Sub InsertKnownLayoutItems(ByVal Hidden As Boolean)
        ' The whole body runs inside the delegate passed to invokeIfRequired, so every change to
        ' ControlsArea and ControlsLayoutGroup happens within that one call.
        Me.invokeIfRequired(Sub()
                                ' The array order decides the order in which missing items are
                                ' added to the group: the chart first, configuration last. Every
                                ' entry must already be set by InitLayoutControls.
                                Dim knownItems = {StatisticsChartControlLayoutItem, InternalChatLayoutItem, ExtendedPhoneCallSwitchBoardLayoutItem, LanguageSettingsControlLayoutItem, SkillSettingsControlLayoutItem, AlarmsControlLayoutItem, StatisticsShortControlLayoutItem, BrowserControlLayoutItem, SoftPhoneControlLayoutItem, ConversationsControlLayoutItem, ConversationAttachedDataControlLayoutItem, AgentsControlLayoutItem, ConfigurationControlLayoutItem}
                                ' The places are recorded only while the dictionary is Nothing, so
                                ' later calls reuse the first snapshot. If an item has been moved
                                ' before that first call, its moved rectangle becomes its default.
                                ' ToDictionary throws if any field is still Nothing or if two
                                ' entries are the same instance.
                                If KnownLayoutItemPlaces Is Nothing Then KnownLayoutItemPlaces = knownItems.ToDictionary(Function(item) item, Function(item) New Rectangle(item.Location, item.Size))
                                For Each item In knownItems
                                    ' Items the layout already contains are left untouched, so
                                    ' repeated calls add nothing twice. Calling with False when
                                    ' all thirteen are present does nothing.
                                    If ControlsArea.Items.Contains(item) Then Continue For
                                    If Hidden Then
                                        ' A hidden item keeps whatever Location and Size it
                                        ' currently has. Only the shown branch resets the
                                        ' geometry.
                                        ControlsArea.HiddenItems.Add(item)
                                    Else
                                        ' For example, the configuration item gets back (291,161)
                                        ' and 292x162, and the chart gets (0,0) and 291x323,
                                        ' whatever values they held before.
                                        item.Location = KnownLayoutItemPlaces(item).Location
                                        item.Size = KnownLayoutItemPlaces(item).Size
                                        ' Visibility is forced to Always before the item is added,
                                        ' so it is shown even if its visibility had been set to
                                        ' something else earlier.
                                        item.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Always
                                        ControlsLayoutGroup.AddItem(item)
                                    End If
                                Next
                            End Sub)
    End Sub

    ''' <summary>
    ''' Stays Nothing until the first call of InsertKnownLayoutItems. It is keyed by item instance
    ''' and holds each item's location and size at that moment.
    ''' </summary>
    Private KnownLayoutItemPlaces As Dictionary(Of myCCLayoutControlItem, Rectangle)
End Class
