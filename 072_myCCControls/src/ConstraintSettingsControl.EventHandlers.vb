' Keeps a constraint settings panel consistent with the user's input. Five CheckedChanged handlers
' each show or hide the threshold editors for one kind of constraint. A shared EditValueChanged
' handler forces bad or negative threshold entries back to "0". The IsACD flag is the state shared
' by the visibility handlers: only when it is True may the e-mail, web chat and fax editors be
' shown. The Load handler runs SetUI and then ReadTag before the user can interact.
Imports DevExpress.XtraEditors

Partial Public Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Shows the skill-change-deny editors when the box is checked and hides them when it is
    ''' cleared. The base threshold and the call rate and call wait editors always follow the
    ''' checkbox. The other channel editors follow it only when IsACD is True; otherwise they stay
    ''' hidden. IsACD is read when the event fires, so it must already hold its final value before
    ''' Checked is set. Otherwise the channel editors keep whatever visibility the earlier IsACD
    ''' gave them.
    ''' </summary>
    Private Sub UseSkillChangeDeny_CheckedChanged(sender As Object, e As EventArgs) Handles UseSkillChangeDeny.CheckedChanged
        SkillChangeDenyThresholdValue.Visible = UseSkillChangeDeny.Checked
        SkillChangeDenyCallRateThresholdValue.Visible = UseSkillChangeDeny.Checked
        SkillChangeDenyAVGCallWaitTimeThresholdValue.Visible = UseSkillChangeDeny.Checked
        ' With IsACD True, every editor in this group ends up with the same Visible value. For
        ' example, checking the box shows eight rate and wait editors plus the base threshold.
        If IsACD Then
            ' Writes the same values as the two lines before the If, so the call editors behave
            ' the same in both branches.
            SkillChangeDenyCallRateThresholdValue.Visible = UseSkillChangeDeny.Checked
            SkillChangeDenyAVGCallWaitTimeThresholdValue.Visible = UseSkillChangeDeny.Checked
            SkillChangeDenyEMailRateThresholdValue.Visible = UseSkillChangeDeny.Checked
            SkillChangeDenyAVGEMailWaitTimeThresholdValue.Visible = UseSkillChangeDeny.Checked
            SkillChangeDenyWebChatRateThresholdValue.Visible = UseSkillChangeDeny.Checked
            SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Visible = UseSkillChangeDeny.Checked
            SkillChangeDenyFaxRateThresholdValue.Visible = UseSkillChangeDeny.Checked
            SkillChangeDenyAVGFaxWaitTimeThresholdValue.Visible = UseSkillChangeDeny.Checked
        Else
            ' Forced to False rather than tied to the checkbox, so checking the box when IsACD is
            ' False shows only the base threshold and the two call editors.
            SkillChangeDenyEMailRateThresholdValue.Visible = False
            SkillChangeDenyAVGEMailWaitTimeThresholdValue.Visible = False
            SkillChangeDenyWebChatRateThresholdValue.Visible = False
            SkillChangeDenyAVGWebChatWaitTimeThresholdValue.Visible = False
            SkillChangeDenyFaxRateThresholdValue.Visible = False
            SkillChangeDenyAVGFaxWaitTimeThresholdValue.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Same visibility rule as the skill-change-deny handler, applied to the
    ''' language-change-warning editors. The call editors follow the checkbox in all cases, and the
    ''' e-mail, web chat and fax editors can only appear when IsACD is True.
    ''' </summary>
    Private Sub UseLanguageChangeWarning_CheckedChanged(sender As Object, e As EventArgs) Handles UseLanguageChangeWarning.CheckedChanged
        LanguageChangeWarningThresholdValue.Visible = UseLanguageChangeWarning.Checked
        LanguageChangeWarningCallRateThresholdValue.Visible = UseLanguageChangeWarning.Checked
        LanguageChangeWarningAVGCallWaitTimeThresholdValue.Visible = UseLanguageChangeWarning.Checked
        If IsACD Then
            LanguageChangeWarningCallRateThresholdValue.Visible = UseLanguageChangeWarning.Checked
            LanguageChangeWarningAVGCallWaitTimeThresholdValue.Visible = UseLanguageChangeWarning.Checked
            LanguageChangeWarningEMailRateThresholdValue.Visible = UseLanguageChangeWarning.Checked
            LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Visible = UseLanguageChangeWarning.Checked
            LanguageChangeWarningWebChatRateThresholdValue.Visible = UseLanguageChangeWarning.Checked
            LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Visible = UseLanguageChangeWarning.Checked
            LanguageChangeWarningFaxRateThresholdValue.Visible = UseLanguageChangeWarning.Checked
            LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Visible = UseLanguageChangeWarning.Checked
        Else
            ' Without IsACD these six editors are hidden whatever the checkbox says. A value they
            ' already hold is left as it is, only hidden.
            LanguageChangeWarningEMailRateThresholdValue.Visible = False
            LanguageChangeWarningAVGEMailWaitTimeThresholdValue.Visible = False
            LanguageChangeWarningWebChatRateThresholdValue.Visible = False
            LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.Visible = False
            LanguageChangeWarningFaxRateThresholdValue.Visible = False
            LanguageChangeWarningAVGFaxWaitTimeThresholdValue.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Same visibility rule, applied to the language-change-deny group. Visibility is reset only
    ''' when the checkbox changes state, so toggling IsACD alone does not update these editors until
    ''' the box changes again.
    ''' </summary>
    Private Sub UseLanguageChangeDeny_CheckedChanged(sender As Object, e As EventArgs) Handles UseLanguageChangeDeny.CheckedChanged
        LanguageChangeDenyThresholdValue.Visible = UseLanguageChangeDeny.Checked
        LanguageChangeDenyCallRateThresholdValue.Visible = UseLanguageChangeDeny.Checked
        LanguageChangeDenyAVGCallWaitTimeThresholdValue.Visible = UseLanguageChangeDeny.Checked
        If IsACD Then
            LanguageChangeDenyCallRateThresholdValue.Visible = UseLanguageChangeDeny.Checked
            LanguageChangeDenyAVGCallWaitTimeThresholdValue.Visible = UseLanguageChangeDeny.Checked
            LanguageChangeDenyEMailRateThresholdValue.Visible = UseLanguageChangeDeny.Checked
            LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Visible = UseLanguageChangeDeny.Checked
            LanguageChangeDenyWebChatRateThresholdValue.Visible = UseLanguageChangeDeny.Checked
            LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Visible = UseLanguageChangeDeny.Checked
            LanguageChangeDenyFaxRateThresholdValue.Visible = UseLanguageChangeDeny.Checked
            LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Visible = UseLanguageChangeDeny.Checked
        Else
            ' The non-call channel editors are hidden even if the box is checked.
            LanguageChangeDenyEMailRateThresholdValue.Visible = False
            LanguageChangeDenyAVGEMailWaitTimeThresholdValue.Visible = False
            LanguageChangeDenyWebChatRateThresholdValue.Visible = False
            LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.Visible = False
            LanguageChangeDenyFaxRateThresholdValue.Visible = False
            LanguageChangeDenyAVGFaxWaitTimeThresholdValue.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Same visibility rule, applied to the logout-warning group. The base threshold and call
    ''' editors track the checkbox, and the other channels also need IsACD.
    ''' </summary>
    Private Sub UseLogoutWarning_CheckedChanged(sender As Object, e As EventArgs) Handles UseLogoutWarning.CheckedChanged
        LogoutWarningThresholdValue.Visible = UseLogoutWarning.Checked
        LogoutWarningCallRateThresholdValue.Visible = UseLogoutWarning.Checked
        LogoutWarningAVGCallWaitTimeThresholdValue.Visible = UseLogoutWarning.Checked
        If IsACD Then
            LogoutWarningCallRateThresholdValue.Visible = UseLogoutWarning.Checked
            LogoutWarningAVGCallWaitTimeThresholdValue.Visible = UseLogoutWarning.Checked
            LogoutWarningEMailRateThresholdValue.Visible = UseLogoutWarning.Checked
            LogoutWarningAVGEMailWaitTimeThresholdValue.Visible = UseLogoutWarning.Checked
            LogoutWarningWebChatRateThresholdValue.Visible = UseLogoutWarning.Checked
            LogoutWarningAVGWebChatWaitTimeThresholdValue.Visible = UseLogoutWarning.Checked
            LogoutWarningFaxRateThresholdValue.Visible = UseLogoutWarning.Checked
            LogoutWarningAVGFaxWaitTimeThresholdValue.Visible = UseLogoutWarning.Checked
        Else
            ' Hidden regardless of the checkbox because IsACD is False.
            LogoutWarningEMailRateThresholdValue.Visible = False
            LogoutWarningAVGEMailWaitTimeThresholdValue.Visible = False
            LogoutWarningWebChatRateThresholdValue.Visible = False
            LogoutWarningAVGWebChatWaitTimeThresholdValue.Visible = False
            LogoutWarningFaxRateThresholdValue.Visible = False
            LogoutWarningAVGFaxWaitTimeThresholdValue.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Same visibility rule, applied to the logout-deny group. The method name's casing differs
    ''' from the checkbox's, but the Handles clause binds it to UseLogoutDeny.CheckedChanged.
    ''' </summary>
    Private Sub Uselogoutdeny_CheckedChanged(sender As Object, e As EventArgs) Handles UseLogoutDeny.CheckedChanged
        LogoutDenyThresholdValue.Visible = UseLogoutDeny.Checked
        LogoutDenyCallRateThresholdValue.Visible = UseLogoutDeny.Checked
        LogoutDenyAVGCallWaitTimeThresholdValue.Visible = UseLogoutDeny.Checked
        If IsACD Then
            LogoutDenyCallRateThresholdValue.Visible = UseLogoutDeny.Checked
            LogoutDenyAVGCallWaitTimeThresholdValue.Visible = UseLogoutDeny.Checked
            LogoutDenyEMailRateThresholdValue.Visible = UseLogoutDeny.Checked
            LogoutDenyAVGEMailWaitTimeThresholdValue.Visible = UseLogoutDeny.Checked
            LogoutDenyWebChatRateThresholdValue.Visible = UseLogoutDeny.Checked
            LogoutDenyAVGWebChatWaitTimeThresholdValue.Visible = UseLogoutDeny.Checked
            LogoutDenyFaxRateThresholdValue.Visible = UseLogoutDeny.Checked
            LogoutDenyAVGFaxWaitTimeThresholdValue.Visible = UseLogoutDeny.Checked
        Else
            ' With IsACD False only three logout-deny editors can ever be visible.
            LogoutDenyEMailRateThresholdValue.Visible = False
            LogoutDenyAVGEMailWaitTimeThresholdValue.Visible = False
            LogoutDenyWebChatRateThresholdValue.Visible = False
            LogoutDenyAVGWebChatWaitTimeThresholdValue.Visible = False
            LogoutDenyFaxRateThresholdValue.Visible = False
            LogoutDenyAVGFaxWaitTimeThresholdValue.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs once when the control loads. SetUI comes first and ReadTag second, so any value ReadTag
    ''' assigns is not overwritten by SetUI within this handler. If either call changes a checkbox's
    ''' Checked state, the matching CheckedChanged handler runs immediately and uses IsACD as it
    ''' stands at that moment.
    ''' </summary>
    Private Sub ConstraintSettingsControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        SetUI()
        ReadTag()
    End Sub

    ''' <summary>
    ''' Validation shared by the threshold, rate and wait-time editors in the Handles list. It only
    ''' rejects values, and never rewrites a valid entry. Setting Text to "0" raises
    ''' EditValueChanged again on the same editor. That second pass parses 0, which is not negative,
    ''' so it changes nothing and the recursion stops after one extra call.
    ''' </summary>
    Private Sub SkillChangeWarningThresholdValue_EditValueChanged(sender As Object, e As EventArgs) Handles SkillChangeWarningThresholdValue.EditValueChanged, SkillChangeWarningCallRateThresholdValue.EditValueChanged, LanguageChangeWarningThresholdValue.EditValueChanged, LanguageChangeWarningCallRateThresholdValue.EditValueChanged, LogoutDenyCallRateThresholdValue.EditValueChanged, LogoutDenyThresholdValue.EditValueChanged, LogoutWarningCallRateThresholdValue.EditValueChanged, LogoutWarningThresholdValue.EditValueChanged, LanguageChangeDenyCallRateThresholdValue.EditValueChanged, LanguageChangeDenyThresholdValue.EditValueChanged, SkillChangeDenyCallRateThresholdValue.EditValueChanged, SkillChangeDenyThresholdValue.EditValueChanged, WrapupDenyCallRateThresholdValue.EditValueChanged, WrapupDenyThresholdValue.EditValueChanged, WrapupWarningCallRateThresholdValue.EditValueChanged, WrapupWarningThresholdValue.EditValueChanged, PauseDenyCallRateThresholdValue.EditValueChanged, PauseDenyThresholdValue.EditValueChanged, PauseWarningCallRateThresholdValue.EditValueChanged, PauseWarningThresholdValue.EditValueChanged, SkillChangeWarningFaxRateThresholdValue.EditValueChanged, LogoutDenyFaxRateThresholdValue.EditValueChanged, LanguageChangeWarningFaxRateThresholdValue.EditValueChanged, LogoutWarningFaxRateThresholdValue.EditValueChanged, LanguageChangeDenyFaxRateThresholdValue.EditValueChanged, SkillChangeDenyFaxRateThresholdValue.EditValueChanged, WrapupDenyFaxRateThresholdValue.EditValueChanged, WrapupWarningFaxRateThresholdValue.EditValueChanged, PauseDenyFaxRateThresholdValue.EditValueChanged, PauseWarningFaxRateThresholdValue.EditValueChanged, SkillChangeWarningEMailRateThresholdValue.EditValueChanged, LogoutDenyEMailRateThresholdValue.EditValueChanged, LanguageChangeWarningEMailRateThresholdValue.EditValueChanged, LogoutWarningEMailRateThresholdValue.EditValueChanged, LanguageChangeDenyEMailRateThresholdValue.EditValueChanged, SkillChangeDenyEMailRateThresholdValue.EditValueChanged, WrapupDenyEMailRateThresholdValue.EditValueChanged, WrapupWarningEMailRateThresholdValue.EditValueChanged, PauseDenyEMailRateThresholdValue.EditValueChanged, PauseWarningEMailRateThresholdValue.EditValueChanged, SkillChangeWarningWebChatRateThresholdValue.EditValueChanged, LogoutDenyWebChatRateThresholdValue.EditValueChanged, LanguageChangeWarningWebChatRateThresholdValue.EditValueChanged, LogoutWarningWebChatRateThresholdValue.EditValueChanged, LanguageChangeDenyWebChatRateThresholdValue.EditValueChanged, SkillChangeDenyWebChatRateThresholdValue.EditValueChanged, WrapupDenyWebChatRateThresholdValue.EditValueChanged, PauseWarningWebChatRateThresholdValue.EditValueChanged, WrapupWarningWebChatRateThresholdValue.EditValueChanged, PauseDenyWebChatRateThresholdValue.EditValueChanged, PauseWarningAVGFaxWaitTimeThresholdValue.EditValueChanged, PauseDenyAVGFaxWaitTimeThresholdValue.EditValueChanged, WrapupWarningAVGFaxWaitTimeThresholdValue.EditValueChanged, WrapupDenyAVGFaxWaitTimeThresholdValue.EditValueChanged, LogoutWarningAVGFaxWaitTimeThresholdValue.EditValueChanged, SkillChangeWarningAVGFaxWaitTimeThresholdValue.EditValueChanged, SkillChangeDenyAVGFaxWaitTimeThresholdValue.EditValueChanged, LanguageChangeWarningAVGFaxWaitTimeThresholdValue.EditValueChanged, LanguageChangeDenyAVGFaxWaitTimeThresholdValue.EditValueChanged, LogoutDenyAVGFaxWaitTimeThresholdValue.EditValueChanged, PauseWarningAVGCallWaitTimeThresholdValue.EditValueChanged, PauseDenyAVGCallWaitTimeThresholdValue.EditValueChanged, WrapupWarningAVGCallWaitTimeThresholdValue.EditValueChanged, WrapupDenyAVGCallWaitTimeThresholdValue.EditValueChanged, LogoutWarningAVGCallWaitTimeThresholdValue.EditValueChanged, LogoutDenyAVGCallWaitTimeThresholdValue.EditValueChanged, SkillChangeWarningAVGCallWaitTimeThresholdValue.EditValueChanged, SkillChangeDenyAVGCallWaitTimeThresholdValue.EditValueChanged, LanguageChangeWarningAVGCallWaitTimeThresholdValue.EditValueChanged, LanguageChangeDenyAVGCallWaitTimeThresholdValue.EditValueChanged, PauseWarningAVGEMailWaitTimeThresholdValue.EditValueChanged, PauseDenyAVGEMailWaitTimeThresholdValue.EditValueChanged, WrapupWarningAVGEMailWaitTimeThresholdValue.EditValueChanged, WrapupDenyAVGEMailWaitTimeThresholdValue.EditValueChanged, LogoutWarningAVGEMailWaitTimeThresholdValue.EditValueChanged, LogoutDenyAVGEMailWaitTimeThresholdValue.EditValueChanged, SkillChangeWarningAVGEMailWaitTimeThresholdValue.EditValueChanged, SkillChangeDenyAVGEMailWaitTimeThresholdValue.EditValueChanged, LanguageChangeWarningAVGEMailWaitTimeThresholdValue.EditValueChanged, LanguageChangeDenyAVGEMailWaitTimeThresholdValue.EditValueChanged
        Dim thrTB As TextEdit
        ' Runs outside the Try, so a sender that is not a TextEdit raises an InvalidCastException
        ' that this handler does not catch.
        thrTB = CType(sender, TextEdit)
        Try
            ' CInt parses numeric text and rounds fractions to the nearest even integer. "7" gives
            ' 7 and is left alone. "2.5" gives 2, but the editor still shows "2.5", because only
            ' the check uses the rounded value. Nothing converts to 0 without an exception. "-0.5"
            ' rounds to 0, so it is not caught by the negative test and stays as typed.
            Dim tmo As Integer = CInt(thrTB.EditValue)
            If tmo < 0 Then
                ' A negative entry such as "-5" converts to -5 and is replaced by "0". Non-numeric
                ' text such as "abc", an empty string, or a number too large for Integer such as
                ' "3000000000" throws instead and reaches the Catch below, which also writes "0".
                thrTB.Text = "0"
            End If
        Catch ex As Exception
            'If someone types in something that cannot be recognized as a number, we set it to zero
            thrTB.Text = "0"
        End Try
    End Sub

End Class
