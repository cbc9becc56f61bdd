' Declares, as WithEvents fields, the notify icon, bar text items, buttons, chat controls, API
' object and splash screen that this partial Agent toolbar class holds, so that its methods can
' handle their events through Handles clauses.
Imports DevExpress.Data
Imports DevExpress.LookAndFeel
Imports wellevex.Agent

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar
    Implements myCCControls.IUITranslation

    Friend WithEvents NotifyIcon As System.Windows.Forms.NotifyIcon
    Friend WithEvents Agents_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents Conversations_BarText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents StandardButtonsLayoutControl As myCCControls.ButtonPanelControl
    Friend WithEvents BTN_Find As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Activity As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_InternalChat As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_MicrophoneMute As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Wrapup As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_AcceptPhoneCall As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_Record As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTN_AcceptTextbasedContact As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents DefaultLookAndFeel1 As DevExpress.LookAndFeel.DefaultLookAndFeel

    ''' <summary>
    ''' API and SplashScreen get their objects from field initializers, so each exists as soon as an
    ''' Agent is constructed. Assigning another instance to either field moves any Handles-bound
    ''' handlers to the new object.
    ''' </summary>
    Private WithEvents API As New wellevex.Agent.AgentAPI
    Private WithEvents SplashScreen As New SplashScreen
    Friend WithEvents InternalChatControl As myCCControls.InternalChatControl
    Friend WithEvents InternalChatLayoutItem As myCCControls.myCCLayoutControlItem

End Class
