Partial Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.BarManager = New DevExpress.XtraBars.BarManager()
        Me.StatusBar = New DevExpress.XtraBars.Bar()
        Me.ICON_SoftphoneState_Statusbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.ICON_ServerState_Statusbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.ICON_SupervisorState_Statusbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BTN_Activity_Statusbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BTN_Wrapup_Statusbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BTN_AcceptPhoneCall_Statusbar = New DevExpress.XtraBars.BarButtonItem()
        Me.BTN_Record_Statusbar = New DevExpress.XtraBars.BarButtonItem()
        Me.BTN_AcceptTextbasedContact_Statusbar = New DevExpress.XtraBars.BarButtonItem()
        Me.BTN_MicrophoneMute_Statusbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.BTN_Logoff_Statusbar = New DevExpress.XtraBars.BarLargeButtonItem()
        Me.Agents_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.AgentsInConversation_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.AgentsSignalled_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.AgentsUnavailable_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.AgentsLoggedin_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.Conversations_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.ConnectedContacts_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.SignalledContacts_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.WaitingContacts_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.AllContacts_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.LongestWaiting_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.Efficiency_BarText = New DevExpress.XtraBars.BarStaticItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ControlsArea = New myCCControls.myCCDragDropLayoutControl()
        Me.ControlsLayoutGroup = New DevExpress.XtraLayout.LayoutControlGroup()
        Me.BTN_Charts = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Conversations = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Agents = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Configuration = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_ConversationAttachedData = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Browser = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Reporting = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_SoftPhone = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_ExtendedPhoneCallSwitchBoard = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_ClearLayout = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_OpenLayout = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_LanguageSettings = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_SkillSettings = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Alarms = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_InformationProgressBars = New DevExpress.XtraEditors.SimpleButton()
        Me.TaskbarManager = New DevExpress.Utils.Taskbar.TaskbarAssistant()
        Me.InfoPopup = New DevExpress.XtraBars.Alerter.AlertControl()
        Me.LayoutButtonPanel = New myCCControls.ButtonPanelControl()
        Me.NotifyIcon = New System.Windows.Forms.NotifyIcon()
        Me.StandardButtonsLayoutControl = New myCCControls.ButtonPanelControl()
        Me.BTN_AcceptTextbasedContact = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_AcceptPhoneCall = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Record = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Wrapup = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_MicrophoneMute = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_InternalChat = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Activity = New DevExpress.XtraEditors.SimpleButton()
        Me.BTN_Find = New DevExpress.XtraEditors.SimpleButton()
        Me.DefaultLookAndFeel1 = New DevExpress.LookAndFeel.DefaultLookAndFeel()
        CType(Me.BarManager, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlsArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ControlsLayoutGroup, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager
        '
        Me.BarManager.AllowCustomization = False
        Me.BarManager.AllowMoveBarOnToolbar = False
        Me.BarManager.AllowQuickCustomization = False
        Me.BarManager.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.StatusBar})
        Me.BarManager.DockControls.Add(Me.barDockControlTop)
        Me.BarManager.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager.DockControls.Add(Me.barDockControlRight)
        Me.BarManager.Form = Me
        Me.BarManager.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BTN_Activity_Statusbar, Me.BTN_Wrapup_Statusbar, Me.BTN_MicrophoneMute_Statusbar, Me.BTN_Record_Statusbar, Me.BTN_AcceptPhoneCall_Statusbar, Me.BTN_AcceptTextbasedContact_Statusbar, Me.BTN_Logoff_Statusbar, Me.AgentsInConversation_BarText, Me.LongestWaiting_BarText, Me.AgentsSignalled_BarText, Me.AgentsUnavailable_BarText, Me.AgentsLoggedin_BarText, Me.ConnectedContacts_BarText, Me.SignalledContacts_BarText, Me.WaitingContacts_BarText, Me.AllContacts_BarText, Me.Efficiency_BarText, Me.ICON_SoftphoneState_Statusbar, Me.ICON_ServerState_Statusbar, Me.ICON_SupervisorState_Statusbar, Me.Conversations_BarText, Me.Agents_BarText})
        Me.BarManager.MaxItemId = 27
        Me.BarManager.PopupShowMode = DevExpress.XtraBars.PopupShowMode.Classic
        Me.BarManager.ShowFullMenusAfterDelay = False
        Me.BarManager.StatusBar = Me.StatusBar
        Me.BarManager.UseAltKeyForMenu = False
        Me.BarManager.UseF10KeyForMenu = False
        '
        'StatusBar
        '
        Me.StatusBar.BarName = "Status bar"
        Me.StatusBar.CanDockStyle = DevExpress.XtraBars.BarCanDockStyle.Bottom
        Me.StatusBar.DockCol = 0
        Me.StatusBar.DockRow = 0
        Me.StatusBar.DockStyle = DevExpress.XtraBars.BarDockStyle.Bottom
        Me.StatusBar.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.ICON_SoftphoneState_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.ICON_ServerState_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.ICON_SupervisorState_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Activity_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Wrapup_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_AcceptPhoneCall_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_AcceptTextbasedContact_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_MicrophoneMute_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Record_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.BTN_Logoff_Statusbar), New DevExpress.XtraBars.LinkPersistInfo(Me.Agents_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.AgentsInConversation_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.AgentsSignalled_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.AgentsUnavailable_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.AgentsLoggedin_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.Conversations_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.ConnectedContacts_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.SignalledContacts_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.WaitingContacts_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.AllContacts_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.LongestWaiting_BarText), New DevExpress.XtraBars.LinkPersistInfo(Me.Efficiency_BarText)})
        Me.StatusBar.OptionsBar.AllowQuickCustomization = False
        Me.StatusBar.OptionsBar.AutoPopupMode = DevExpress.XtraBars.BarAutoPopupMode.None
        Me.StatusBar.OptionsBar.DisableClose = True
        Me.StatusBar.OptionsBar.DisableCustomization = True
        Me.StatusBar.OptionsBar.DrawBorder = False
        Me.StatusBar.OptionsBar.DrawDragBorder = False
        Me.StatusBar.OptionsBar.MultiLine = True
        Me.StatusBar.OptionsBar.UseWholeRow = True
        Me.StatusBar.Text = "Status bar"
        '
        'ICON_SoftphoneState_Statusbar
        '
        Me.ICON_SoftphoneState_Statusbar.Id = 21
        Me.ICON_SoftphoneState_Statusbar.Name = "ICON_SoftphoneState_Statusbar"
        '
        'ICON_ServerState_Statusbar
        '
        Me.ICON_ServerState_Statusbar.Id = 22
        Me.ICON_ServerState_Statusbar.Name = "ICON_ServerState_Statusbar"
        '
        'ICON_SupervisorState_Statusbar
        '
        Me.ICON_SupervisorState_Statusbar.Id = 22
        Me.ICON_SupervisorState_Statusbar.Name = "ICON_SupervisorState_Statusbar"
        '
        'BTN_Activity_Statusbar
        '
        Me.BTN_Activity_Statusbar.Id = 0
        Me.BTN_Activity_Statusbar.Name = "BTN_Activity_Statusbar"
        '
        'BTN_Wrapup_Statusbar
        '
        Me.BTN_Wrapup_Statusbar.Id = 3
        Me.BTN_Wrapup_Statusbar.Name = "BTN_Wrapup_Statusbar"
        '
        'BTN_AcceptPhoneCall_Statusbar
        '
        Me.BTN_AcceptPhoneCall_Statusbar.Id = 5
        Me.BTN_AcceptPhoneCall_Statusbar.Name = "BTN_AcceptPhoneCall_Statusbar"
        '
        'BTN_Record_Statusbar
        '
        Me.BTN_Record_Statusbar.Id = 5
        Me.BTN_Record_Statusbar.Name = "BTN_Record_Statusbar"
        '
        'BTN_AcceptTextbasedContact_Statusbar
        '
        Me.BTN_AcceptTextbasedContact_Statusbar.Id = 6
        Me.BTN_AcceptTextbasedContact_Statusbar.Name = "BTN_AcceptTextbasedContact_Statusbar"
        '
        'BTN_MicrophoneMute_Statusbar
        '
        Me.BTN_MicrophoneMute_Statusbar.Id = 4
        Me.BTN_MicrophoneMute_Statusbar.Name = "BTN_MicrophoneMute_Statusbar"
        '
        'BTN_Logoff_Statusbar
        '
        Me.BTN_Logoff_Statusbar.Id = 26
        Me.BTN_Logoff_Statusbar.Name = "BTN_Logoff_Statusbar"
        '
        'Agents_BarText
        '
        Me.Agents_BarText.Caption = "Agents:"
        Me.Agents_BarText.Id = 24
        Me.Agents_BarText.Name = "Agents_BarText"
        '
        'AgentsInConversation_BarText
        '
        Me.AgentsInConversation_BarText.Caption = "AgentsInConversation_BarText"
        Me.AgentsInConversation_BarText.Id = 7
        Me.AgentsInConversation_BarText.Name = "AgentsInConversation_BarText"
        '
        'AgentsSignalled_BarText
        '
        Me.AgentsSignalled_BarText.Caption = "AgentsSignalled_BarText"
        Me.AgentsSignalled_BarText.Id = 9
        Me.AgentsSignalled_BarText.Name = "AgentsSignalled_BarText"
        '
        'AgentsUnavailable_BarText
        '
        Me.AgentsUnavailable_BarText.Caption = "AgentsUnavailable_BarText"
        Me.AgentsUnavailable_BarText.Id = 10
        Me.AgentsUnavailable_BarText.Name = "AgentsUnavailable_BarText"
        '
        'AgentsLoggedin_BarText
        '
        Me.AgentsLoggedin_BarText.Caption = "AgentsLoggedin_BarText"
        Me.AgentsLoggedin_BarText.Id = 11
        Me.AgentsLoggedin_BarText.Name = "AgentsLoggedin_BarText"
        '
        'Conversations_BarText
        '
        Me.Conversations_BarText.Caption = "Conversations:"
        Me.Conversations_BarText.Id = 23
        Me.Conversations_BarText.Name = "Conversations_BarText"
        '
        'ConnectedContacts_BarText
        '
        Me.ConnectedContacts_BarText.Caption = "ConnectedContacts_BarText"
        Me.ConnectedContacts_BarText.Id = 17
        Me.ConnectedContacts_BarText.Name = "ConnectedContacts_BarText"
        '
        'SignalledContacts_BarText
        '
        Me.SignalledContacts_BarText.Caption = "SignalledContacts_BarText"
        Me.SignalledContacts_BarText.Id = 13
        Me.SignalledContacts_BarText.Name = "SignalledContacts_BarText"
        '
        'WaitingContacts_BarText
        '
        Me.WaitingContacts_BarText.Caption = "WaitingContacts_BarText"
        Me.WaitingContacts_BarText.Id = 14
        Me.WaitingContacts_BarText.Name = "WaitingContacts_BarText"
        '
        'AllContacts_BarText
        '
        Me.AllContacts_BarText.Caption = "AllContacts_BarText"
        Me.AllContacts_BarText.Id = 15
        Me.AllContacts_BarText.Name = "AllContacts_BarText"
        '
        'LongestWaiting_BarText
        '
        Me.LongestWaiting_BarText.Caption = "LongestWaitingContact_BarText"
        Me.LongestWaiting_BarText.Id = 8
        Me.LongestWaiting_BarText.Name = "LongestWaiting_BarText"
        '
        'Efficiency_BarText
        '
        Me.Efficiency_BarText.Caption = "Efficiency_BarText"
        Me.Efficiency_BarText.Id = 16
        Me.Efficiency_BarText.Name = "Efficiency_BarText"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Manager = Me.BarManager
        Me.barDockControlTop.Size = New System.Drawing.Size(940, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 435)
        Me.barDockControlBottom.Manager = Me.BarManager
        Me.barDockControlBottom.Size = New System.Drawing.Size(940, 46)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Manager = Me.BarManager
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 435)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(940, 0)
        Me.barDockControlRight.Manager = Me.BarManager
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 435)
        '
        'ControlsArea
        '
        Me.ControlsArea.AllowDrop = True
        Me.ControlsArea.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ControlsArea.BackColor = System.Drawing.Color.Transparent
        Me.ControlsArea.Cursor = System.Windows.Forms.Cursors.Default
        Me.ControlsArea.Location = New System.Drawing.Point(0, 34)
        Me.ControlsArea.Margin = New System.Windows.Forms.Padding(0)
        Me.ControlsArea.Name = "ControlsArea"
        Me.ControlsArea.DragItem = Nothing
        Me.ControlsArea.OptionsCustomizationForm.DesignTimeCustomizationFormPositionAndSize = New System.Drawing.Rectangle(640, 232, 250, 350)
        Me.ControlsArea.OptionsCustomizationForm.ShowPropertyGrid = True
        Me.ControlsArea.Root = Me.ControlsLayoutGroup
        Me.ControlsArea.Size = New System.Drawing.Size(940, 397)
        Me.ControlsArea.TabIndex = 53
        Me.ControlsArea.Text = "LayoutControl1"
        '
        'ControlsLayoutGroup
        '
        Me.ControlsLayoutGroup.CustomizationFormText = "Root"
        Me.ControlsLayoutGroup.EnableIndentsWithoutBorders = DevExpress.Utils.DefaultBoolean.[True]
        Me.ControlsLayoutGroup.GroupBordersVisible = False
        Me.ControlsLayoutGroup.Name = "Root"
        Me.ControlsLayoutGroup.Padding = New DevExpress.XtraLayout.Utils.Padding(0, 0, 0, 0)
        Me.ControlsLayoutGroup.Size = New System.Drawing.Size(940, 397)
        '
        'BTN_Charts
        '
        Me.BTN_Charts.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Charts.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Charts.Location = New System.Drawing.Point(398, 1)
        Me.BTN_Charts.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Charts.Name = "BTN_Charts"
        Me.BTN_Charts.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Charts.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Charts.TabIndex = 63
        '
        'BTN_Conversations
        '
        Me.BTN_Conversations.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_Conversations.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Conversations.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Conversations.Location = New System.Drawing.Point(761, 1)
        Me.BTN_Conversations.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Conversations.Name = "BTN_Conversations"
        Me.BTN_Conversations.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Conversations.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Conversations.TabIndex = 68
        '
        'BTN_Agents
        '
        Me.BTN_Agents.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_Agents.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Agents.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Agents.Location = New System.Drawing.Point(728, 1)
        Me.BTN_Agents.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Agents.Name = "BTN_Agents"
        Me.BTN_Agents.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Agents.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Agents.TabIndex = 73
        '
        'BTN_Configuration
        '
        Me.BTN_Configuration.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_Configuration.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Configuration.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Configuration.Location = New System.Drawing.Point(530, 1)
        Me.BTN_Configuration.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Configuration.Name = "BTN_Configuration"
        Me.BTN_Configuration.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Configuration.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Configuration.TabIndex = 78
        '
        'BTN_ConversationAttachedData
        '
        Me.BTN_ConversationAttachedData.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_ConversationAttachedData.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_ConversationAttachedData.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_ConversationAttachedData.Location = New System.Drawing.Point(695, 1)
        Me.BTN_ConversationAttachedData.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_ConversationAttachedData.Name = "BTN_ConversationAttachedData"
        Me.BTN_ConversationAttachedData.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_ConversationAttachedData.Size = New System.Drawing.Size(32, 32)
        Me.BTN_ConversationAttachedData.TabIndex = 83
        '
        'BTN_Browser
        '
        Me.BTN_Browser.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_Browser.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Browser.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Browser.Location = New System.Drawing.Point(629, 1)
        Me.BTN_Browser.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Browser.Name = "BTN_Browser"
        Me.BTN_Browser.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Browser.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Browser.TabIndex = 88
        '
        'BTN_Reporting
        '
        Me.BTN_Reporting.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_Reporting.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Reporting.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Reporting.Location = New System.Drawing.Point(366, 0)
        Me.BTN_Reporting.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Reporting.Name = "BTN_Reporting"
        Me.BTN_Reporting.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Reporting.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Reporting.TabIndex = 91
        '
        'BTN_SoftPhone
        '
        Me.BTN_SoftPhone.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_SoftPhone.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_SoftPhone.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_SoftPhone.Location = New System.Drawing.Point(464, 1)
        Me.BTN_SoftPhone.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_SoftPhone.Name = "BTN_SoftPhone"
        Me.BTN_SoftPhone.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_SoftPhone.Size = New System.Drawing.Size(32, 32)
        Me.BTN_SoftPhone.TabIndex = 96
        '
        'BTN_ExtendedPhoneCallSwitchBoard
        '
        Me.BTN_ExtendedPhoneCallSwitchBoard.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_ExtendedPhoneCallSwitchBoard.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_ExtendedPhoneCallSwitchBoard.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_ExtendedPhoneCallSwitchBoard.Location = New System.Drawing.Point(497, 1)
        Me.BTN_ExtendedPhoneCallSwitchBoard.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_ExtendedPhoneCallSwitchBoard.Name = "BTN_ExtendedPhoneCallSwitchBoard"
        Me.BTN_ExtendedPhoneCallSwitchBoard.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_ExtendedPhoneCallSwitchBoard.Size = New System.Drawing.Size(32, 32)
        Me.BTN_ExtendedPhoneCallSwitchBoard.TabIndex = 95
        '
        'BTN_ClearLayout
        '
        Me.BTN_ClearLayout.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_ClearLayout.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_ClearLayout.Location = New System.Drawing.Point(794, 1)
        Me.BTN_ClearLayout.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_ClearLayout.Name = "BTN_ClearLayout"
        Me.BTN_ClearLayout.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_ClearLayout.Size = New System.Drawing.Size(32, 32)
        Me.BTN_ClearLayout.TabIndex = 94
        '
        'BTN_OpenLayout
        '
        Me.BTN_OpenLayout.Location = New System.Drawing.Point(0, 0)
        Me.BTN_OpenLayout.Name = "BTN_OpenLayout"
        Me.BTN_OpenLayout.Size = New System.Drawing.Size(75, 23)
        Me.BTN_OpenLayout.TabIndex = 0
        '
        'BTN_LanguageSettings
        '
        Me.BTN_LanguageSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_LanguageSettings.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_LanguageSettings.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_LanguageSettings.Location = New System.Drawing.Point(563, 1)
        Me.BTN_LanguageSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_LanguageSettings.Name = "BTN_LanguageSettings"
        Me.BTN_LanguageSettings.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_LanguageSettings.Size = New System.Drawing.Size(32, 32)
        Me.BTN_LanguageSettings.TabIndex = 93
        '
        'BTN_SkillSettings
        '
        Me.BTN_SkillSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_SkillSettings.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_SkillSettings.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_SkillSettings.Location = New System.Drawing.Point(596, 1)
        Me.BTN_SkillSettings.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_SkillSettings.Name = "BTN_SkillSettings"
        Me.BTN_SkillSettings.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_SkillSettings.Size = New System.Drawing.Size(32, 32)
        Me.BTN_SkillSettings.TabIndex = 92
        '
        'BTN_Alarms
        '
        Me.BTN_Alarms.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_Alarms.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Alarms.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Alarms.Location = New System.Drawing.Point(662, 1)
        Me.BTN_Alarms.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Alarms.Name = "BTN_Alarms"
        Me.BTN_Alarms.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Alarms.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Alarms.TabIndex = 90
        '
        'BTN_InformationProgressBars
        '
        Me.BTN_InformationProgressBars.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.BTN_InformationProgressBars.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_InformationProgressBars.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_InformationProgressBars.Location = New System.Drawing.Point(431, 1)
        Me.BTN_InformationProgressBars.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_InformationProgressBars.Name = "BTN_InformationProgressBars"
        Me.BTN_InformationProgressBars.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_InformationProgressBars.Size = New System.Drawing.Size(32, 32)
        Me.BTN_InformationProgressBars.TabIndex = 89
        '
        'TaskbarManager
        '
        Me.TaskbarManager.ParentControl = Me
        '
        'LayoutButtonPanel
        '
        Me.LayoutButtonPanel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LayoutButtonPanel.Location = New System.Drawing.Point(219, 0)
        Me.LayoutButtonPanel.Name = "LayoutButtonPanel"
        Me.LayoutButtonPanel.Size = New System.Drawing.Size(720, 34)
        Me.LayoutButtonPanel.TabIndex = 102
        '
        'NotifyIcon
        '
        Me.NotifyIcon.Text = "NotifyIcon"
        Me.NotifyIcon.Visible = True
        '
        'StandardButtonsLayoutControl
        '
        Me.StandardButtonsLayoutControl.Location = New System.Drawing.Point(1, 0)
        Me.StandardButtonsLayoutControl.Name = "StandardButtonsLayoutControl"
        Me.StandardButtonsLayoutControl.Size = New System.Drawing.Size(212, 34)
        Me.StandardButtonsLayoutControl.TabIndex = 107
        '
        'BTN_AcceptTextbasedContact
        '
        Me.BTN_AcceptTextbasedContact.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_AcceptTextbasedContact.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_AcceptTextbasedContact.Location = New System.Drawing.Point(98, 1)
        Me.BTN_AcceptTextbasedContact.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_AcceptTextbasedContact.Name = "BTN_AcceptTextbasedContact"
        Me.BTN_AcceptTextbasedContact.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_AcceptTextbasedContact.Size = New System.Drawing.Size(32, 32)
        Me.BTN_AcceptTextbasedContact.TabIndex = 48
        '
        'BTN_AcceptPhoneCall
        '
        Me.BTN_AcceptPhoneCall.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_AcceptPhoneCall.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_AcceptPhoneCall.Location = New System.Drawing.Point(66, 1)
        Me.BTN_AcceptPhoneCall.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_AcceptPhoneCall.Name = "BTN_AcceptPhoneCall"
        Me.BTN_AcceptPhoneCall.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_AcceptPhoneCall.Size = New System.Drawing.Size(32, 32)
        Me.BTN_AcceptPhoneCall.TabIndex = 43
        '
        'BTN_Record
        '
        Me.BTN_Record.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Record.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Record.Location = New System.Drawing.Point(164, 1)
        Me.BTN_Record.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Record.Name = "BTN_Record"
        Me.BTN_Record.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Record.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Record.TabIndex = 18
        '
        'BTN_Wrapup
        '
        Me.BTN_Wrapup.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Wrapup.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Wrapup.Location = New System.Drawing.Point(34, 1)
        Me.BTN_Wrapup.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Wrapup.Name = "BTN_Wrapup"
        Me.BTN_Wrapup.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Wrapup.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Wrapup.TabIndex = 18
        '
        'BTN_MicrophoneMute
        '
        Me.BTN_MicrophoneMute.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_MicrophoneMute.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_MicrophoneMute.Location = New System.Drawing.Point(130, 1)
        Me.BTN_MicrophoneMute.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_MicrophoneMute.Name = "BTN_MicrophoneMute"
        Me.BTN_MicrophoneMute.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_MicrophoneMute.Size = New System.Drawing.Size(32, 32)
        Me.BTN_MicrophoneMute.TabIndex = 17
        '
        'BTN_InternalChat
        '
        Me.BTN_InternalChat.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_InternalChat.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_InternalChat.Location = New System.Drawing.Point(162, 1)
        Me.BTN_InternalChat.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_InternalChat.Name = "BTN_InternalChat"
        Me.BTN_InternalChat.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_InternalChat.Size = New System.Drawing.Size(32, 32)
        Me.BTN_InternalChat.TabIndex = 97
        '
        'BTN_Activity
        '
        Me.BTN_Activity.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Activity.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Activity.Location = New System.Drawing.Point(2, 1)
        Me.BTN_Activity.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Activity.Name = "BTN_Activity"
        Me.BTN_Activity.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Activity.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Activity.TabIndex = 16
        '
        'BTN_Find
        '
        Me.BTN_Find.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.BTN_Find.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.BTN_Find.Location = New System.Drawing.Point(194, 1)
        Me.BTN_Find.Margin = New System.Windows.Forms.Padding(0)
        Me.BTN_Find.Name = "BTN_Find"
        Me.BTN_Find.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.[False]
        Me.BTN_Find.Size = New System.Drawing.Size(32, 32)
        Me.BTN_Find.TabIndex = 107
        '
        'Agent
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(940, 481)
        Me.Controls.Add(Me.LayoutButtonPanel)
        Me.Controls.Add(Me.ControlsArea)
        Me.Controls.Add(Me.StandardButtonsLayoutControl)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "Agent"
        Me.Text = "myCCAgent"
        Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        CType(Me.BarManager, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlsArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ControlsLayoutGroup, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
