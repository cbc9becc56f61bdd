Partial Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents LogoutWarningFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeDenyFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents FaxWaitTimeHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents FaxRateHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SkillChangeDenyFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupDenyFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupWarningFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseDenyFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseWarningFaxRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SkillChangeWarningEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutDenyEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeWarningEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutWarningEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeDenyEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents EMailWaitTimeHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents EMailRateHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SkillChangeDenyEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupDenyEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupWarningEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseDenyEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseWarningEMailRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents SkillChangeWarningWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutDenyWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeWarningWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LogoutWarningWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LanguageChangeDenyWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WebChatWaitTimeHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents WebChatRateHitsIf As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SkillChangeDenyWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupDenyWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseWarningWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents WrapupWarningWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseDenyWebChatRateThresholdValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents PauseWarningAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
End Class
