Imports DevExpress.XtraSpellChecker
Imports myCCControls.myCCControlsConstants
Imports myCCControls.myCCResources
Imports VellaTo.GeneralDefinitions
Imports DevExpress.Charts.Model

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PauseWarningAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents PauseDenyAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupWarningAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents WrapupDenyAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutWarningAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LogoutDenyAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeWarningAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents SkillChangeDenyAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeWarningAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit
    Friend WithEvents LanguageChangeDenyAVGWebChatWaitTimeThresholdValue As DevExpress.XtraEditors.TimeSpanEdit

    ''' <summary>
    ''' Declared with Dim at class level, so these three fields are Private, unlike the Friend
    ''' controls above. The Boolean fields start as False until code sets them.
    ''' </summary>
    Dim HasChanges As Boolean
    Dim IsACD As Boolean

    ''' <summary>
    ''' This holds the constraint settings as a Struct_SkillConstraints. It sits next to the
    ''' controls that edit it, in the same partial class.
    ''' </summary>
    Dim _Constraints As Struct_SkillConstraints

End Class
