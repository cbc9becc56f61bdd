Partial Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar

    Friend WithEvents BarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents StatusBar As DevExpress.XtraBars.Bar
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BTN_Activity_Statusbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BTN_Logoff_Statusbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BTN_Wrapup_Statusbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BTN_MicrophoneMute_Statusbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BTN_AcceptPhoneCall_Statusbar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_Record_Statusbar As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BTN_AcceptTextbasedContact_Statusbar As DevExpress.XtraBars.BarButtonItem

    Friend WithEvents ControlsArea As myCCControls.myCCDragDropLayoutControl
    Friend WithEvents BTN_Charts As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Conversations As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Agents As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Configuration As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_ConversationAttachedData As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Browser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_InformationProgressBars As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Alarms As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Reporting As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_LanguageSettings As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_SkillSettings As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_ClearLayout As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_OpenLayout As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_ExtendedPhoneCallSwitchBoard As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_SoftPhone As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ControlsLayoutGroup As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents AgentsInConversation_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents LongestWaiting_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents AgentsSignalled_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents AgentsUnavailable_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents AgentsLoggedin_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents SignalledContacts_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents WaitingContacts_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents AllContacts_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Efficiency_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents ConnectedContacts_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents TaskbarManager As DevExpress.Utils.Taskbar.TaskbarAssistant
    Friend WithEvents InfoPopup As DevExpress.XtraBars.Alerter.AlertControl
    Friend WithEvents ICON_SoftphoneState_Statusbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents ICON_ServerState_Statusbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents ICON_SupervisorState_Statusbar As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents LayoutButtonPanel As myCCControls.ButtonPanelControl

End Class
