Partial Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.UseLanguageChangeWarning = New DevExpress.XtraEditors.CheckEdit()
        Me.UseSkillChangeWarning = New DevExpress.XtraEditors.CheckEdit()
        Me.SkillChangeWarningThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.SkillChangeWarningCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeWarningThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeWarningCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutDenyCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutDenyThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutWarningCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutWarningThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.UseLogoutDeny = New DevExpress.XtraEditors.CheckEdit()
        Me.UseLogoutWarning = New DevExpress.XtraEditors.CheckEdit()
        Me.LanguageChangeDenyCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeDenyThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.CallWaitTimeHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.CallRateHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.AgentHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.SkillChangeDenyCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.SkillChangeDenyThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupDenyCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupDenyThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupWarningCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupWarningThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseDenyCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseDenyThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseWarningCallRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseWarningThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.UsePauseWarning = New DevExpress.XtraEditors.CheckEdit()
        Me.UseLanguageChangeDeny = New DevExpress.XtraEditors.CheckEdit()
        Me.UsePauseDeny = New DevExpress.XtraEditors.CheckEdit()
        Me.UseWrapupWarning = New DevExpress.XtraEditors.CheckEdit()
        Me.UseSkillChangeDeny = New DevExpress.XtraEditors.CheckEdit()
        Me.UseWrapupDeny = New DevExpress.XtraEditors.CheckEdit()
        Me.SkillChangeWarningFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutDenyFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeWarningFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutWarningFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeDenyFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.FaxWaitTimeHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.FaxRateHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.SkillChangeDenyFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupDenyFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupWarningFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseDenyFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseWarningFaxRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.SkillChangeWarningEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutDenyEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeWarningEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutWarningEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeDenyEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.EMailWaitTimeHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.EMailRateHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.SkillChangeDenyEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupDenyEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupWarningEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseDenyEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseWarningEMailRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.XtraScrollableControl1 = New DevExpress.XtraEditors.XtraScrollableControl()
        Me.SkillChangeWarningWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutDenyWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeWarningWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LogoutWarningWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.LanguageChangeDenyWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WebChatWaitTimeHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.WebChatRateHitsIf = New DevExpress.XtraEditors.LabelControl()
        Me.SkillChangeDenyWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupDenyWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseWarningWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.WrapupWarningWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseDenyWebChatRateThresholdValue = New DevExpress.XtraEditors.TextEdit()
        Me.PauseWarningAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.PauseDenyAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.PauseWarningAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.PauseDenyAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupWarningAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupDenyAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutWarningAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutDenyAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.PauseWarningAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.PauseDenyAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue = New DevExpress.XtraEditors.TimeSpanEdit()
        CType(Me.UseLanguageChangeWarning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseSkillChangeWarning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseLogoutDeny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseLogoutWarning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsePauseWarning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseLanguageChangeDeny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UsePauseDeny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseWrapupWarning.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseSkillChangeDeny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UseWrapupDeny.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.XtraScrollableControl1.SuspendLayout()
        CType(Me.SkillChangeWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'UseLanguageChangeWarning
        '
        Me.UseLanguageChangeWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseLanguageChangeWarning.Location = New System.Drawing.Point(12, 277)
        Me.UseLanguageChangeWarning.Name = "UseLanguageChangeWarning"
        Me.UseLanguageChangeWarning.Properties.AutoWidth = True
        Me.UseLanguageChangeWarning.Properties.Caption = "Sprachwechsel Warnung"
        Me.UseLanguageChangeWarning.Size = New System.Drawing.Size(140, 19)
        Me.UseLanguageChangeWarning.TabIndex = 40
        '
        'UseSkillChangeWarning
        '
        Me.UseSkillChangeWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseSkillChangeWarning.Location = New System.Drawing.Point(13, 231)
        Me.UseSkillChangeWarning.Name = "UseSkillChangeWarning"
        Me.UseSkillChangeWarning.Properties.AutoWidth = True
        Me.UseSkillChangeWarning.Properties.Caption = "Wissenswechsel Warnung"
        Me.UseSkillChangeWarning.Size = New System.Drawing.Size(146, 19)
        Me.UseSkillChangeWarning.TabIndex = 32
        '
        'SkillChangeWarningThresholdValue
        '
        Me.SkillChangeWarningThresholdValue.Location = New System.Drawing.Point(16, 231)
        Me.SkillChangeWarningThresholdValue.Name = "SkillChangeWarningThresholdValue"
        Me.SkillChangeWarningThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningThresholdValue.TabIndex = 101
        '
        'SkillChangeWarningCallRateThresholdValue
        '
        Me.SkillChangeWarningCallRateThresholdValue.Location = New System.Drawing.Point(86, 231)
        Me.SkillChangeWarningCallRateThresholdValue.Name = "SkillChangeWarningCallRateThresholdValue"
        Me.SkillChangeWarningCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningCallRateThresholdValue.TabIndex = 103
        '
        'LanguageChangeWarningThresholdValue
        '
        Me.LanguageChangeWarningThresholdValue.Location = New System.Drawing.Point(16, 277)
        Me.LanguageChangeWarningThresholdValue.Name = "LanguageChangeWarningThresholdValue"
        Me.LanguageChangeWarningThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningThresholdValue.TabIndex = 116
        '
        'LanguageChangeWarningCallRateThresholdValue
        '
        Me.LanguageChangeWarningCallRateThresholdValue.Location = New System.Drawing.Point(86, 277)
        Me.LanguageChangeWarningCallRateThresholdValue.Name = "LanguageChangeWarningCallRateThresholdValue"
        Me.LanguageChangeWarningCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningCallRateThresholdValue.TabIndex = 118
        '
        'LogoutDenyCallRateThresholdValue
        '
        Me.LogoutDenyCallRateThresholdValue.Location = New System.Drawing.Point(86, 206)
        Me.LogoutDenyCallRateThresholdValue.Name = "LogoutDenyCallRateThresholdValue"
        Me.LogoutDenyCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyCallRateThresholdValue.TabIndex = 198
        '
        'LogoutDenyThresholdValue
        '
        Me.LogoutDenyThresholdValue.Location = New System.Drawing.Point(16, 206)
        Me.LogoutDenyThresholdValue.Name = "LogoutDenyThresholdValue"
        Me.LogoutDenyThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyThresholdValue.TabIndex = 196
        '
        'LogoutWarningCallRateThresholdValue
        '
        Me.LogoutWarningCallRateThresholdValue.Location = New System.Drawing.Point(86, 183)
        Me.LogoutWarningCallRateThresholdValue.Name = "LogoutWarningCallRateThresholdValue"
        Me.LogoutWarningCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningCallRateThresholdValue.TabIndex = 192
        '
        'LogoutWarningThresholdValue
        '
        Me.LogoutWarningThresholdValue.Location = New System.Drawing.Point(16, 183)
        Me.LogoutWarningThresholdValue.Name = "LogoutWarningThresholdValue"
        Me.LogoutWarningThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningThresholdValue.TabIndex = 190
        '
        'UseLogoutDeny
        '
        Me.UseLogoutDeny.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseLogoutDeny.Location = New System.Drawing.Point(13, 206)
        Me.UseLogoutDeny.Name = "UseLogoutDeny"
        Me.UseLogoutDeny.Properties.AutoWidth = True
        Me.UseLogoutDeny.Properties.Caption = "Abmeldung Verbot"
        Me.UseLogoutDeny.Size = New System.Drawing.Size(110, 19)
        Me.UseLogoutDeny.TabIndex = 189
        '
        'UseLogoutWarning
        '
        Me.UseLogoutWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseLogoutWarning.Location = New System.Drawing.Point(13, 183)
        Me.UseLogoutWarning.Name = "UseLogoutWarning"
        Me.UseLogoutWarning.Properties.AutoWidth = True
        Me.UseLogoutWarning.Properties.Caption = "Abmeldung Warnung"
        Me.UseLogoutWarning.Size = New System.Drawing.Size(122, 19)
        Me.UseLogoutWarning.TabIndex = 188
        '
        'LanguageChangeDenyCallRateThresholdValue
        '
        Me.LanguageChangeDenyCallRateThresholdValue.Location = New System.Drawing.Point(86, 300)
        Me.LanguageChangeDenyCallRateThresholdValue.Name = "LanguageChangeDenyCallRateThresholdValue"
        Me.LanguageChangeDenyCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyCallRateThresholdValue.TabIndex = 184
        '
        'LanguageChangeDenyThresholdValue
        '
        Me.LanguageChangeDenyThresholdValue.Location = New System.Drawing.Point(16, 300)
        Me.LanguageChangeDenyThresholdValue.Name = "LanguageChangeDenyThresholdValue"
        Me.LanguageChangeDenyThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyThresholdValue.TabIndex = 182
        '
        'CallWaitTimeHitsIf
        '
        Me.CallWaitTimeHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.CallWaitTimeHitsIf.Appearance.Options.UseBackColor = True
        Me.CallWaitTimeHitsIf.Appearance.Options.UseTextOptions = True
        Me.CallWaitTimeHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CallWaitTimeHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.CallWaitTimeHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.CallWaitTimeHitsIf.AutoEllipsis = True
        Me.CallWaitTimeHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.CallWaitTimeHitsIf.Location = New System.Drawing.Point(156, 3)
        Me.CallWaitTimeHitsIf.Name = "CallWaitTimeHitsIf"
        Me.CallWaitTimeHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.CallWaitTimeHitsIf.TabIndex = 181
        Me.CallWaitTimeHitsIf.Text = "Label2"
        '
        'CallRateHitsIf
        '
        Me.CallRateHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.CallRateHitsIf.Appearance.Options.UseBackColor = True
        Me.CallRateHitsIf.Appearance.Options.UseTextOptions = True
        Me.CallRateHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.CallRateHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.CallRateHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.CallRateHitsIf.AutoEllipsis = True
        Me.CallRateHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.CallRateHitsIf.Location = New System.Drawing.Point(86, 3)
        Me.CallRateHitsIf.Name = "CallRateHitsIf"
        Me.CallRateHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.CallRateHitsIf.TabIndex = 180
        Me.CallRateHitsIf.Text = "Label2"
        '
        'AgentHitsIf
        '
        Me.AgentHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.AgentHitsIf.Appearance.Options.UseBackColor = True
        Me.AgentHitsIf.Appearance.Options.UseTextOptions = True
        Me.AgentHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.AgentHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.AgentHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.AgentHitsIf.AutoEllipsis = True
        Me.AgentHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.AgentHitsIf.Location = New System.Drawing.Point(16, 3)
        Me.AgentHitsIf.Name = "AgentHitsIf"
        Me.AgentHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.AgentHitsIf.TabIndex = 179
        Me.AgentHitsIf.Text = "Label2"
        '
        'SkillChangeDenyCallRateThresholdValue
        '
        Me.SkillChangeDenyCallRateThresholdValue.Location = New System.Drawing.Point(86, 254)
        Me.SkillChangeDenyCallRateThresholdValue.Name = "SkillChangeDenyCallRateThresholdValue"
        Me.SkillChangeDenyCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyCallRateThresholdValue.TabIndex = 175
        '
        'SkillChangeDenyThresholdValue
        '
        Me.SkillChangeDenyThresholdValue.Location = New System.Drawing.Point(16, 254)
        Me.SkillChangeDenyThresholdValue.Name = "SkillChangeDenyThresholdValue"
        Me.SkillChangeDenyThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyThresholdValue.TabIndex = 173
        '
        'WrapupDenyCallRateThresholdValue
        '
        Me.WrapupDenyCallRateThresholdValue.Location = New System.Drawing.Point(86, 160)
        Me.WrapupDenyCallRateThresholdValue.Name = "WrapupDenyCallRateThresholdValue"
        Me.WrapupDenyCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyCallRateThresholdValue.TabIndex = 169
        '
        'WrapupDenyThresholdValue
        '
        Me.WrapupDenyThresholdValue.Location = New System.Drawing.Point(16, 160)
        Me.WrapupDenyThresholdValue.Name = "WrapupDenyThresholdValue"
        Me.WrapupDenyThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyThresholdValue.TabIndex = 167
        '
        'WrapupWarningCallRateThresholdValue
        '
        Me.WrapupWarningCallRateThresholdValue.Location = New System.Drawing.Point(86, 136)
        Me.WrapupWarningCallRateThresholdValue.Name = "WrapupWarningCallRateThresholdValue"
        Me.WrapupWarningCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningCallRateThresholdValue.TabIndex = 163
        '
        'WrapupWarningThresholdValue
        '
        Me.WrapupWarningThresholdValue.Location = New System.Drawing.Point(16, 136)
        Me.WrapupWarningThresholdValue.Name = "WrapupWarningThresholdValue"
        Me.WrapupWarningThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningThresholdValue.TabIndex = 161
        '
        'PauseDenyCallRateThresholdValue
        '
        Me.PauseDenyCallRateThresholdValue.Location = New System.Drawing.Point(86, 112)
        Me.PauseDenyCallRateThresholdValue.Name = "PauseDenyCallRateThresholdValue"
        Me.PauseDenyCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyCallRateThresholdValue.TabIndex = 157
        '
        'PauseDenyThresholdValue
        '
        Me.PauseDenyThresholdValue.Location = New System.Drawing.Point(16, 112)
        Me.PauseDenyThresholdValue.Name = "PauseDenyThresholdValue"
        Me.PauseDenyThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyThresholdValue.TabIndex = 155
        '
        'PauseWarningCallRateThresholdValue
        '
        Me.PauseWarningCallRateThresholdValue.Location = New System.Drawing.Point(86, 87)
        Me.PauseWarningCallRateThresholdValue.Name = "PauseWarningCallRateThresholdValue"
        Me.PauseWarningCallRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningCallRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningCallRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningCallRateThresholdValue.TabIndex = 151
        '
        'PauseWarningThresholdValue
        '
        Me.PauseWarningThresholdValue.Location = New System.Drawing.Point(16, 87)
        Me.PauseWarningThresholdValue.Name = "PauseWarningThresholdValue"
        Me.PauseWarningThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningThresholdValue.Properties.Mask.EditMask = "d"
        Me.PauseWarningThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningThresholdValue.TabIndex = 149
        '
        'UsePauseWarning
        '
        Me.UsePauseWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UsePauseWarning.Location = New System.Drawing.Point(13, 87)
        Me.UsePauseWarning.Name = "UsePauseWarning"
        Me.UsePauseWarning.Properties.AutoWidth = True
        Me.UsePauseWarning.Properties.Caption = "Pause Warnung"
        Me.UsePauseWarning.Size = New System.Drawing.Size(98, 19)
        Me.UsePauseWarning.TabIndex = 143
        '
        'UseLanguageChangeDeny
        '
        Me.UseLanguageChangeDeny.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseLanguageChangeDeny.Location = New System.Drawing.Point(12, 300)
        Me.UseLanguageChangeDeny.Name = "UseLanguageChangeDeny"
        Me.UseLanguageChangeDeny.Properties.AutoWidth = True
        Me.UseLanguageChangeDeny.Properties.Caption = "Sprachwechsel Verbot"
        Me.UseLanguageChangeDeny.Size = New System.Drawing.Size(128, 19)
        Me.UseLanguageChangeDeny.TabIndex = 148
        '
        'UsePauseDeny
        '
        Me.UsePauseDeny.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UsePauseDeny.Location = New System.Drawing.Point(13, 112)
        Me.UsePauseDeny.Name = "UsePauseDeny"
        Me.UsePauseDeny.Properties.AutoWidth = True
        Me.UsePauseDeny.Properties.Caption = "Pause Verbot"
        Me.UsePauseDeny.Size = New System.Drawing.Size(86, 19)
        Me.UsePauseDeny.TabIndex = 144
        '
        'UseWrapupWarning
        '
        Me.UseWrapupWarning.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseWrapupWarning.Location = New System.Drawing.Point(13, 136)
        Me.UseWrapupWarning.Name = "UseWrapupWarning"
        Me.UseWrapupWarning.Properties.AutoWidth = True
        Me.UseWrapupWarning.Properties.Caption = "Nachbearbeitung Warnung"
        Me.UseWrapupWarning.Size = New System.Drawing.Size(151, 19)
        Me.UseWrapupWarning.TabIndex = 145
        '
        'UseSkillChangeDeny
        '
        Me.UseSkillChangeDeny.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseSkillChangeDeny.Location = New System.Drawing.Point(13, 254)
        Me.UseSkillChangeDeny.Name = "UseSkillChangeDeny"
        Me.UseSkillChangeDeny.Properties.AutoWidth = True
        Me.UseSkillChangeDeny.Properties.Caption = "Wissenswechsel Verbot"
        Me.UseSkillChangeDeny.Size = New System.Drawing.Size(134, 19)
        Me.UseSkillChangeDeny.TabIndex = 147
        '
        'UseWrapupDeny
        '
        Me.UseWrapupDeny.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.UseWrapupDeny.Location = New System.Drawing.Point(13, 160)
        Me.UseWrapupDeny.Name = "UseWrapupDeny"
        Me.UseWrapupDeny.Properties.AutoWidth = True
        Me.UseWrapupDeny.Properties.Caption = "Nachbearbeitung Verbot"
        Me.UseWrapupDeny.Size = New System.Drawing.Size(139, 19)
        Me.UseWrapupDeny.TabIndex = 146
        '
        'SkillChangeWarningFaxRateThresholdValue
        '
        Me.SkillChangeWarningFaxRateThresholdValue.Location = New System.Drawing.Point(226, 231)
        Me.SkillChangeWarningFaxRateThresholdValue.Name = "SkillChangeWarningFaxRateThresholdValue"
        Me.SkillChangeWarningFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningFaxRateThresholdValue.TabIndex = 201
        '
        'LogoutDenyFaxRateThresholdValue
        '
        Me.LogoutDenyFaxRateThresholdValue.Location = New System.Drawing.Point(226, 206)
        Me.LogoutDenyFaxRateThresholdValue.Name = "LogoutDenyFaxRateThresholdValue"
        Me.LogoutDenyFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyFaxRateThresholdValue.TabIndex = 221
        '
        'LanguageChangeWarningFaxRateThresholdValue
        '
        Me.LanguageChangeWarningFaxRateThresholdValue.Location = New System.Drawing.Point(226, 277)
        Me.LanguageChangeWarningFaxRateThresholdValue.Name = "LanguageChangeWarningFaxRateThresholdValue"
        Me.LanguageChangeWarningFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningFaxRateThresholdValue.TabIndex = 203
        '
        'LogoutWarningFaxRateThresholdValue
        '
        Me.LogoutWarningFaxRateThresholdValue.Location = New System.Drawing.Point(226, 183)
        Me.LogoutWarningFaxRateThresholdValue.Name = "LogoutWarningFaxRateThresholdValue"
        Me.LogoutWarningFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningFaxRateThresholdValue.TabIndex = 219
        '
        'LanguageChangeDenyFaxRateThresholdValue
        '
        Me.LanguageChangeDenyFaxRateThresholdValue.Location = New System.Drawing.Point(226, 300)
        Me.LanguageChangeDenyFaxRateThresholdValue.Name = "LanguageChangeDenyFaxRateThresholdValue"
        Me.LanguageChangeDenyFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyFaxRateThresholdValue.TabIndex = 217
        '
        'FaxWaitTimeHitsIf
        '
        Me.FaxWaitTimeHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.FaxWaitTimeHitsIf.Appearance.Options.UseBackColor = True
        Me.FaxWaitTimeHitsIf.Appearance.Options.UseTextOptions = True
        Me.FaxWaitTimeHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.FaxWaitTimeHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.FaxWaitTimeHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.FaxWaitTimeHitsIf.AutoEllipsis = True
        Me.FaxWaitTimeHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.FaxWaitTimeHitsIf.Location = New System.Drawing.Point(296, 3)
        Me.FaxWaitTimeHitsIf.Name = "FaxWaitTimeHitsIf"
        Me.FaxWaitTimeHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.FaxWaitTimeHitsIf.TabIndex = 216
        Me.FaxWaitTimeHitsIf.Text = "Label2"
        '
        'FaxRateHitsIf
        '
        Me.FaxRateHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.FaxRateHitsIf.Appearance.Options.UseBackColor = True
        Me.FaxRateHitsIf.Appearance.Options.UseTextOptions = True
        Me.FaxRateHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.FaxRateHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.FaxRateHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.FaxRateHitsIf.AutoEllipsis = True
        Me.FaxRateHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.FaxRateHitsIf.Location = New System.Drawing.Point(226, 3)
        Me.FaxRateHitsIf.Name = "FaxRateHitsIf"
        Me.FaxRateHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.FaxRateHitsIf.TabIndex = 215
        Me.FaxRateHitsIf.Text = "Label2"
        '
        'SkillChangeDenyFaxRateThresholdValue
        '
        Me.SkillChangeDenyFaxRateThresholdValue.Location = New System.Drawing.Point(226, 254)
        Me.SkillChangeDenyFaxRateThresholdValue.Name = "SkillChangeDenyFaxRateThresholdValue"
        Me.SkillChangeDenyFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyFaxRateThresholdValue.TabIndex = 213
        '
        'WrapupDenyFaxRateThresholdValue
        '
        Me.WrapupDenyFaxRateThresholdValue.Location = New System.Drawing.Point(226, 160)
        Me.WrapupDenyFaxRateThresholdValue.Name = "WrapupDenyFaxRateThresholdValue"
        Me.WrapupDenyFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyFaxRateThresholdValue.TabIndex = 211
        '
        'WrapupWarningFaxRateThresholdValue
        '
        Me.WrapupWarningFaxRateThresholdValue.Location = New System.Drawing.Point(226, 136)
        Me.WrapupWarningFaxRateThresholdValue.Name = "WrapupWarningFaxRateThresholdValue"
        Me.WrapupWarningFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningFaxRateThresholdValue.TabIndex = 209
        '
        'PauseDenyFaxRateThresholdValue
        '
        Me.PauseDenyFaxRateThresholdValue.Location = New System.Drawing.Point(226, 112)
        Me.PauseDenyFaxRateThresholdValue.Name = "PauseDenyFaxRateThresholdValue"
        Me.PauseDenyFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyFaxRateThresholdValue.TabIndex = 207
        '
        'PauseWarningFaxRateThresholdValue
        '
        Me.PauseWarningFaxRateThresholdValue.Location = New System.Drawing.Point(226, 87)
        Me.PauseWarningFaxRateThresholdValue.Name = "PauseWarningFaxRateThresholdValue"
        Me.PauseWarningFaxRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningFaxRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningFaxRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningFaxRateThresholdValue.TabIndex = 205
        '
        'SkillChangeWarningEMailRateThresholdValue
        '
        Me.SkillChangeWarningEMailRateThresholdValue.Location = New System.Drawing.Point(366, 230)
        Me.SkillChangeWarningEMailRateThresholdValue.Name = "SkillChangeWarningEMailRateThresholdValue"
        Me.SkillChangeWarningEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningEMailRateThresholdValue.TabIndex = 223
        '
        'LogoutDenyEMailRateThresholdValue
        '
        Me.LogoutDenyEMailRateThresholdValue.Location = New System.Drawing.Point(366, 205)
        Me.LogoutDenyEMailRateThresholdValue.Name = "LogoutDenyEMailRateThresholdValue"
        Me.LogoutDenyEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyEMailRateThresholdValue.TabIndex = 243
        '
        'LanguageChangeWarningEMailRateThresholdValue
        '
        Me.LanguageChangeWarningEMailRateThresholdValue.Location = New System.Drawing.Point(366, 276)
        Me.LanguageChangeWarningEMailRateThresholdValue.Name = "LanguageChangeWarningEMailRateThresholdValue"
        Me.LanguageChangeWarningEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningEMailRateThresholdValue.TabIndex = 225
        '
        'LogoutWarningEMailRateThresholdValue
        '
        Me.LogoutWarningEMailRateThresholdValue.Location = New System.Drawing.Point(366, 182)
        Me.LogoutWarningEMailRateThresholdValue.Name = "LogoutWarningEMailRateThresholdValue"
        Me.LogoutWarningEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningEMailRateThresholdValue.TabIndex = 241
        '
        'LanguageChangeDenyEMailRateThresholdValue
        '
        Me.LanguageChangeDenyEMailRateThresholdValue.Location = New System.Drawing.Point(366, 299)
        Me.LanguageChangeDenyEMailRateThresholdValue.Name = "LanguageChangeDenyEMailRateThresholdValue"
        Me.LanguageChangeDenyEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyEMailRateThresholdValue.TabIndex = 239
        '
        'EMailWaitTimeHitsIf
        '
        Me.EMailWaitTimeHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EMailWaitTimeHitsIf.Appearance.Options.UseBackColor = True
        Me.EMailWaitTimeHitsIf.Appearance.Options.UseTextOptions = True
        Me.EMailWaitTimeHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMailWaitTimeHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.EMailWaitTimeHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.EMailWaitTimeHitsIf.AutoEllipsis = True
        Me.EMailWaitTimeHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMailWaitTimeHitsIf.Location = New System.Drawing.Point(436, 2)
        Me.EMailWaitTimeHitsIf.Name = "EMailWaitTimeHitsIf"
        Me.EMailWaitTimeHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.EMailWaitTimeHitsIf.TabIndex = 238
        Me.EMailWaitTimeHitsIf.Text = "Label2"
        '
        'EMailRateHitsIf
        '
        Me.EMailRateHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.EMailRateHitsIf.Appearance.Options.UseBackColor = True
        Me.EMailRateHitsIf.Appearance.Options.UseTextOptions = True
        Me.EMailRateHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.EMailRateHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.EMailRateHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.EMailRateHitsIf.AutoEllipsis = True
        Me.EMailRateHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.EMailRateHitsIf.Location = New System.Drawing.Point(366, 2)
        Me.EMailRateHitsIf.Name = "EMailRateHitsIf"
        Me.EMailRateHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.EMailRateHitsIf.TabIndex = 237
        Me.EMailRateHitsIf.Text = "Label2"
        '
        'SkillChangeDenyEMailRateThresholdValue
        '
        Me.SkillChangeDenyEMailRateThresholdValue.Location = New System.Drawing.Point(366, 253)
        Me.SkillChangeDenyEMailRateThresholdValue.Name = "SkillChangeDenyEMailRateThresholdValue"
        Me.SkillChangeDenyEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyEMailRateThresholdValue.TabIndex = 235
        '
        'WrapupDenyEMailRateThresholdValue
        '
        Me.WrapupDenyEMailRateThresholdValue.Location = New System.Drawing.Point(366, 159)
        Me.WrapupDenyEMailRateThresholdValue.Name = "WrapupDenyEMailRateThresholdValue"
        Me.WrapupDenyEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyEMailRateThresholdValue.TabIndex = 233
        '
        'WrapupWarningEMailRateThresholdValue
        '
        Me.WrapupWarningEMailRateThresholdValue.Location = New System.Drawing.Point(366, 135)
        Me.WrapupWarningEMailRateThresholdValue.Name = "WrapupWarningEMailRateThresholdValue"
        Me.WrapupWarningEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningEMailRateThresholdValue.TabIndex = 231
        '
        'PauseDenyEMailRateThresholdValue
        '
        Me.PauseDenyEMailRateThresholdValue.Location = New System.Drawing.Point(366, 111)
        Me.PauseDenyEMailRateThresholdValue.Name = "PauseDenyEMailRateThresholdValue"
        Me.PauseDenyEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyEMailRateThresholdValue.TabIndex = 229
        '
        'PauseWarningEMailRateThresholdValue
        '
        Me.PauseWarningEMailRateThresholdValue.Location = New System.Drawing.Point(366, 86)
        Me.PauseWarningEMailRateThresholdValue.Name = "PauseWarningEMailRateThresholdValue"
        Me.PauseWarningEMailRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningEMailRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningEMailRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningEMailRateThresholdValue.TabIndex = 227
        '
        'XtraScrollableControl1
        '
        Me.XtraScrollableControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WebChatWaitTimeHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.WebChatRateHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyWebChatRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.AgentHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.FaxRateHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.FaxWaitTimeHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.EMailWaitTimeHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.EMailRateHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningFaxRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.CallRateHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.CallWaitTimeHitsIf)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyCallRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyEMailRateThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyAVGFaxWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseWarningAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.PauseDenyAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupWarningAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.WrapupDenyAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutWarningAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LogoutDenyAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Controls.Add(Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue)
        Me.XtraScrollableControl1.Location = New System.Drawing.Point(245, 3)
        Me.XtraScrollableControl1.Name = "XtraScrollableControl1"
        Me.XtraScrollableControl1.Size = New System.Drawing.Size(656, 333)
        Me.XtraScrollableControl1.TabIndex = 246
        '
        'SkillChangeWarningWebChatRateThresholdValue
        '
        Me.SkillChangeWarningWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 230)
        Me.SkillChangeWarningWebChatRateThresholdValue.Name = "SkillChangeWarningWebChatRateThresholdValue"
        Me.SkillChangeWarningWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningWebChatRateThresholdValue.TabIndex = 245
        '
        'LogoutDenyWebChatRateThresholdValue
        '
        Me.LogoutDenyWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 205)
        Me.LogoutDenyWebChatRateThresholdValue.Name = "LogoutDenyWebChatRateThresholdValue"
        Me.LogoutDenyWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyWebChatRateThresholdValue.TabIndex = 265
        '
        'LanguageChangeWarningWebChatRateThresholdValue
        '
        Me.LanguageChangeWarningWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 276)
        Me.LanguageChangeWarningWebChatRateThresholdValue.Name = "LanguageChangeWarningWebChatRateThresholdValue"
        Me.LanguageChangeWarningWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningWebChatRateThresholdValue.TabIndex = 247
        '
        'LogoutWarningWebChatRateThresholdValue
        '
        Me.LogoutWarningWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 182)
        Me.LogoutWarningWebChatRateThresholdValue.Name = "LogoutWarningWebChatRateThresholdValue"
        Me.LogoutWarningWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningWebChatRateThresholdValue.TabIndex = 263
        '
        'LanguageChangeDenyWebChatRateThresholdValue
        '
        Me.LanguageChangeDenyWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 299)
        Me.LanguageChangeDenyWebChatRateThresholdValue.Name = "LanguageChangeDenyWebChatRateThresholdValue"
        Me.LanguageChangeDenyWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyWebChatRateThresholdValue.TabIndex = 261
        '
        'WebChatWaitTimeHitsIf
        '
        Me.WebChatWaitTimeHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.WebChatWaitTimeHitsIf.Appearance.Options.UseBackColor = True
        Me.WebChatWaitTimeHitsIf.Appearance.Options.UseTextOptions = True
        Me.WebChatWaitTimeHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.WebChatWaitTimeHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.WebChatWaitTimeHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.WebChatWaitTimeHitsIf.AutoEllipsis = True
        Me.WebChatWaitTimeHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.WebChatWaitTimeHitsIf.Location = New System.Drawing.Point(576, 2)
        Me.WebChatWaitTimeHitsIf.Name = "WebChatWaitTimeHitsIf"
        Me.WebChatWaitTimeHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.WebChatWaitTimeHitsIf.TabIndex = 260
        Me.WebChatWaitTimeHitsIf.Text = "Label2"
        '
        'WebChatRateHitsIf
        '
        Me.WebChatRateHitsIf.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.WebChatRateHitsIf.Appearance.Options.UseBackColor = True
        Me.WebChatRateHitsIf.Appearance.Options.UseTextOptions = True
        Me.WebChatRateHitsIf.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.WebChatRateHitsIf.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Bottom
        Me.WebChatRateHitsIf.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.WebChatRateHitsIf.AutoEllipsis = True
        Me.WebChatRateHitsIf.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None
        Me.WebChatRateHitsIf.Location = New System.Drawing.Point(506, 2)
        Me.WebChatRateHitsIf.Name = "WebChatRateHitsIf"
        Me.WebChatRateHitsIf.Size = New System.Drawing.Size(70, 78)
        Me.WebChatRateHitsIf.TabIndex = 259
        Me.WebChatRateHitsIf.Text = "Label2"
        '
        'SkillChangeDenyWebChatRateThresholdValue
        '
        Me.SkillChangeDenyWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 253)
        Me.SkillChangeDenyWebChatRateThresholdValue.Name = "SkillChangeDenyWebChatRateThresholdValue"
        Me.SkillChangeDenyWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyWebChatRateThresholdValue.TabIndex = 257
        '
        'WrapupDenyWebChatRateThresholdValue
        '
        Me.WrapupDenyWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 159)
        Me.WrapupDenyWebChatRateThresholdValue.Name = "WrapupDenyWebChatRateThresholdValue"
        Me.WrapupDenyWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyWebChatRateThresholdValue.TabIndex = 255
        '
        'PauseWarningWebChatRateThresholdValue
        '
        Me.PauseWarningWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 86)
        Me.PauseWarningWebChatRateThresholdValue.Name = "PauseWarningWebChatRateThresholdValue"
        Me.PauseWarningWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningWebChatRateThresholdValue.TabIndex = 249
        '
        'WrapupWarningWebChatRateThresholdValue
        '
        Me.WrapupWarningWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 135)
        Me.WrapupWarningWebChatRateThresholdValue.Name = "WrapupWarningWebChatRateThresholdValue"
        Me.WrapupWarningWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningWebChatRateThresholdValue.TabIndex = 253
        '
        'PauseDenyWebChatRateThresholdValue
        '
        Me.PauseDenyWebChatRateThresholdValue.Location = New System.Drawing.Point(506, 111)
        Me.PauseDenyWebChatRateThresholdValue.Name = "PauseDenyWebChatRateThresholdValue"
        Me.PauseDenyWebChatRateThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyWebChatRateThresholdValue.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyWebChatRateThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyWebChatRateThresholdValue.TabIndex = 251
        '
        'PauseWarningAVGFaxWaitTimeThresholdValue
        '
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 87)
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Name = "PauseWarningAVGFaxWaitTimeThresholdValue"
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningAVGFaxWaitTimeThresholdValue.TabIndex = 206
        '
        'PauseDenyAVGFaxWaitTimeThresholdValue
        '
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 112)
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Name = "PauseDenyAVGFaxWaitTimeThresholdValue"
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyAVGFaxWaitTimeThresholdValue.TabIndex = 208
        '
        'WrapupWarningAVGFaxWaitTimeThresholdValue
        '
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 136)
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Name = "WrapupWarningAVGFaxWaitTimeThresholdValue"
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningAVGFaxWaitTimeThresholdValue.TabIndex = 210
        '
        'WrapupDenyAVGFaxWaitTimeThresholdValue
        '
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 160)
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Name = "WrapupDenyAVGFaxWaitTimeThresholdValue"
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyAVGFaxWaitTimeThresholdValue.TabIndex = 212
        '
        'LogoutWarningAVGFaxWaitTimeThresholdValue
        '
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 183)
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Name = "LogoutWarningAVGFaxWaitTimeThresholdValue"
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningAVGFaxWaitTimeThresholdValue.TabIndex = 220
        '
        'SkillChangeWarningAVGFaxWaitTimeThresholdValue
        '
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 231)
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Name = "SkillChangeWarningAVGFaxWaitTimeThresholdValue"
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.TabIndex = 202
        '
        'SkillChangeDenyAVGFaxWaitTimeThresholdValue
        '
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 254)
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Name = "SkillChangeDenyAVGFaxWaitTimeThresholdValue"
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.TabIndex = 214
        '
        'LanguageChangeWarningAVGFaxWaitTimeThresholdValue
        '
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 277)
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Name = "LanguageChangeWarningAVGFaxWaitTimeThresholdValue"
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.TabIndex = 204
        '
        'LanguageChangeDenyAVGFaxWaitTimeThresholdValue
        '
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 300)
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Name = "LanguageChangeDenyAVGFaxWaitTimeThresholdValue"
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.TabIndex = 218
        '
        'LogoutDenyAVGFaxWaitTimeThresholdValue
        '
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Location = New System.Drawing.Point(296, 206)
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Name = "LogoutDenyAVGFaxWaitTimeThresholdValue"
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyAVGFaxWaitTimeThresholdValue.TabIndex = 222
        '
        'PauseWarningAVGCallWaitTimeThresholdValue
        '
        Me.PauseWarningAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 87)
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Name = "PauseWarningAVGCallWaitTimeThresholdValue"
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseWarningAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningAVGCallWaitTimeThresholdValue.TabIndex = 153
        '
        'PauseDenyAVGCallWaitTimeThresholdValue
        '
        Me.PauseDenyAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 112)
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Name = "PauseDenyAVGCallWaitTimeThresholdValue"
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseDenyAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyAVGCallWaitTimeThresholdValue.TabIndex = 159
        '
        'WrapupWarningAVGCallWaitTimeThresholdValue
        '
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 136)
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Name = "WrapupWarningAVGCallWaitTimeThresholdValue"
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningAVGCallWaitTimeThresholdValue.TabIndex = 165
        '
        'WrapupDenyAVGCallWaitTimeThresholdValue
        '
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 160)
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Name = "WrapupDenyAVGCallWaitTimeThresholdValue"
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyAVGCallWaitTimeThresholdValue.TabIndex = 171
        '
        'LogoutWarningAVGCallWaitTimeThresholdValue
        '
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 183)
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Name = "LogoutWarningAVGCallWaitTimeThresholdValue"
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningAVGCallWaitTimeThresholdValue.TabIndex = 194
        '
        'LogoutDenyAVGCallWaitTimeThresholdValue
        '
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 206)
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Name = "LogoutDenyAVGCallWaitTimeThresholdValue"
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyAVGCallWaitTimeThresholdValue.TabIndex = 200
        '
        'SkillChangeWarningAVGCallWaitTimeThresholdValue
        '
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 231)
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Name = "SkillChangeWarningAVGCallWaitTimeThresholdValue"
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.TabIndex = 105
        '
        'SkillChangeDenyAVGCallWaitTimeThresholdValue
        '
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 254)
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Name = "SkillChangeDenyAVGCallWaitTimeThresholdValue"
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.TabIndex = 177
        '
        'LanguageChangeWarningAVGCallWaitTimeThresholdValue
        '
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 277)
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Name = "LanguageChangeWarningAVGCallWaitTimeThresholdValue"
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.TabIndex = 120
        '
        'LanguageChangeDenyAVGCallWaitTimeThresholdValue
        '
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Location = New System.Drawing.Point(156, 300)
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Name = "LanguageChangeDenyAVGCallWaitTimeThresholdValue"
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.TabIndex = 186
        '
        'PauseWarningAVGEMailWaitTimeThresholdValue
        '
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 86)
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Name = "PauseWarningAVGEMailWaitTimeThresholdValue"
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningAVGEMailWaitTimeThresholdValue.TabIndex = 228
        '
        'PauseDenyAVGEMailWaitTimeThresholdValue
        '
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 111)
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Name = "PauseDenyAVGEMailWaitTimeThresholdValue"
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyAVGEMailWaitTimeThresholdValue.TabIndex = 230
        '
        'WrapupWarningAVGEMailWaitTimeThresholdValue
        '
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 135)
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Name = "WrapupWarningAVGEMailWaitTimeThresholdValue"
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningAVGEMailWaitTimeThresholdValue.TabIndex = 232
        '
        'WrapupDenyAVGEMailWaitTimeThresholdValue
        '
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 159)
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Name = "WrapupDenyAVGEMailWaitTimeThresholdValue"
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyAVGEMailWaitTimeThresholdValue.TabIndex = 234
        '
        'LogoutWarningAVGEMailWaitTimeThresholdValue
        '
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 182)
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Name = "LogoutWarningAVGEMailWaitTimeThresholdValue"
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningAVGEMailWaitTimeThresholdValue.TabIndex = 242
        '
        'LogoutDenyAVGEMailWaitTimeThresholdValue
        '
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 205)
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Name = "LogoutDenyAVGEMailWaitTimeThresholdValue"
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyAVGEMailWaitTimeThresholdValue.TabIndex = 244
        '
        'SkillChangeWarningAVGEMailWaitTimeThresholdValue
        '
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 230)
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Name = "SkillChangeWarningAVGEMailWaitTimeThresholdValue"
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.TabIndex = 224
        '
        'SkillChangeDenyAVGEMailWaitTimeThresholdValue
        '
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 253)
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Name = "SkillChangeDenyAVGEMailWaitTimeThresholdValue"
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.TabIndex = 236
        '
        'LanguageChangeWarningAVGEMailWaitTimeThresholdValue
        '
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 276)
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Name = "LanguageChangeWarningAVGEMailWaitTimeThresholdValue"
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.TabIndex = 226
        '
        'LanguageChangeDenyAVGEMailWaitTimeThresholdValue
        '
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Location = New System.Drawing.Point(436, 299)
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Name = "LanguageChangeDenyAVGEMailWaitTimeThresholdValue"
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.TabIndex = 240
        '
        'PauseWarningAVGWebChatWaitTimeThresholdValue
        '
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 86)
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Name = "PauseWarningAVGWebChatWaitTimeThresholdValue"
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseWarningAVGWebChatWaitTimeThresholdValue.TabIndex = 250
        '
        'PauseDenyAVGWebChatWaitTimeThresholdValue
        '
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 111)
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Name = "PauseDenyAVGWebChatWaitTimeThresholdValue"
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.PauseDenyAVGWebChatWaitTimeThresholdValue.TabIndex = 252
        '
        'WrapupWarningAVGWebChatWaitTimeThresholdValue
        '
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 135)
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Name = "WrapupWarningAVGWebChatWaitTimeThresholdValue"
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.TabIndex = 254
        '
        'WrapupDenyAVGWebChatWaitTimeThresholdValue
        '
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 159)
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Name = "WrapupDenyAVGWebChatWaitTimeThresholdValue"
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.TabIndex = 256
        '
        'LogoutWarningAVGWebChatWaitTimeThresholdValue
        '
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 182)
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Name = "LogoutWarningAVGWebChatWaitTimeThresholdValue"
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.TabIndex = 264
        '
        'LogoutDenyAVGWebChatWaitTimeThresholdValue
        '
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 205)
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Name = "LogoutDenyAVGWebChatWaitTimeThresholdValue"
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.TabIndex = 266
        '
        'SkillChangeWarningAVGWebChatWaitTimeThresholdValue
        '
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 230)
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Name = "SkillChangeWarningAVGWebChatWaitTimeThresholdValue"
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.TabIndex = 246
        '
        'SkillChangeDenyAVGWebChatWaitTimeThresholdValue
        '
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 253)
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Name = "SkillChangeDenyAVGWebChatWaitTimeThresholdValue"
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.TabIndex = 258
        '
        'LanguageChangeWarningAVGWebChatWaitTimeThresholdValue
        '
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 276)
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Name = "LanguageChangeWarningAVGWebChatWaitTimeThresholdValue"
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.TabIndex = 248
        '
        'LanguageChangeDenyAVGWebChatWaitTimeThresholdValue
        '
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.EditValue = Nothing
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Location = New System.Drawing.Point(576, 299)
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Name = "LanguageChangeDenyAVGWebChatWaitTimeThresholdValue"
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.DisplayFormat.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.EditValueChangedFiringMode = DevExpress.XtraEditors.Controls.EditValueChangedFiringMode.Default
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.EditMask = "dd.HH:mm:ss"
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties.TimeEditStyle = DevExpress.XtraEditors.Repository.TimeEditStyle.Default
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Size = New System.Drawing.Size(70, 20)
        Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.TabIndex = 262
        '
        'ConstraintSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.XtraScrollableControl1)
        Me.Controls.Add(Me.UseLanguageChangeWarning)
        Me.Controls.Add(Me.UseSkillChangeWarning)
        Me.Controls.Add(Me.UseLogoutDeny)
        Me.Controls.Add(Me.UseLogoutWarning)
        Me.Controls.Add(Me.UsePauseWarning)
        Me.Controls.Add(Me.UseLanguageChangeDeny)
        Me.Controls.Add(Me.UsePauseDeny)
        Me.Controls.Add(Me.UseWrapupWarning)
        Me.Controls.Add(Me.UseSkillChangeDeny)
        Me.Controls.Add(Me.UseWrapupDeny)
        Me.Name = "ConstraintSettingsControl"
        Me.Size = New System.Drawing.Size(901, 339)
        CType(Me.UseLanguageChangeWarning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseSkillChangeWarning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseLogoutDeny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseLogoutWarning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningCallRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsePauseWarning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseLanguageChangeDeny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UsePauseDeny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseWrapupWarning.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseSkillChangeDeny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UseWrapupDeny.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningFaxRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningEMailRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.XtraScrollableControl1.ResumeLayout(False)
        CType(Me.SkillChangeWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyWebChatRateThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyAVGFaxWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PauseDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
