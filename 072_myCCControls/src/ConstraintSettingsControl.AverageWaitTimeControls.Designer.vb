Imports DevExpress.XtraEditors

Partial Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents PauseDenyAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupWarningAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupDenyAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutWarningAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeWarningAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeDenyAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeWarningAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeDenyAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutDenyAVGFaxWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents PauseWarningAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents PauseDenyAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupWarningAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupDenyAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutWarningAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutDenyAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeWarningAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeDenyAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeWarningAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeDenyAVGCallWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents PauseWarningAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents PauseDenyAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupWarningAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupDenyAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutWarningAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutDenyAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeWarningAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeDenyAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeWarningAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeDenyAVGEMailWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
End Class
