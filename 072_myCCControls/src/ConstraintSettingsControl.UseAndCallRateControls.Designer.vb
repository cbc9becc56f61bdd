Partial Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents UseLanguageChangeWarning As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UseSkillChangeWarning As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SkillChangeWarningThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SkillChangeWarningCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeWarningThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeWarningCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutDenyCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutDenyThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutWarningCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutWarningThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UseLogoutDeny As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UseLogoutWarning As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LanguageChangeDenyCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeDenyThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents CallWaitTimeHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CallRateHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents AgentHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SkillChangeDenyCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SkillChangeDenyThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupDenyCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupDenyThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupWarningCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupWarningThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseDenyCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseDenyThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseWarningCallRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseWarningThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents UsePauseWarning As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UseLanguageChangeDeny As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UsePauseDeny As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UseWrapupWarning As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UseSkillChangeDeny As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents UseWrapupDeny As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents SkillChangeWarningFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutDenyFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeWarningFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
End Class
