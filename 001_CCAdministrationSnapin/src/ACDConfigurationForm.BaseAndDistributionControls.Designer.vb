Partial Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents ConfigurationTabControl As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents BaseConfigTAB As DevExpress.XtraTab.XtraTabPage

    Friend WithEvents MaxCallsWaitingIsPercentageCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Call_UsePinKnownAgentCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents Call_UseKnownAgentCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BusinessHoursTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ConstraintsTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents ClassificationTabPage As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AddClassificationSimpleButton As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ClassificationListBoxControl As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents UseCallClassificationCheckEdit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents BTNCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents BTNSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents QuickPickAllowedCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents HolidayTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents Call_AfterworkE As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Call_SpecialE As DevExpress.XtraEditors.GroupControl
    Friend WithEvents Call_KnownAgentE As DevExpress.XtraEditors.GroupControl
    Friend WithEvents MaxCallsWaitingLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MaxCallsWaitingValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Call_KnownAgentAlternateLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Call_KnownAgentAlternateValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents Call_AgentSearchTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Call_WarnHandlingTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Call_MaxHandlingTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Call_SignalingTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Call_WrapupTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MaxWaitTimeLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WaitTimeThresholdLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents ClassificationValueTextEdit As DevExpress.XtraEditors.TextEdit
    Friend WithEvents BasicsGB As DevExpress.XtraEditors.GroupControl
    Friend WithEvents CallRecordingTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents CallRecordingCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents ManualRecordingCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents AgentsTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents AgentsListBox As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents AllAgentsCB As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents DistributionTAB As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents EscalationDelayPercentValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EscalationDelayPercentLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EscalationDelayLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MinSkillQualificationLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents MinLanguageQualificationLabel As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EscalationGB As DevExpress.XtraEditors.GroupControl
    Friend WithEvents EscalateBySkillCheckBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EscalateByLanguageCheckBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EscalateSeperatlyCheckBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EscalateLanguageFirstCheckBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents EscalationLongestWaitingCallLBL As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EscalationDelayNumberWaitingCalls As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EscalationDelayNumberLBL As DevExpress.XtraEditors.LabelControl
End Class
