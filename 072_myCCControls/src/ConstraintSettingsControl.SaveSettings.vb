' Copies the values of a set of editor controls into the shared Constraints object, and shows or
' hides those editors as their enabling check boxes change. SaveSettings reads every editor in one
' pass. Durations come from each wait-time editor's TimeSpan, and integers are parsed from the
' text of each rate or threshold editor. The CheckedChanged handlers change only Visible and never
' touch Constraints. SaveSettings never looks at visibility, so values in hidden editors are still
' saved. IsACD decides whether the e-mail, web chat and fax editors can be shown at all in the
' pause, wrap-up and skill-change warning groups handled here.
Partial Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Writes the form's current state into Constraints one property at a time, with no validation
    ''' and no rollback. A form with some bad entries is still saved field by field, and the bad
    ''' integer fields become 0. Call it once editing is finished and before anything reads
    ''' Constraints. Otherwise that reader sees the values from the previous save.
    ''' </summary>
    Public Sub SaveSettings()
        ' The With expression is evaluated once, so every dotted member inside the block reads or
        ' writes that same Constraints instance.
        With Constraints
            ' Wait-time thresholds come straight from each editor's TimeSpan and are grouped by
            ' channel: calls here, then fax, e-mail and web chat. Each group covers pause,
            ' wrap-up, skill change, language change and logout, with one warning value and one
            ' deny value for each.
            .PauseWarningAVGCallWaitTimeThreshold = PauseWarningAVGCallWaitTimeThresholdValue.TimeSpan
            .PauseDenyAVGCallWaitTimeThreshold = PauseDenyAVGCallWaitTimeThresholdValue.TimeSpan
            .WrapupWarningAVGCallWaitTimeThreshold = WrapupWarningAVGCallWaitTimeThresholdValue.TimeSpan
            .WrapupDenyAVGCallWaitTimeThreshold = WrapupDenyAVGCallWaitTimeThresholdValue.TimeSpan
            .SkillChangeWarningAVGCallWaitTimeThreshold = SkillChangeWarningAVGCallWaitTimeThresholdValue.TimeSpan
            .SkillChangeDenyAVGCallWaitTimeThreshold = SkillChangeDenyAVGCallWaitTimeThresholdValue.TimeSpan
            .LanguageChangeWarningAVGCallWaitTimeThreshold = LanguageChangeWarningAVGCallWaitTimeThresholdValue.TimeSpan
            .LanguageChangeDenyAVGCallWaitTimeThreshold = LanguageChangeDenyAVGCallWaitTimeThresholdValue.TimeSpan
            .LogoutDenyAVGCallWaitTimeThreshold = LogoutDenyAVGCallWaitTimeThresholdValue.TimeSpan
            .LogoutWarningAVGCallWaitTimeThreshold = LogoutWarningAVGCallWaitTimeThresholdValue.TimeSpan

            ' The fax group follows the same ten-property pattern as the call group. Each
            ' assignment is independent, so the order within a group does not matter.
            .PauseWarningAVGFaxWaitTimeThreshold = PauseWarningAVGFaxWaitTimeThresholdValue.TimeSpan
            .PauseDenyAVGFaxWaitTimeThreshold = PauseDenyAVGFaxWaitTimeThresholdValue.TimeSpan
            .WrapupWarningAVGFaxWaitTimeThreshold = WrapupWarningAVGFaxWaitTimeThresholdValue.TimeSpan
            .WrapupDenyAVGFaxWaitTimeThreshold = WrapupDenyAVGFaxWaitTimeThresholdValue.TimeSpan
            .SkillChangeWarningAVGFaxWaitTimeThreshold = SkillChangeWarningAVGFaxWaitTimeThresholdValue.TimeSpan
            .SkillChangeDenyAVGFaxWaitTimeThreshold = SkillChangeDenyAVGFaxWaitTimeThresholdValue.TimeSpan
            .LanguageChangeWarningAVGFaxWaitTimeThreshold = LanguageChangeWarningAVGFaxWaitTimeThresholdValue.TimeSpan
            .LanguageChangeDenyAVGFaxWaitTimeThreshold = LanguageChangeDenyAVGFaxWaitTimeThresholdValue.TimeSpan
            .LogoutDenyAVGFaxWaitTimeThreshold = LogoutDenyAVGFaxWaitTimeThresholdValue.TimeSpan
            .LogoutWarningAVGFaxWaitTimeThreshold = LogoutWarningAVGFaxWaitTimeThresholdValue.TimeSpan

            ' The e-mail wait-time thresholds use the same action and level order as the call and
            ' fax groups.
            .PauseWarningAVGEMailWaitTimeThreshold = PauseWarningAVGEMailWaitTimeThresholdValue.TimeSpan
            .PauseDenyAVGEMailWaitTimeThreshold = PauseDenyAVGEMailWaitTimeThresholdValue.TimeSpan
            .WrapupWarningAVGEMailWaitTimeThreshold = WrapupWarningAVGEMailWaitTimeThresholdValue.TimeSpan
            .WrapupDenyAVGEMailWaitTimeThreshold = WrapupDenyAVGEMailWaitTimeThresholdValue.TimeSpan
            ' VB matches member names without regard to case, so SkillCHange here binds to the
            ' property that is spelled SkillChange everywhere else.
            .SkillCHangeWarningAVGEMailWaitTimeThreshold = SkillChangeWarningAVGEMailWaitTimeThresholdValue.TimeSpan
            .SkillChangeDenyAVGEMailWaitTimeThreshold = SkillChangeDenyAVGEMailWaitTimeThresholdValue.TimeSpan
            .LanguageChangeWarningAVGEMailWaitTimeThreshold = LanguageChangeWarningAVGEMailWaitTimeThresholdValue.TimeSpan
            .LanguageChangeDenyAVGEMailWaitTimeThreshold = LanguageChangeDenyAVGEMailWaitTimeThresholdValue.TimeSpan
            .LogoutDenyAVGEMailWaitTimeThreshold = LogoutDenyAVGEMailWaitTimeThresholdValue.TimeSpan
            .LogoutWarningAVGEMailWaitTimeThreshold = LogoutWarningAVGEMailWaitTimeThresholdValue.TimeSpan

            ' The web chat wait-time thresholds close the TimeSpan section, and plain integer
            ' thresholds follow.
            .PauseWarningAVGWebChatWaitTimeThreshold = PauseWarningAVGWebChatWaitTimeThresholdValue.TimeSpan
            .PauseDenyAVGWebChatWaitTimeThreshold = PauseDenyAVGWebChatWaitTimeThresholdValue.TimeSpan
            .WrapupWarningAVGWebChatWaitTimeThreshold = WrapupWarningAVGWebChatWaitTimeThresholdValue.TimeSpan
            .WrapupDenyAVGWebChatWaitTimeThreshold = WrapupDenyAVGWebChatWaitTimeThresholdValue.TimeSpan
            ' As in the e-mail group, the capital H in SkillCHange makes no difference to which
            ' property VB binds.
            .SkillCHangeWarningAVGWebChatWaitTimeThreshold = SkillChangeWarningAVGWebChatWaitTimeThresholdValue.TimeSpan
            .SkillChangeDenyAVGWebChatWaitTimeThreshold = SkillChangeDenyAVGWebChatWaitTimeThresholdValue.TimeSpan
            .LanguageChangeWarningAVGWebChatWaitTimeThreshold = LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.TimeSpan
            .LanguageChangeDenyAVGWebChatWaitTimeThreshold = LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.TimeSpan
            .LogoutDenyAVGWebChatWaitTimeThreshold = LogoutDenyAVGWebChatWaitTimeThresholdValue.TimeSpan
            .LogoutWarningAVGWebChatWaitTimeThreshold = LogoutWarningAVGWebChatWaitTimeThresholdValue.TimeSpan

            ' Each action's enable flag is copied from its check box together with that action's
            ' thresholds. This happens whether or not the thresholds' editors are visible at the
            ' moment.
            .UsePauseWarning = UsePauseWarning.Checked
            ' Passing a property ByRef to Integer.TryParse makes VB copy the result back into the
            ' property after the call. If parsing fails, TryParse returns 0, so empty or
            ' non-numeric text such as "" or "12a" stores 0 over the previous value. Text "15", or
            ' " 15 " with surrounding spaces, stores 15. The Boolean success result is discarded.
            Integer.TryParse(PauseWarningThresholdValue.Text, .PauseWarningThreshold)
            Integer.TryParse(PauseWarningCallRateThresholdValue.Text, .PauseWarningCallRateThreshold)
            Integer.TryParse(PauseWarningEMailRateThresholdValue.Text, .PauseWarningEMailRateThreshold)
            Integer.TryParse(PauseWarningWebChatRateThresholdValue.Text, .PauseWarningWebChatRateThreshold)
            Integer.TryParse(PauseWarningFaxRateThresholdValue.Text, .PauseWarningFaxRateThreshold)

            ' Deny groups parse the fax rate before the e-mail and web chat rates, unlike the
            ' pause warning group above. This has no effect, because each parse writes a separate
            ' property.
            .UsePauseDeny = UsePauseDeny.Checked
            Integer.TryParse(PauseDenyThresholdValue.Text, .PauseDenyThreshold)
            Integer.TryParse(PauseDenyCallRateThresholdValue.Text, .PauseDenyCallRateThreshold)
            Integer.TryParse(PauseDenyFaxRateThresholdValue.Text, .PauseDenyFaxRateThreshold)
            Integer.TryParse(PauseDenyEMailRateThresholdValue.Text, .PauseDenyEMailRateThreshold)
            Integer.TryParse(PauseDenyWebChatRateThresholdValue.Text, .PauseDenyWebChatRateThreshold)

            ' Wrap-up warning follows the same pattern as pause: one flag, one general threshold,
            ' then four per-channel rates.
            .UseWrapupWarning = UseWrapupWarning.Checked
            Integer.TryParse(WrapupWarningThresholdValue.Text, .WrapupWarningThreshold)
            Integer.TryParse(WrapupWarningCallRateThresholdValue.Text, .WrapupWarningCallRateThreshold)
            Integer.TryParse(WrapupWarningFaxRateThresholdValue.Text, .WrapupWarningFaxRateThreshold)
            Integer.TryParse(WrapupWarningEMailRateThresholdValue.Text, .WrapupWarningEMailRateThreshold)
            Integer.TryParse(WrapupWarningWebChatRateThresholdValue.Text, .WrapupWarningWebChatRateThreshold)

            ' Unparsable wrap-up deny text also writes 0 into the matching Constraints property,
            ' through the same copy-back as above.
            .UseWrapupDeny = UseWrapupDeny.Checked
            Integer.TryParse(WrapupDenyThresholdValue.Text, .WrapupDenyThreshold)
            Integer.TryParse(WrapupDenyCallRateThresholdValue.Text, .WrapupDenyCallRateThreshold)
            Integer.TryParse(WrapupDenyFaxRateThresholdValue.Text, .WrapupDenyFaxRateThreshold)
            Integer.TryParse(WrapupDenyEMailRateThresholdValue.Text, .WrapupDenyEMailRateThreshold)
            Integer.TryParse(WrapupDenyWebChatRateThresholdValue.Text, .WrapupDenyWebChatRateThreshold)

            ' Skill change is saved with a warning group first and a deny group second, like pause
            ' and wrap-up.
            .UseSkillChangeWarning = UseSkillChangeWarning.Checked
            Integer.TryParse(SkillChangeWarningThresholdValue.Text, .SkillChangeWarningThreshold)
            Integer.TryParse(SkillChangeWarningCallRateThresholdValue.Text, .SkillChangeWarningCallRateThreshold)
            Integer.TryParse(SkillChangeWarningFaxRateThresholdValue.Text, .SkillChangeWarningFaxRateThreshold)
            Integer.TryParse(SkillChangeWarningEMailRateThresholdValue.Text, .SkillChangeWarningEMailRateThreshold)
            Integer.TryParse(SkillChangeWarningWebChatRateThresholdValue.Text, .SkillChangeWarningWebChatRateThreshold)

            .UseSkillChangeDeny = UseSkillChangeDeny.Checked
            Integer.TryParse(SkillChangeDenyThresholdValue.Text, .SkillChangeDenyThreshold)
            Integer.TryParse(SkillChangeDenyCallRateThresholdValue.Text, .SkillChangeDenyCallRateThreshold)
            Integer.TryParse(SkillChangeDenyFaxRateThresholdValue.Text, .SkillChangeDenyFaxRateThreshold)
            Integer.TryParse(SkillChangeDenyEMailRateThresholdValue.Text, .SkillChangeDenyEMailRateThreshold)
            Integer.TryParse(SkillChangeDenyWebChatRateThresholdValue.Text, .SkillChangeDenyWebChatRateThreshold)

            ' Language change settings are saved here even though no handler in this class adjusts
            ' their editors' visibility.
            .UseLanguageChangeWarning = UseLanguageChangeWarning.Checked
            Integer.TryParse(LanguageChangeWarningThresholdValue.Text, .LanguageChangeWarningThreshold)
            Integer.TryParse(LanguageChangeWarningCallRateThresholdValue.Text, .LanguageChangeWarningCallRateThreshold)
            Integer.TryParse(LanguageChangeWarningFaxRateThresholdValue.Text, .LanguageChangeWarningFaxRateThreshold)
            Integer.TryParse(LanguageChangeWarningEMailRateThresholdValue.Text, .LanguageChangeWarningEMailRateThreshold)
            Integer.TryParse(LanguageChangeWarningWebChatRateThresholdValue.Text, .LanguageChangeWarningWebChatRateThreshold)

            .UseLanguageChangeDeny = UseLanguageChangeDeny.Checked
            Integer.TryParse(LanguageChangeDenyThresholdValue.Text, .LanguageChangeDenyThreshold)
            Integer.TryParse(LanguageChangeDenyCallRateThresholdValue.Text, .LanguageChangeDenyCallRateThreshold)
            Integer.TryParse(LanguageChangeDenyFaxRateThresholdValue.Text, .LanguageChangeDenyFaxRateThreshold)
            Integer.TryParse(LanguageChangeDenyEMailRateThresholdValue.Text, .LanguageChangeDenyEMailRateThreshold)
            Integer.TryParse(LanguageChangeDenyWebChatRateThresholdValue.Text, .LanguageChangeDenyWebChatRateThreshold)

            ' Logout is saved deny first, then warning, matching the logout order in the wait-time
            ' groups above.
            .UseLogoutDeny = UseLogoutDeny.Checked
            Integer.TryParse(LogoutDenyThresholdValue.Text, .LogoutDenyThreshold)
            Integer.TryParse(LogoutDenyCallRateThresholdValue.Text, .LogoutDenyCallRateThreshold)
            Integer.TryParse(LogoutDenyFaxRateThresholdValue.Text, .LogoutDenyFaxRateThreshold)
            Integer.TryParse(LogoutDenyEMailRateThresholdValue.Text, .LogoutDenyEMailRateThreshold)
            Integer.TryParse(LogoutDenyWebChatRateThresholdValue.Text, .LogoutDenyWebChatRateThreshold)

            .UseLogoutWarning = UseLogoutWarning.Checked
            Integer.TryParse(LogoutWarningThresholdValue.Text, .LogoutWarningThreshold)
            Integer.TryParse(LogoutWarningCallRateThresholdValue.Text, .LogoutWarningCallRateThreshold)
            Integer.TryParse(LogoutWarningFaxRateThresholdValue.Text, .LogoutWarningFaxRateThreshold)
            Integer.TryParse(LogoutWarningEMailRateThresholdValue.Text, .LogoutWarningEMailRateThreshold)
            Integer.TryParse(LogoutWarningWebChatRateThresholdValue.Text, .LogoutWarningWebChatRateThreshold)

        End With
    End Sub

    ''' <summary>
    ''' Runs each time the pause warning check box toggles and decides which pause warning editors
    ''' are shown. It changes only Visible, so text in an editor it hides stays in place and
    ''' SaveSettings still reads it.
    ''' </summary>
    Private Sub UsePauseWarning_CheckedChanged(sender As Object, e As EventArgs) Handles UsePauseWarning.CheckedChanged
        ' The general threshold and the call rate and call wait-time editors follow the check box
        ' whatever the value of IsACD.
        PauseWarningThresholdValue.Visible = UsePauseWarning.Checked
        PauseWarningCallRateThresholdValue.Visible = UsePauseWarning.Checked
        PauseWarningAVGCallWaitTimeThresholdValue.Visible = UsePauseWarning.Checked


        ' With IsACD true, every channel's rate and wait-time editor follows the check box. The
        ' call editors are set again to the value they already received above, so the outcome is
        ' the same either way.
        If IsACD = True Then
            PauseWarningCallRateThresholdValue.Visible = UsePauseWarning.Checked
            PauseWarningAVGCallWaitTimeThresholdValue.Visible = UsePauseWarning.Checked
            PauseWarningEMailRateThresholdValue.Visible = UsePauseWarning.Checked
            PauseWarningAVGEMailWaitTimeThresholdValue.Visible = UsePauseWarning.Checked
            PauseWarningWebChatRateThresholdValue.Visible = UsePauseWarning.Checked
            PauseWarningAVGWebChatWaitTimeThresholdValue.Visible = UsePauseWarning.Checked
            PauseWarningFaxRateThresholdValue.Visible = UsePauseWarning.Checked
            PauseWarningAVGFaxWaitTimeThresholdValue.Visible = UsePauseWarning.Checked
        Else
            ' With IsACD false, the e-mail, web chat and fax editors are hidden even when the box
            ' is ticked. For example, ticked with IsACD false shows only the threshold, call rate
            ' and call wait-time editors, and unticked hides all nine.
            PauseWarningEMailRateThresholdValue.Visible = False
            PauseWarningAVGEMailWaitTimeThresholdValue.Visible = False
            PauseWarningWebChatRateThresholdValue.Visible = False
            PauseWarningAVGWebChatWaitTimeThresholdValue.Visible = False
            PauseWarningFaxRateThresholdValue.Visible = False
            PauseWarningAVGFaxWaitTimeThresholdValue.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Applies the pause warning handler's visibility rules to the pause deny editors, driven by
    ''' UsePauseDeny.
    ''' </summary>
    Private Sub UsePauseDeny_CheckedChanged(sender As Object, e As EventArgs) Handles UsePauseDeny.CheckedChanged
        PauseDenyThresholdValue.Visible = UsePauseDeny.Checked
        PauseDenyCallRateThresholdValue.Visible = UsePauseDeny.Checked
        PauseDenyAVGCallWaitTimeThresholdValue.Visible = UsePauseDeny.Checked


        ' With IsACD true, each of the eight per-channel deny editors is shown exactly when
        ' UsePauseDeny is checked.
        If IsACD = True Then
            PauseDenyCallRateThresholdValue.Visible = UsePauseDeny.Checked
            PauseDenyAVGCallWaitTimeThresholdValue.Visible = UsePauseDeny.Checked
            PauseDenyEMailRateThresholdValue.Visible = UsePauseDeny.Checked
            PauseDenyAVGEMailWaitTimeThresholdValue.Visible = UsePauseDeny.Checked
            PauseDenyWebChatRateThresholdValue.Visible = UsePauseDeny.Checked
            PauseDenyAVGWebChatWaitTimeThresholdValue.Visible = UsePauseDeny.Checked
            PauseDenyFaxRateThresholdValue.Visible = UsePauseDeny.Checked
            PauseDenyAVGFaxWaitTimeThresholdValue.Visible = UsePauseDeny.Checked
        Else
            ' Otherwise the non-call channels stay hidden regardless of the check box, and only
            ' the three call-related editors can appear.
            PauseDenyEMailRateThresholdValue.Visible = False
            PauseDenyAVGEMailWaitTimeThresholdValue.Visible = False
            PauseDenyWebChatRateThresholdValue.Visible = False
            PauseDenyAVGWebChatWaitTimeThresholdValue.Visible = False
            PauseDenyFaxRateThresholdValue.Visible = False
            PauseDenyAVGFaxWaitTimeThresholdValue.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Same rules for wrap-up warning. Only visibility changes, and the stored wrap-up values are
    ''' not touched until SaveSettings runs.
    ''' </summary>
    Private Sub UseWrapupWarning_CheckedChanged(sender As Object, e As EventArgs) Handles UseWrapupWarning.CheckedChanged
        WrapupWarningThresholdValue.Visible = UseWrapupWarning.Checked
        WrapupWarningCallRateThresholdValue.Visible = UseWrapupWarning.Checked
        WrapupWarningAVGCallWaitTimeThresholdValue.Visible = UseWrapupWarning.Checked


        ' The call editors get the same Visible value twice, so the IsACD true branch leaves them
        ' as the lines above set them.
        If IsACD = True Then
            WrapupWarningCallRateThresholdValue.Visible = UseWrapupWarning.Checked
            WrapupWarningAVGCallWaitTimeThresholdValue.Visible = UseWrapupWarning.Checked
            WrapupWarningEMailRateThresholdValue.Visible = UseWrapupWarning.Checked
            WrapupWarningAVGEMailWaitTimeThresholdValue.Visible = UseWrapupWarning.Checked
            WrapupWarningWebChatRateThresholdValue.Visible = UseWrapupWarning.Checked
            WrapupWarningAVGWebChatWaitTimeThresholdValue.Visible = UseWrapupWarning.Checked
            WrapupWarningFaxRateThresholdValue.Visible = UseWrapupWarning.Checked
            WrapupWarningAVGFaxWaitTimeThresholdValue.Visible = UseWrapupWarning.Checked
        Else
            ' Hiding these editors does not clear them, so SaveSettings still parses their text
            ' into the wrap-up warning rates.
            WrapupWarningEMailRateThresholdValue.Visible = False
            WrapupWarningAVGEMailWaitTimeThresholdValue.Visible = False
            WrapupWarningWebChatRateThresholdValue.Visible = False
            WrapupWarningAVGWebChatWaitTimeThresholdValue.Visible = False
            WrapupWarningFaxRateThresholdValue.Visible = False
            WrapupWarningAVGFaxWaitTimeThresholdValue.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Wrap-up deny counterpart, following the check box and IsACD exactly as the pause deny
    ''' handler does.
    ''' </summary>
    Private Sub UseWrapupDeny_CheckedChanged(sender As Object, e As EventArgs) Handles UseWrapupDeny.CheckedChanged
        WrapupDenyThresholdValue.Visible = UseWrapupDeny.Checked
        WrapupDenyCallRateThresholdValue.Visible = UseWrapupDeny.Checked
        WrapupDenyAVGCallWaitTimeThresholdValue.Visible = UseWrapupDeny.Checked


        ' All four channels' rate and wait-time editors track UseWrapupDeny when IsACD is true.
        If IsACD = True Then
            WrapupDenyCallRateThresholdValue.Visible = UseWrapupDeny.Checked
            WrapupDenyAVGCallWaitTimeThresholdValue.Visible = UseWrapupDeny.Checked
            WrapupDenyEMailRateThresholdValue.Visible = UseWrapupDeny.Checked
            WrapupDenyAVGEMailWaitTimeThresholdValue.Visible = UseWrapupDeny.Checked
            WrapupDenyWebChatRateThresholdValue.Visible = UseWrapupDeny.Checked
            WrapupDenyAVGWebChatWaitTimeThresholdValue.Visible = UseWrapupDeny.Checked
            WrapupDenyFaxRateThresholdValue.Visible = UseWrapupDeny.Checked
            WrapupDenyAVGFaxWaitTimeThresholdValue.Visible = UseWrapupDeny.Checked
        Else
            ' Fax, e-mail and web chat deny editors are forced hidden when IsACD is false,
            ' whatever the check box state.
            WrapupDenyEMailRateThresholdValue.Visible = False
            WrapupDenyAVGEMailWaitTimeThresholdValue.Visible = False
            WrapupDenyWebChatRateThresholdValue.Visible = False
            WrapupDenyAVGWebChatWaitTimeThresholdValue.Visible = False
            WrapupDenyFaxRateThresholdValue.Visible = False
            WrapupDenyAVGFaxWaitTimeThresholdValue.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Skill change warning handler, with the same two-stage logic: the call-related editors first,
    ''' then the other channels gated by IsACD.
    ''' </summary>
    Private Sub UseSkillChangeWarning_CheckedChanged(sender As Object, e As EventArgs) Handles UseSkillChangeWarning.CheckedChanged
        SkillChangeWarningThresholdValue.Visible = UseSkillChangeWarning.Checked
        SkillChangeWarningCallRateThresholdValue.Visible = UseSkillChangeWarning.Checked
        SkillChangeWarningAVGCallWaitTimeThresholdValue.Visible = UseSkillChangeWarning.Checked


        ' When IsACD is true, the e-mail, web chat and fax editors become visible only while
        ' UseSkillChangeWarning is checked.
        If IsACD = True Then
            SkillChangeWarningCallRateThresholdValue.Visible = UseSkillChangeWarning.Checked
            SkillChangeWarningAVGCallWaitTimeThresholdValue.Visible = UseSkillChangeWarning.Checked
            SkillChangeWarningEMailRateThresholdValue.Visible = UseSkillChangeWarning.Checked
            SkillChangeWarningAVGEMailWaitTimeThresholdValue.Visible = UseSkillChangeWarning.Checked
            SkillChangeWarningWebChatRateThresholdValue.Visible = UseSkillChangeWarning.Checked
            SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Visible = UseSkillChangeWarning.Checked
            SkillChangeWarningFaxRateThresholdValue.Visible = UseSkillChangeWarning.Checked
            SkillChangeWarningAVGFaxWaitTimeThresholdValue.Visible = UseSkillChangeWarning.Checked
        Else
            ' When IsACD is false, those six editors are always hidden, which leaves the
            ' threshold, call rate and call wait-time editors as the only ones that can show.
            SkillChangeWarningEMailRateThresholdValue.Visible = False
            SkillChangeWarningAVGEMailWaitTimeThresholdValue.Visible = False
            SkillChangeWarningWebChatRateThresholdValue.Visible = False
            SkillChangeWarningAVGWebChatWaitTimeThresholdValue.Visible = False
            SkillChangeWarningFaxRateThresholdValue.Visible = False
            SkillChangeWarningAVGFaxWaitTimeThresholdValue.Visible = False
        End If

    End Sub
End Class
