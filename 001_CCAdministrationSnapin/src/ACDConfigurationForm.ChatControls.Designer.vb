Imports myCCControls
Imports Microsoft.ManagementConsole
Imports ClientAPI.Info.ACD
Imports DevExpress.XtraBars

Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents EMail_WarnHandlingTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents EMail_WrapupTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents EMail_ReprioTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents EMail_VIPReplaceTimeValue As myCCControls.TimeSpanEdit

    Friend WithEvents Fax_AgentSearchTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Fax_MaxHandlingTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Fax_WarnHandlingTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Fax_SignalingTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents FAXWrapupTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Fax_ReprioTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Fax_VIPReplaceTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents EscalationDelayValue As myCCControls.TimeSpanEdit

    Friend WithEvents WebChatDistributionFeatures As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Chat_SupportedCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Chat_TabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents WebChatAnswereTemplates As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Chat_WarnHandlingTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Chat_SignallingTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Chat_MaxHandlingTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Chat_SignallingTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Chat_MaxHandlingTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Chat_WarnHandlingTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents UseWebChatClassificationCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ClassificationMandatoryCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AnyClassificationPermittedCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Chat_TabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents WebChatConfigurationTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents WebChatTemplatesTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Chat_KnownAgentGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Chat_AgentSearchTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Chat_AgentSearchTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Chat_KnownAgentAlternateLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Chat_KnownAgentAlternateValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Chat_UseKnownAgentCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Chat_UsePinKnownAgentCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Chat_PriorityGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Chat_VIPReplaceTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Chat_ReprioTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Chat_PriorityValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Chat_VIPReplaceTimeLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Chat_PriorityLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Chat_ReprioTimeLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Chat_WrapupGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Chat_WrapupTimeValue As myCCControls.TimeSpanEdit
    Friend WithEvents Chat_WrapupRadioGroup As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents Chat_WrapupTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents OptionsGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents PhoneCallTab As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PhoneCallGroup As DevExpress.XtraEditors.GroupControl
    Friend WithEvents DistributionStrategyCTRL As myCCControls.DistributionStrategyBaseControl
    Friend WithEvents ClassificationPopupMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents DeleteClassificationBarButtonItem As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ClassificationBarManager As DevExpress.XtraBars.BarManager
    Friend WithEvents ClassificationBarDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ClassificationBarDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ClassificationBarDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ClassificationBarDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents ClassificationOnManualConversations As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents OpenHourCalendar As myCCControls.CalendarControl
    Friend WithEvents ConstraintCalendar As myCCControls.CalendarControl_ACDConstraints

    Friend WithEvents EMailAutoAnswerBoilerPlateConfigurator As myCCControls.AutoAnswerBoilerPlateConfigurator
    Friend WithEvents FaxAutoAnswerBoilerPlateConfigurator As myCCControls.AutoAnswerBoilerPlateConfigurator
    Friend WithEvents WebChatAutoAnswerBoilerPlateConfigurator As myCCControls.AutoAnswerBoilerPlateConfigurator

End Class
