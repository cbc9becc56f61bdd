' Reads one constraints object and pushes its values into the editors of this control, moving data
' in one direction only, from the object to the form, with nothing written back. The groups are
' handled in a fixed sequence. Within each group the CheckEdit is set first, then its nine value
' editors, and last the group's own CheckedChanged handler is called directly. That per-group
' order matters, because each handler call is the step that brings the group's editors in line
' with the loaded checkbox state.
Partial Public Class ConstraintSettingsControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Copies every constraint setting into its editor, then refreshes which editors are enabled.
    ''' There are ten groups, one for each action and level, and each group is a CheckEdit followed
    ''' by nine value editors. If any line throws, the copy stops there. Earlier groups keep the new
    ''' values, later groups keep whatever they showed before, and the error is logged.
    ''' </summary>
    Private Sub ReadTag()
        ' One Try covers the whole With block, so a failure ends all remaining work instead of
        ' skipping just the bad group. For example, if the fourth group's fifth value throws, the
        ' first three groups are fully loaded and refreshed. The fourth has a new checkbox and
        ' four new values but keeps old ones after that, and its handler never runs. The last six
        ' groups are untouched. The With expression is evaluated once, so every line reads the
        ' same object even if a handler called midway replaces Constraints.
        Try
            ' When Constraints is Nothing, the first member access throws a
            ' NullReferenceException. The Catch logs it, and no editor changes at all.
            With Constraints

                ' The checkbox is assigned before any value and before the handler call that
                ' closes the group. By the time that handler runs, the CheckEdit already holds the
                ' loaded state. If the handler is also subscribed to this CheckEdit's event, this
                ' assignment can run it once early, while the nine editors still show the previous
                ' values.
                Me.UsePauseWarning.Checked = .UsePauseWarning
                ' EditValue on DevExpress editors is typed Object. Each threshold is therefore
                ' handed over as a boxed value, and the editor's own settings decide how it is
                ' displayed.
                Me.PauseWarningThresholdValue.EditValue = .PauseWarningThreshold
                Me.PauseWarningCallRateThresholdValue.EditValue = .PauseWarningCallRateThreshold
                Me.PauseWarningAVGCallWaitTimeThresholdValue.EditValue = .PauseWarningAVGCallWaitTimeThreshold
                Me.PauseWarningEMailRateThresholdValue.EditValue = .PauseWarningEMailRateThreshold
                Me.PauseWarningAVGEMailWaitTimeThresholdValue.EditValue = .PauseWarningAVGEMailWaitTimeThreshold
                Me.PauseWarningWebChatRateThresholdValue.EditValue = .PauseWarningWebChatRateThreshold
                Me.PauseWarningAVGWebChatWaitTimeThresholdValue.EditValue = .PauseWarningAVGWebChatWaitTimeThreshold
                Me.PauseWarningFaxRateThresholdValue.EditValue = .PauseWarningFaxRateThreshold
                Me.PauseWarningAVGFaxWaitTimeThresholdValue.EditValue = .PauseWarningAVGFaxWaitTimeThreshold
                ' The handler is called explicitly with Nothing for both sender and e. Assigning
                ' Checked the value it already has raises no CheckedChanged, so without this call
                ' an unchanged checkbox would leave its editors' state unrefreshed. Any handler
                ' used this way must not touch sender or e, since both are Nothing here.
                UsePauseWarning_CheckedChanged(Nothing, Nothing)

                ' Every group reads only its own eleven members, the flag plus ten thresholds, in
                ' the same order. That order is the general threshold followed by a rate and an
                ' average-wait pair for call, e-mail, web chat and fax. Adding a channel means
                ' adding its pair to all ten groups.
                Me.UsePauseDeny.Checked = .UsePauseDeny
                Me.PauseDenyThresholdValue.EditValue = .PauseDenyThreshold
                Me.PauseDenyCallRateThresholdValue.EditValue = .PauseDenyCallRateThreshold
                Me.PauseDenyAVGCallWaitTimeThresholdValue.EditValue = .PauseDenyAVGCallWaitTimeThreshold
                Me.PauseDenyEMailRateThresholdValue.EditValue = .PauseDenyEMailRateThreshold
                Me.PauseDenyAVGEMailWaitTimeThresholdValue.EditValue = .PauseDenyAVGEMailWaitTimeThreshold
                Me.PauseDenyWebChatRateThresholdValue.EditValue = .PauseDenyWebChatRateThreshold
                Me.PauseDenyAVGWebChatWaitTimeThresholdValue.EditValue = .PauseDenyAVGWebChatWaitTimeThreshold
                Me.PauseDenyFaxRateThresholdValue.EditValue = .PauseDenyFaxRateThreshold
                Me.PauseDenyAVGFaxWaitTimeThresholdValue.EditValue = .PauseDenyAVGFaxWaitTimeThreshold
                UsePauseDeny_CheckedChanged(Nothing, Nothing)

                Me.UseWrapupWarning.Checked = .UseWrapupWarning
                Me.WrapupWarningThresholdValue.EditValue = .WrapupWarningThreshold
                Me.WrapupWarningCallRateThresholdValue.EditValue = .WrapupWarningCallRateThreshold
                Me.WrapupWarningAVGCallWaitTimeThresholdValue.EditValue = .WrapupWarningAVGCallWaitTimeThreshold
                Me.WrapupWarningEMailRateThresholdValue.EditValue = .WrapupWarningEMailRateThreshold
                Me.WrapupWarningAVGEMailWaitTimeThresholdValue.EditValue = .WrapupWarningAVGEMailWaitTimeThreshold
                Me.WrapupWarningWebChatRateThresholdValue.EditValue = .WrapupWarningWebChatRateThreshold
                Me.WrapupWarningAVGWebChatWaitTimeThresholdValue.EditValue = .WrapupWarningAVGWebChatWaitTimeThreshold
                Me.WrapupWarningFaxRateThresholdValue.EditValue = .WrapupWarningFaxRateThreshold
                Me.WrapupWarningAVGFaxWaitTimeThresholdValue.EditValue = .WrapupWarningAVGFaxWaitTimeThreshold
                UseWrapupWarning_CheckedChanged(Nothing, Nothing)


                Me.UseWrapupDeny.Checked = .UseWrapupDeny
                Me.WrapupDenyThresholdValue.EditValue = .WrapupDenyThreshold
                Me.WrapupDenyCallRateThresholdValue.EditValue = .WrapupDenyCallRateThreshold
                Me.WrapupDenyAVGCallWaitTimeThresholdValue.EditValue = .WrapupDenyAVGCallWaitTimeThreshold
                Me.WrapupDenyEMailRateThresholdValue.EditValue = .WrapupDenyEMailRateThreshold
                Me.WrapupDenyAVGEMailWaitTimeThresholdValue.EditValue = .WrapupDenyAVGEMailWaitTimeThreshold
                Me.WrapupDenyWebChatRateThresholdValue.EditValue = .WrapupDenyWebChatRateThreshold
                Me.WrapupDenyAVGWebChatWaitTimeThresholdValue.EditValue = .WrapupDenyAVGWebChatWaitTimeThreshold
                Me.WrapupDenyFaxRateThresholdValue.EditValue = .WrapupDenyFaxRateThreshold
                Me.WrapupDenyAVGFaxWaitTimeThresholdValue.EditValue = .WrapupDenyAVGFaxWaitTimeThreshold
                ' This call refreshes the wrap-up deny group only. The handlers are per group, so
                ' none of them reaches into another group's editors from here.
                UseWrapupDeny_CheckedChanged(Nothing, Nothing)

                Me.UseLogoutWarning.Checked = .UseLogoutWarning
                Me.LogoutWarningThresholdValue.EditValue = .LogoutWarningThreshold
                Me.LogoutWarningCallRateThresholdValue.EditValue = .LogoutWarningCallRateThreshold
                Me.LogoutWarningAVGCallWaitTimeThresholdValue.EditValue = .LogoutWarningAVGCallWaitTimeThreshold
                Me.LogoutWarningEMailRateThresholdValue.EditValue = .LogoutWarningEMailRateThreshold
                Me.LogoutWarningAVGEMailWaitTimeThresholdValue.EditValue = .LogoutWarningAVGEMailWaitTimeThreshold
                Me.LogoutWarningWebChatRateThresholdValue.EditValue = .LogoutWarningWebChatRateThreshold
                Me.LogoutWarningAVGWebChatWaitTimeThresholdValue.EditValue = .LogoutWarningAVGWebChatWaitTimeThreshold
                Me.LogoutWarningFaxRateThresholdValue.EditValue = .LogoutWarningFaxRateThreshold
                Me.LogoutWarningAVGFaxWaitTimeThresholdValue.EditValue = .LogoutWarningAVGFaxWaitTimeThreshold
                UseLogoutWarning_CheckedChanged(Nothing, Nothing)

                Me.UseLogoutDeny.Checked = .UseLogoutDeny
                Me.LogoutDenyThresholdValue.EditValue = .LogoutDenyThreshold
                Me.LogoutDenyCallRateThresholdValue.EditValue = .LogoutDenyCallRateThreshold
                Me.LogoutDenyAVGCallWaitTimeThresholdValue.EditValue = .LogoutDenyAVGCallWaitTimeThreshold
                Me.LogoutDenyEMailRateThresholdValue.EditValue = .LogoutDenyEMailRateThreshold
                Me.LogoutDenyAVGEMailWaitTimeThresholdValue.EditValue = .LogoutDenyAVGEMailWaitTimeThreshold
                Me.LogoutDenyWebChatRateThresholdValue.EditValue = .LogoutDenyWebChatRateThreshold
                Me.LogoutDenyAVGWebChatWaitTimeThresholdValue.EditValue = .LogoutDenyAVGWebChatWaitTimeThreshold
                Me.LogoutDenyFaxRateThresholdValue.EditValue = .LogoutDenyFaxRateThreshold
                Me.LogoutDenyAVGFaxWaitTimeThresholdValue.EditValue = .LogoutDenyAVGFaxWaitTimeThreshold
                ' Visual Basic identifiers are case-insensitive, so this lowercase spelling binds
                ' to the same UseLogoutDeny_CheckedChanged method as the other groups' pattern
                ' would.
                Uselogoutdeny_CheckedChanged(Nothing, Nothing)

                Me.UseSkillChangeWarning.Checked = .UseSkillChangeWarning
                Me.SkillChangeWarningThresholdValue.EditValue = .SkillChangeWarningThreshold
                Me.SkillChangeWarningCallRateThresholdValue.EditValue = .SkillChangeWarningCallRateThreshold
                Me.SkillChangeWarningAVGCallWaitTimeThresholdValue.EditValue = .SkillChangeWarningAVGCallWaitTimeThreshold
                Me.SkillChangeWarningEMailRateThresholdValue.EditValue = .SkillChangeWarningEMailRateThreshold
                ' The mixed-case member name resolves to the same property as
                ' SkillChangeWarningAVGEMailWaitTimeThreshold, because Visual Basic ignores case
                ' in identifiers. The same holds for the web chat line two below.
                Me.SkillChangeWarningAVGEMailWaitTimeThresholdValue.EditValue = .SkillCHangeWarningAVGEMailWaitTimeThreshold
                Me.SkillChangeWarningWebChatRateThresholdValue.EditValue = .SkillChangeWarningWebChatRateThreshold
                Me.SkillChangeWarningAVGWebChatWaitTimeThresholdValue.EditValue = .SkillCHangeWarningAVGWebChatWaitTimeThreshold
                Me.SkillChangeWarningFaxRateThresholdValue.EditValue = .SkillChangeWarningFaxRateThreshold
                Me.SkillChangeWarningAVGFaxWaitTimeThresholdValue.EditValue = .SkillChangeWarningAVGFaxWaitTimeThreshold
                ' As in every group, this call comes only after all nine values are in place. If
                ' it ran earlier, a later failing assignment would leave values and enabled state
                ' out of step in a different way.
                UseSkillChangeWarning_CheckedChanged(Nothing, Nothing)


                Me.UseSkillChangeDeny.Checked = .UseSkillChangeDeny
                Me.SkillChangeDenyThresholdValue.EditValue = .SkillChangeDenyThreshold
                Me.SkillChangeDenyCallRateThresholdValue.EditValue = .SkillChangeDenyCallRateThreshold
                Me.SkillChangeDenyAVGCallWaitTimeThresholdValue.EditValue = .SkillChangeDenyAVGCallWaitTimeThreshold
                Me.SkillChangeDenyEMailRateThresholdValue.EditValue = .SkillChangeDenyEMailRateThreshold
                Me.SkillChangeDenyAVGEMailWaitTimeThresholdValue.EditValue = .SkillChangeDenyAVGEMailWaitTimeThreshold
                Me.SkillChangeDenyWebChatRateThresholdValue.EditValue = .SkillChangeDenyWebChatRateThreshold
                Me.SkillChangeDenyAVGWebChatWaitTimeThresholdValue.EditValue = .SkillChangeDenyAVGWebChatWaitTimeThreshold
                Me.SkillChangeDenyFaxRateThresholdValue.EditValue = .SkillChangeDenyFaxRateThreshold
                Me.SkillChangeDenyAVGFaxWaitTimeThresholdValue.EditValue = .SkillChangeDenyAVGFaxWaitTimeThreshold
                ' Skill-change deny is the eighth group. Anything that throws before this line
                ' also leaves both language-change groups showing their previous values.
                UseSkillChangeDeny_CheckedChanged(Nothing, Nothing)

                Me.UseLanguageChangeWarning.Checked = .UseLanguageChangeWarning
                Me.LanguageChangeWarningThresholdValue.EditValue = .LanguageChangeWarningThreshold
                Me.LanguageChangeWarningCallRateThresholdValue.EditValue = .LanguageChangeWarningCallRateThreshold
                Me.LanguageChangeWarningAVGCallWaitTimeThresholdValue.EditValue = .LanguageChangeWarningAVGCallWaitTimeThreshold
                Me.LanguageChangeWarningEMailRateThresholdValue.EditValue = .LanguageChangeWarningEMailRateThreshold
                Me.LanguageChangeWarningAVGEMailWaitTimeThresholdValue.EditValue = .LanguageChangeWarningAVGEMailWaitTimeThreshold
                Me.LanguageChangeWarningWebChatRateThresholdValue.EditValue = .LanguageChangeWarningWebChatRateThreshold
                Me.LanguageChangeWarningAVGWebChatWaitTimeThresholdValue.EditValue = .LanguageChangeWarningAVGWebChatWaitTimeThreshold
                Me.LanguageChangeWarningFaxRateThresholdValue.EditValue = .LanguageChangeWarningFaxRateThreshold
                Me.LanguageChangeWarningAVGFaxWaitTimeThresholdValue.EditValue = .LanguageChangeWarningAVGFaxWaitTimeThreshold
                UseLanguageChangeWarning_CheckedChanged(Nothing, Nothing)

                Me.UseLanguageChangeDeny.Checked = .UseLanguageChangeDeny
                Me.LanguageChangeDenyThresholdValue.EditValue = .LanguageChangeDenyThreshold
                Me.LanguageChangeDenyCallRateThresholdValue.EditValue = .LanguageChangeDenyCallRateThreshold
                Me.LanguageChangeDenyAVGCallWaitTimeThresholdValue.EditValue = .LanguageChangeDenyAVGCallWaitTimeThreshold
                Me.LanguageChangeDenyEMailRateThresholdValue.EditValue = .LanguageChangeDenyEMailRateThreshold
                Me.LanguageChangeDenyAVGEMailWaitTimeThresholdValue.EditValue = .LanguageChangeDenyAVGEMailWaitTimeThreshold
                Me.LanguageChangeDenyWebChatRateThresholdValue.EditValue = .LanguageChangeDenyWebChatRateThreshold
                Me.LanguageChangeDenyAVGWebChatWaitTimeThresholdValue.EditValue = .LanguageChangeDenyAVGWebChatWaitTimeThreshold
                Me.LanguageChangeDenyFaxRateThresholdValue.EditValue = .LanguageChangeDenyFaxRateThreshold
                Me.LanguageChangeDenyAVGFaxWaitTimeThresholdValue.EditValue = .LanguageChangeDenyAVGFaxWaitTimeThreshold
                ' This is the final step of the success path. Only when it returns has every group
                ' received both its values and its refresh. Nothing is logged on success, and the
                ' method simply falls through to End Sub.
                UseLanguageChangeDeny_CheckedChanged(Nothing, Nothing)

            End With
        Catch ex As Exception
            ' The exception is logged and swallowed, so ReadTag returns normally and its caller
            ' cannot tell that the editors are only partly loaded. The Trace used here takes the
            ' exception object itself, and no message or retry is added around it.
            Trace.Error(ex)
        End Try
    End Sub

End Class
