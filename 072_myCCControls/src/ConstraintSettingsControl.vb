' Designer-generated partial user control for editing skill constraint settings, including warning
' and deny thresholds on the average web chat wait time. The constructor takes an ACD flag and a
' constraints value, and the Constraints property exposes that value afterwards. SetUI localizes
' the column headings and uses the ACD flag to decide which channel headings appear.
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

    ''' <summary>
    ''' Ten TimeSpanEdit editors in warning/deny pairs, one pair each for pause, wrap-up, logout,
    ''' skill change and language change, all judged against the average web chat wait time.
    ''' </summary>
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

    Dim HasChanges As Boolean
    ''' <summary>
    ''' Set only in the constructor; SetUI reads it to show or hide the e-mail, web chat and fax
    ''' headings.
    ''' </summary>
    Dim IsACD As Boolean

    ''' <summary>
    ''' Backing field for Constraints; both the constructor and the property setter replace it as a
    ''' whole.
    ''' </summary>
    Dim _Constraints As Struct_SkillConstraints

    ''' <summary>
    ''' InitializeComponent runs first so the designer controls exist before the flag and
    ''' constraints are stored.
    ''' </summary>
    Public Sub New(IsACD As Boolean, Constraints As Struct_SkillConstraints)
        InitializeComponent()
        ' Me is required because the parameter has the same name as the field.
        Me.IsACD = IsACD
        _Constraints = Constraints
    End Sub

    ''' <summary>
    ''' Returns whatever the constructor or the last set stored, with no checks on the value.
    ''' </summary>
    Public Property Constraints As Struct_SkillConstraints
        Get
            Return _Constraints
        End Get
        Set(value As Struct_SkillConstraints)
            _Constraints = value
        End Set
    End Property

    ''' <summary>
    ''' Puts the localized column headings in place. The e-mail, web chat and fax headings show only
    ''' in ACD mode, like their editors.
    ''' </summary>
    Private Sub SetUI()
        AgentHitsIf.Text = wellevex.Localization.Localizer.Localize("AgentHitsIf")
        CallRateHitsIf.Text = wellevex.Localization.Localizer.Localize("CallRateHitsIf")
        CallWaitTimeHitsIf.Text = wellevex.Localization.Localizer.Localize("CallWaitTimeHitsIf")
        EMailRateHitsIf.Text = wellevex.Localization.Localizer.Localize("EMailRateHitsIf")
        EMailWaitTimeHitsIf.Text = wellevex.Localization.Localizer.Localize("EMailWaitTimeHitsIf")
        WebChatRateHitsIf.Text = wellevex.Localization.Localizer.Localize("WebChatRateHitsIf")
        WebChatWaitTimeHitsIf.Text = wellevex.Localization.Localizer.Localize("WebChatWaitTimeHitsIf")
        FaxRateHitsIf.Text = wellevex.Localization.Localizer.Localize("FaxRateHitsIf")
        FaxWaitTimeHitsIf.Text = wellevex.Localization.Localizer.Localize("FaxWaitTimeHitsIf")
        ' With IsACD False, these six headings are hidden, and the agent and call headings keep
        ' their current visibility.
        EMailRateHitsIf.Visible = IsACD
        EMailWaitTimeHitsIf.Visible = IsACD
        WebChatRateHitsIf.Visible = IsACD
        WebChatWaitTimeHitsIf.Visible = IsACD
        FaxRateHitsIf.Visible = IsACD
        FaxWaitTimeHitsIf.Visible = IsACD
    End Sub

End Class
