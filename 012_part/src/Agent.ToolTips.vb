' Builds the DevExpress SuperToolTips for the Agent toolbar's module buttons, one method per
' button, all following the same pattern. Each method either creates the button's SuperToolTip or
' clears the existing one, then adds items in a fixed order: a localized module title, two generic
' descriptions with the module name filled in, a separator, and a final item whose text and icon
' reflect the module's current layout state. Because the items are cleared first, calling a method
' again rebuilds the tip without piling up duplicate entries. Whenever the layout state behind a
' button changes, its method has to run again, or the tip keeps showing the old state.
Imports AutoHotkey.Interop
Imports ClientAPI
Imports DesktopDock
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports IconManager
Imports VellaTo
Imports VellaTo.Encryption
Imports VellaTo.GeneralEnums
Imports VellaTo.Ipc.ConversationMessages
Imports MimeKit
Imports myCCControls
Imports OSVersionLib
Imports PhoneManager
Imports ReportDesigner
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports wellevex.Localization
Imports wellevex.Tickets

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar


#Region "Private Fields"

#End Region

#Region " Windows Form Designer generated code "

#End Region

#Region "Control Buttons Tooltips"

    ''' <summary>
    ''' Rebuilds the Configuration button tip from the state of ConfigurationControlLayoutItem,
    ''' using ControlTypes.Configuration for its icon.
    ''' </summary>
    Private Sub SetControlConfigurationToolTips()

        ' The key does two jobs: it is looked up directly for the title, and its localized text
        ' replaces "%1%" in every template below.
        Dim key As String = "ConfigurationModule"
        'Button
        If BTN_Configuration.SuperTip Is Nothing Then
            ' The first call has no tip to reuse, so one is created here.
            BTN_Configuration.SuperTip = New SuperToolTip()
        Else
            ' Later calls keep the same SuperToolTip object and drop only its items, so the Add
            ' calls below start from an empty list.
            BTN_Configuration.SuperTip.Items.Clear()
        End If

        ' This item is built before the others but added last. It is the only part of the tip that
        ' depends on the current layout state.
        Dim tipItem As New ToolTipItem()
        ' The layout state's ToString value is itself the localization key for the state sentence.
        ' For example, if the state's text were "S", this line would take Localizer.Tip("S") and
        ' replace each "%1%" in it with Localizer.Tip("ConfigurationModule"). A template without
        ' "%1%" is used unchanged.
        tipItem.Text = Localizer.Tip(LayoutState(ConfigurationControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        ' The image is chosen from the same layout state as the text on the line above, so the
        ' icon and the sentence always describe the same state. IconSize.Small keeps it at tooltip
        ' size.
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.Configuration, LayoutState(ConfigurationControlLayoutItem), IconSize.Small)
        ' The title must be added first so it appears at the top, above the description lines.
        BTN_Configuration.SuperTip.Items.AddTitle(Localizer.Tip(key))
        ' The action and layout templates are shared by every button; only the substituted module
        ' name differs between buttons.
        BTN_Configuration.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_Configuration.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        ' The separator divides the fixed descriptions from the state line added next.
        BTN_Configuration.SuperTip.Items.AddSeparator()
        BTN_Configuration.SuperTip.Items.Add(tipItem)

    End Sub

    ''' <summary>
    ''' Same construction for the attached data button: ConversationAttachedDataControlLayoutItem
    ''' supplies the state and ControlTypes.AttachedData supplies the icon set.
    ''' </summary>
    Private Sub SetConversationAttachedDataToolTips()
        Dim key As String = "AttachedModule"
        ' Button
        If BTN_ConversationAttachedData.SuperTip Is Nothing Then
            BTN_ConversationAttachedData.SuperTip = New SuperToolTip()
        Else
            BTN_ConversationAttachedData.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        ' As in the other methods, the state text is localized first, and only then is the module
        ' name substituted into it.
        tipItem.Text = Localizer.Tip(LayoutState(ConversationAttachedDataControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.AttachedData, LayoutState(ConversationAttachedDataControlLayoutItem), IconSize.Small)
        BTN_ConversationAttachedData.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_ConversationAttachedData.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_ConversationAttachedData.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_ConversationAttachedData.SuperTip.Items.AddSeparator()
        BTN_ConversationAttachedData.SuperTip.Items.Add(tipItem)
    End Sub

    ''' <summary>
    ''' The button BTN_Conversations is paired with ConversationsControlLayoutItem for its state,
    ''' but its key is "ContactsModule" and its icon comes from ControlTypes.Contacts. Keep these
    ''' three in step when changing any one of them.
    ''' </summary>
    Private Sub SetControlContactsToolTips()
        Dim key As String = "ContactsModule"

        ' Button
        If BTN_Conversations.SuperTip Is Nothing Then
            BTN_Conversations.SuperTip = New SuperToolTip()
        Else
            BTN_Conversations.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        tipItem.Text = Localizer.Tip(LayoutState(ConversationsControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.Contacts, LayoutState(ConversationsControlLayoutItem), IconSize.Small)
        BTN_Conversations.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_Conversations.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_Conversations.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_Conversations.SuperTip.Items.AddSeparator()
        BTN_Conversations.SuperTip.Items.Add(tipItem)
    End Sub

    ''' <summary>
    ''' BTN_InformationProgressBars takes its state from StatisticsShortControlLayoutItem and its
    ''' icon from ControlTypes.StatisticsShort, under the key "InformationBarsModule".
    ''' </summary>
    Private Sub SetControlInformationBarsToolTips()
        Dim key As String = "InformationBarsModule"

        If BTN_InformationProgressBars.SuperTip Is Nothing Then
            BTN_InformationProgressBars.SuperTip = New SuperToolTip()
        Else
            BTN_InformationProgressBars.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        ' The state lookup must use the same layout item as the image lookup on the next line, or
        ' the text and icon could disagree.
        tipItem.Text = Localizer.Tip(LayoutState(StatisticsShortControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.StatisticsShort, LayoutState(StatisticsShortControlLayoutItem), IconSize.Small)
        BTN_InformationProgressBars.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_InformationProgressBars.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_InformationProgressBars.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_InformationProgressBars.SuperTip.Items.AddSeparator()
        BTN_InformationProgressBars.SuperTip.Items.Add(tipItem)

    End Sub

    ''' <summary>
    ''' The language settings button follows the same pattern, with
    ''' LanguageSettingsControlLayoutItem and ControlTypes.LanguageSet.
    ''' </summary>
    Private Sub SetLanguageSettingsToolTips()
        Dim key As String = "LanguageSettingsModule"

        If BTN_LanguageSettings.SuperTip Is Nothing Then
            BTN_LanguageSettings.SuperTip = New SuperToolTip()
        Else
            BTN_LanguageSettings.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        tipItem.Text = Localizer.Tip(LayoutState(LanguageSettingsControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.LanguageSet, LayoutState(LanguageSettingsControlLayoutItem), IconSize.Small)
        BTN_LanguageSettings.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_LanguageSettings.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_LanguageSettings.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_LanguageSettings.SuperTip.Items.AddSeparator()
        BTN_LanguageSettings.SuperTip.Items.Add(tipItem)
    End Sub

    ''' <summary>
    ''' The skill settings button uses SkillSettingsControlLayoutItem for its state and
    ''' ControlTypes.SkillSet for its icon.
    ''' </summary>
    Private Sub SetSkillSettingsToolTips()
        Dim key As String = "SkillSettingsModule"

        If BTN_SkillSettings.SuperTip Is Nothing Then
            BTN_SkillSettings.SuperTip = New SuperToolTip()
        Else
            BTN_SkillSettings.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        tipItem.Text = Localizer.Tip(LayoutState(SkillSettingsControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.SkillSet, LayoutState(SkillSettingsControlLayoutItem), IconSize.Small)
        BTN_SkillSettings.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_SkillSettings.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_SkillSettings.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_SkillSettings.SuperTip.Items.AddSeparator()
        BTN_SkillSettings.SuperTip.Items.Add(tipItem)

    End Sub

    ''' <summary>
    ''' The extended switchboard button reads ExtendedPhoneCallSwitchBoardLayoutItem and takes its
    ''' icon from ControlTypes.SwitchBoard.
    ''' </summary>
    Private Sub SetControlExtendedPhoneCallSwitchBoardToolTips()
        Dim key As String = "PhoneCallSwitchBoardModule"

        If BTN_ExtendedPhoneCallSwitchBoard.SuperTip Is Nothing Then
            BTN_ExtendedPhoneCallSwitchBoard.SuperTip = New SuperToolTip()
        Else
            BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        tipItem.Text = Localizer.Tip(LayoutState(ExtendedPhoneCallSwitchBoardLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.SwitchBoard, LayoutState(ExtendedPhoneCallSwitchBoardLayoutItem), IconSize.Small)
        BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.AddSeparator()
        BTN_ExtendedPhoneCallSwitchBoard.SuperTip.Items.Add(tipItem)
    End Sub

    ''' <summary>
    ''' The softphone button's tip depends on SoftPhoneControlLayoutItem and ControlTypes.SoftPhone.
    ''' </summary>
    Private Sub SetSoftPhoneToolTips()
        Dim key As String = "SoftphoneModule"

        If BTN_SoftPhone.SuperTip Is Nothing Then
            BTN_SoftPhone.SuperTip = New SuperToolTip()
        Else
            BTN_SoftPhone.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        tipItem.Text = Localizer.Tip(LayoutState(SoftPhoneControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.SoftPhone, LayoutState(SoftPhoneControlLayoutItem), IconSize.Small)
        BTN_SoftPhone.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_SoftPhone.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_SoftPhone.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_SoftPhone.SuperTip.Items.AddSeparator()
        BTN_SoftPhone.SuperTip.Items.Add(tipItem)

    End Sub


    ''' <summary>
    ''' The internal chat button pairs InternalChatLayoutItem with ControlTypes.InternalChat under
    ''' the key "InternalChatModule".
    ''' </summary>
    Private Sub SetInternalChatToolTips()
        Dim key As String = "InternalChatModule"

        If BTN_InternalChat.SuperTip Is Nothing Then
            BTN_InternalChat.SuperTip = New SuperToolTip()
        Else
            BTN_InternalChat.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        tipItem.Text = Localizer.Tip(LayoutState(InternalChatLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.InternalChat, LayoutState(InternalChatLayoutItem), IconSize.Small)
        BTN_InternalChat.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_InternalChat.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_InternalChat.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_InternalChat.SuperTip.Items.AddSeparator()
        BTN_InternalChat.SuperTip.Items.Add(tipItem)

    End Sub

    ''' <summary>
    ''' The browser button's tip is built from BrowserControlLayoutItem and ControlTypes.Browser
    ''' under the key "BrowserModule".
    ''' </summary>
    Private Sub SetBrowserToolTips()
        Dim key As String = "BrowserModule"

        If BTN_Browser.SuperTip Is Nothing Then
            BTN_Browser.SuperTip = New SuperToolTip()
        Else
            BTN_Browser.SuperTip.Items.Clear()
        End If

        Dim tipItem As New ToolTipItem()
        tipItem.Text = Localizer.Tip(LayoutState(BrowserControlLayoutItem).ToString()).Replace("%1%", Localizer.Tip(key))
        tipItem.Image = AgentImageManager.GetImage(ControlTypes.Browser, LayoutState(BrowserControlLayoutItem), IconSize.Small)
        BTN_Browser.SuperTip.Items.AddTitle(Localizer.Tip(key))
        BTN_Browser.SuperTip.Items.Add(Localizer.Tip("ButtonActionDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_Browser.SuperTip.Items.Add(Localizer.Tip("ButtonLayoutDescription").Replace("%1%", Localizer.Tip(key)))
        BTN_Browser.SuperTip.Items.AddSeparator()
        ' The state item goes last here too, so every button's tip ends with its current layout
        ' state beneath the separator.
        BTN_Browser.SuperTip.Items.Add(tipItem)

    End Sub

#End Region

End Class
