Imports DevExpress.XtraEditors

Partial Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents PauseDenyAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents WrapupWarningAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents WrapupDenyAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LogoutWarningAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents SkillChangeWarningAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents SkillChangeDenyAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LanguageChangeWarningAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LanguageChangeDenyAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LogoutDenyAVGFaxWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents PauseWarningAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents PauseDenyAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents WrapupWarningAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents WrapupDenyAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LogoutWarningAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LogoutDenyAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents SkillChangeWarningAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents SkillChangeDenyAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LanguageChangeWarningAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LanguageChangeDenyAVGCallWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents PauseWarningAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents PauseDenyAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents WrapupWarningAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents WrapupDenyAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LogoutWarningAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LogoutDenyAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents SkillChangeWarningAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents SkillChangeDenyAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LanguageChangeWarningAVGEMailWaitTimeThresholdValue As TimeSpanEdit
    Friend WithEvents LanguageChangeDenyAVGEMailWaitTimeThresholdValue As TimeSpanEdit
End Class
