' Applies the logged-in administrator's ACD permission profile to the skill configuration form and
' tracks edits to the known-agent checkboxes. ApplyProfile reads every permission by
' SkillConfiguration.ID, so SkillConfiguration must be set before it runs; otherwise the lookup
' throws and the error is only logged. When the profile has no per-element entries, one overall
' level is applied to the whole form. Otherwise each control group gets the level of its own
' permission element through CTRHelpers.SetControlState. The two calendar controls receive both a
' control state and their own Permissions object. The CheckedChanged handlers refresh the matching
' known-agent controls and raise the form's HasChanges flag.
#Region "Imports statements"


Imports CCAdministrationShared
Imports CCAdministrationShared.CTIServerDefinitions
Imports CCAdministrationShared.ConfigurationClasses
Imports VellaTo
Imports VellaTo.Permissions
Imports VellaTo.AgentDefinitions.StatusDefinitions
Imports VellaTo.Classes
Imports VellaTo.GeneralDefinitions.Struct_MailCommand

#End Region

Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Fields"

#End Region

#Region "Methods"

#Region "Private Methods"

    ''' <summary>
    ''' There are two paths. With an empty ACD_PermissionSet, a single overall level for this skill
    ''' decides the form's state. Otherwise every group of controls is set from its own
    ''' ACD_PermissionElement. Both paths end with the calendars' Permissions assigned, except when
    ''' the overall level is neither Full nor Read. Exceptions are caught and logged through
    ''' AdminTrace and not rethrown, so a failure can leave the form with only some of the states
    ''' applied.
    ''' </summary>
    Private Sub ApplyProfile()
        Try
            ' An empty permission set means there are no per-element entries. BestACDPermission
            ' for this skill then stands for the whole form, and the per-element section below is
            ' skipped in every case.
            If API.LoggedinAdministrator.PermissionProfile.ACD_PermissionSet.Count = 0 Then
                ' Full access leaves all controls in their current state. Only the two calendars
                ' are handed a Full permission object, and the method returns before the Save
                ' button or the mail server tabs are touched.
                If API.LoggedinAdministrator.PermissionProfile.BestACDPermission(SkillConfiguration.ID) = Permissions.Base.Permission.Full Then
                    ConstraintCalendar.Permissions = New Permission With {.Permission = Permissions.Base.Permission.Full}
                    OpenHourCalendar.Permissions = New Permission With {.Permission = Permissions.Base.Permission.Full}
                    Return
                ElseIf API.LoggedinAdministrator.PermissionProfile.BestACDPermission(SkillConfiguration.ID) = Permissions.Base.Permission.Read Then
                    ' Read access first puts the whole form, starting from Me, into the Read
                    ' state. The calls that follow reopen selected controls, so this blanket call
                    ' must stay ahead of them or it would override them.
                    CTRHelpers.SetControlState(Me, Permissions.Base.Permission.Read)
                    ' The calendar control is reopened to Full so the user can still browse it.
                    ' Its Permissions object, assigned next, carries Read and limits what can be
                    ' changed. ConstraintCalendar gets the same pair of settings.
                    CTRHelpers.SetControlState(OpenHourCalendar, Permissions.Base.Permission.Full)
                    OpenHourCalendar.Permissions = New Permission With {.Permission = Permissions.Base.Permission.Read}
                    CTRHelpers.SetControlState(ConstraintCalendar, Permissions.Base.Permission.Full)
                    ConstraintCalendar.Permissions = New Permission With {.Permission = Permissions.Base.Permission.Read}
                    ' The cancel button is enabled again after the blanket Read state, so a
                    ' read-only user still has a way to leave the form.
                    BTNCancel.Enabled = True
                End If

                ' Any other overall level, for example None, changes nothing in this branch but
                ' still returns. Per-element handling therefore runs only when the permission set
                ' has entries.
                Return
            End If

            ' From here on, each control takes the Permission member of the element that governs
            ' the setting it edits, looked up for this skill. A label and its value editor are
            ' given the same element, so they end in the same state. A newly added control needs
            ' its own call with the matching element, or it keeps whatever state it had.
            With API.LoggedinAdministrator

                ' The priority level and reprioritization time controls follow CallRepositioning.
                ' The VIP replace time pair just below follows CallPriority instead, so the two
                ' can differ for one administrator.
                CTRHelpers.SetControlState(Call_Priority, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_PriorityValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_ReprioTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_ReprioTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallRepositioning, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(VIPCallReplaceTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallPriority, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_VIPReplaceTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallPriority, SkillConfiguration.ID).Permission)

                ' Banned contacts and the quick pick checkbox each have their own element, so one
                ' can be editable while the other is read-only.
                CTRHelpers.SetControlState(BannedContacts, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.BannedNumbers, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(QuickPickAllowedCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.QuickPick, SkillConfiguration.ID).Permission)

                ' The percentage checkbox follows MaxCallsWaiting, the same element as the
                ' MaxCallsWaiting label and value further down, so the number and its unit are
                ' always locked together.
                CTRHelpers.SetControlState(MaxCallsWaitingIsPercentageCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxCallsWaiting, SkillConfiguration.ID).Permission)

                ' Wait time threshold and maximum wait time are separate elements, each shared by
                ' its label and value editor.
                CTRHelpers.SetControlState(WaitTimeThresholdLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.WaitTimeThreshold, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(WaitTimeThresholdValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.WaitTimeThreshold, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(MaxWaitTimeLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxWaitTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(MaxWaitTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxWaitTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(MaxCallsWaitingLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxCallsWaiting, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(MaxCallsWaitingValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxCallsWaiting, SkillConfiguration.ID).Permission)


                ' The wrap-up radio group and its time label and value share CallWrapup. The mode
                ' and its duration therefore cannot be set to different levels.
                CTRHelpers.SetControlState(Call_WrapupRadioGroup, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallWrapup, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_WrapupTimeLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallWrapup, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_WrapupTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallWrapup, SkillConfiguration.ID).Permission)

                ' All six call known-agent controls follow KnownUser, including the PIN checkbox,
                ' the alternate target and the agent search time. The CheckedChanged handlers
                ' below react to the two checkboxes in this group.
                CTRHelpers.SetControlState(Call_UseKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.KnownUser, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_UsePinKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.KnownUser, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_KnownAgentAlternateLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.KnownUser, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_KnownAgentAlternateValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.KnownUser, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_AgentSearchTimeLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.KnownUser, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_AgentSearchTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.KnownUser, SkillConfiguration.ID).Permission)

                ' The minimum skill qualification combo box and its label are governed by the
                ' MaxSkillQualification element. The language pair below is governed by
                ' MaxLanguageQualification in the same way.
                CTRHelpers.SetControlState(MinSkillQualificationComboBox, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxSkillQualification, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(MinSkillQualificationLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxSkillQualification, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(MinLanguageQualificationComboBox, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxLanguageQualification, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(MinLanguageQualificationLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.MaxLanguageQualification, SkillConfiguration.ID).Permission)

                ' The warning handling time and the maximum handling time follow separate
                ' elements, CallWarnHandlingTime and CallMaxHandlingTime.
                CTRHelpers.SetControlState(Call_WarnHandlingTimeLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallWarnHandlingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_WarnHandlingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallWarnHandlingTime, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(Call_MaxHandlingTimeLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallMaxHandlingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_MaxHandlingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallMaxHandlingTime, SkillConfiguration.ID).Permission)

                ' Force feed is a single checkbox with its own element.
                CTRHelpers.SetControlState(ForceFeedCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.ForceFeed, SkillConfiguration.ID).Permission)

                ' The call signaling time label and value share CallSignalingTime.
                CTRHelpers.SetControlState(Call_SignalingTimeLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallSignalingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Call_SignalingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallSignalingTime, SkillConfiguration.ID).Permission)

                ' Calendars take a two-part setting: a control state through SetControlState and
                ' the profile's permission object through their own Permissions property. A Read
                ' permission opens the control to Full, matching the read-only branch above. The
                ' calendar then stays usable, while its Permissions value limits it to Read.
                If .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.BusinessHours, SkillConfiguration.ID) = Permissions.Base.Permission.Read Then
                    CTRHelpers.SetControlState(OpenHourCalendar, Permissions.Base.Permission.Full)
                Else
                    CTRHelpers.SetControlState(OpenHourCalendar, Permissions.Base.Permission.None)
                End If
                ' The whole object returned by Permission is assigned here, not its .Permission
                ' member as in the SetControlState calls around it. Its type is the same one that
                ' the first branch builds with New Permission.
                OpenHourCalendar.Permissions = .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.BusinessHours, SkillConfiguration.ID)

                ' Constraint hours follow the same two-step pattern with the ConstraintHours
                ' element, and ConstraintCalendar's Permissions is assigned after its state.
                If .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.ConstraintHours, SkillConfiguration.ID) = Permissions.Base.Permission.Read Then
                    CTRHelpers.SetControlState(ConstraintCalendar, Permissions.Base.Permission.Full)
                Else
                    CTRHelpers.SetControlState(ConstraintCalendar, Permissions.Base.Permission.None)
                End If
                ConstraintCalendar.Permissions = .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.ConstraintHours, SkillConfiguration.ID)

                ' The classification checkbox, value text box, list and add button all follow
                ' Classifiers, so the list and the editor that fills it share one level.
                CTRHelpers.SetControlState(UseCallClassificationCheckEdit, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.Classifiers, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(ClassificationValueTextEdit, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.Classifiers, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(ClassificationListBoxControl, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.Classifiers, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(AddClassificationSimpleButton, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.Classifiers, SkillConfiguration.ID).Permission)


                ' The holiday list follows Holidays. DistributionStrategyCTRL first gets the
                ' DistributionScheme level here and is passed again further down with the
                ' DistributionStrategy element.
                CTRHelpers.SetControlState(DragDrop_HolidayList, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.Holidays, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(DistributionStrategyCTRL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.DistributionScheme, SkillConfiguration.ID).Permission)
                ' All eight escalation delay controls share EscalationDelay. These cover the delay
                ' itself, the number and percentage of waiting calls, and the longest waiting
                ' call. The four escalate-by checkboxes that follow use EscalationScheme.
                CTRHelpers.SetControlState(EscalationDelayLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalationDelayNumberLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalationDelayNumberWaitingCalls, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalationDelayPercentLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalationDelayPercentValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalationDelayValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalationLongestWaitingCall, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalationLongestWaitingCallLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationDelay, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalateByLanguageCheckBox, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationScheme, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalateBySkillCheckBox, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationScheme, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalateSeperatlyCheckBox, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationScheme, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EscalateLanguageFirstCheckBox, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EscalationScheme, SkillConfiguration.ID).Permission)

                ' The recording, manual recording and store-in-file checkboxes share
                ' CallRecordingBaseSettings.
                CTRHelpers.SetControlState(CallRecordingCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallRecordingBaseSettings, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(ManualRecordingCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallRecordingBaseSettings, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(StoreRecordingInFileCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.CallRecordingBaseSettings, SkillConfiguration.ID).Permission)

                ' TestView is governed by the ACD_ViewAgents element, separate from the skill
                ' settings themselves.
                CTRHelpers.SetControlState(TestView, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.ACD_ViewAgents, SkillConfiguration.ID).Permission)

                ' DistributionStrategyCTRL receives the DistributionStrategy level here, after the
                ' DistributionScheme level it was given above.
                CTRHelpers.SetControlState(DistributionStrategyCTRL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.DistributionStrategy, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(DistributionStrategyCTRL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.DistributionStrategy, SkillConfiguration.ID).Permission)
                ' The post-call transfer label and value follow PostCallHandling.
                CTRHelpers.SetControlState(PostCallTransferLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.PostCallHandling, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(PostCallTransferValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.PostCallHandling, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(PostCallTransferLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.PostCallHandling, SkillConfiguration.ID).Permission)

                ' The fax block mirrors the call block with fax-specific elements.
                ' Reprioritization time and priority level follow FaxRepositioning, and the VIP
                ' replace time pair follows FaxPriority.
                CTRHelpers.SetControlState(Fax_ReprioTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_ReprioTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_PrioLevel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_PrioLevel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_VIPReplaceTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxPriority, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_VIPReplaceTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxPriority, SkillConfiguration.ID).Permission)

                ' The fax known-agent checkboxes, alternate label and value, and agent search time
                ' value share FaxKnownAgent.
                CTRHelpers.SetControlState(Fax_UseKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_UsePinKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_KnownAgentAlternateLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_KnownAgentAlternateValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_AgentSearchTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxKnownAgent, SkillConfiguration.ID).Permission)

                ' These two calls each set a whole group at once: mail server settings from
                ' FaxMailServers and the wrap-up group from FaxWrapup. The fax mail server tab is
                ' also shown or hidden by the root-admin check at the end.
                CTRHelpers.SetControlState(Fax_MailServerSettings, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxMailServers, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_WrapupGRP, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxWrapup, SkillConfiguration.ID).Permission)

                ' Skill, language and attached-data filters each have their own element. The
                ' attached header data control follows FaxAttachedDataFilter together with the
                ' attached-data filter.
                CTRHelpers.SetControlState(Fax_SkillFilter, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxSkillFilter, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_LanguageFilter, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxLanguageFilter, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_AttachedDataFilter, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxAttachedDataFilter, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_AttachedHeaderData, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxAttachedDataFilter, SkillConfiguration.ID).Permission)

                ' Signaling, warning handling and maximum handling times each have their own fax
                ' element, shared by the label and value of each pair.
                CTRHelpers.SetControlState(Fax_SignalingTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxSignalingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_SignalingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxSignalingTime, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(Fax_WarnHandlingTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxWarnHandlingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_WarnHandlingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxWarnHandlingTime, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(Fax_MaxHandlingTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxMaxHandlingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Fax_MaxHandlingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.FaxMaxHandlingTime, SkillConfiguration.ID).Permission)

                ' The e-mail block repeats the fax pattern with EMail elements. Reprioritization
                ' and priority level follow EMailRepositioning, and the VIP replace time pair
                ' follows EMailPriority.
                CTRHelpers.SetControlState(EMail_ReprioTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_ReprioTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_PrioLevel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailRepositioning, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(EMail_PrioLevel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailRepositioning, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_VIPReplaceTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailPriority, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_VIPReplaceTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailPriority, SkillConfiguration.ID).Permission)

                ' The e-mail known-agent controls share EMailKnownAgent, and the
                ' EMail_UseKnownAgentCB handler below reacts to the first checkbox.
                CTRHelpers.SetControlState(EMail_UseKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_UsePinKnownAgentCB, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMAil_KnownAgentAlternateLabel, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_KnownAgentAlternateValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailKnownAgent, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_AgentSearchTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailKnownAgent, SkillConfiguration.ID).Permission)

                ' E-mail mail server settings and the wrap-up group are set as whole groups from
                ' EMailMailServers and EMailWrapup.
                CTRHelpers.SetControlState(EMail_MailServerSettings, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailMailServers, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(Email_WrapupGRP, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailWrapup, SkillConfiguration.ID).Permission)

                ' The e-mail filters follow their own elements, and the attached header data
                ' control shares EMailAttachedDataFilter with the attached-data filter.
                CTRHelpers.SetControlState(EMail_SkillFilter, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailSkillFilter, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_LanguageFilter, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailLanguageFilter, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_AttachedDataFilter, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailAttachedDataFilter, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_AttachedHeaderData, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailAttachedDataFilter, SkillConfiguration.ID).Permission)

                ' E-mail signaling, warning handling and maximum handling times each have their
                ' own element, shared by label and value.
                CTRHelpers.SetControlState(EMail_SignalingTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailSignalingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_SignalingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailSignalingTime, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(EMail_WarnHandlingTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailWarnHandlingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_WarnHandlingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailWarnHandlingTime, SkillConfiguration.ID).Permission)

                CTRHelpers.SetControlState(EMail_MaxHandlingTimeLBL, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailMaxHandlingTime, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(EMail_MaxHandlingTimeValue, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.EMailMaxHandlingTime, SkillConfiguration.ID).Permission)


                ' Entire tab pages are passed here, so the virtual queue page and the web chat
                ' templates page each take one level as a whole from VirtualQueue and WebChat.
                CTRHelpers.SetControlState(VirtualQueue_TabPage, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.VirtualQueue, SkillConfiguration.ID).Permission)
                CTRHelpers.SetControlState(WebChatTemplatesTab, .PermissionProfile.Permission(Permissions.Base.ACD_PermissionElement.WebChat, SkillConfiguration.ID).Permission)

                ' Save depends only on BestACDPermission, not on the per-element levels set above.
                ' Any overall level other than Full disables it, even when some elements allow
                ' Full.
                If .PermissionProfile.BestACDPermission(SkillConfiguration.ID) = Permissions.Base.Permission.Full Then
                    BTNSave.Enabled = True
                Else
                    BTNSave.Enabled = False
                End If

                ' Mail server tab visibility depends only on root-admin status. For a non-root
                ' administrator, both tabs are hidden even when FaxMailServers or EMailMailServers
                ' grant access. For a root administrator, the tabs show in whatever state those
                ' elements set above.
                If API.LoggedinAdministrator.IsRootAdmin Then
                    FaxMailServersTAB.PageVisible = True
                    EMailMailServersTAB.PageVisible = True
                Else
                    FaxMailServersTAB.PageVisible = False
                    EMailMailServersTAB.PageVisible = False
                End If
            End With
        Catch ex As Exception
            ' The error is logged and not rethrown. Controls handled before the failure keep their
            ' new state, and this call does not touch the ones after it.
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the call known-agent controls and then marks the form as changed. HasChanges is
    ''' set only after Call_KnownAgentUpdate returns, so an exception there leaves the flag as it
    ''' was and is only logged.
    ''' </summary>
    Private Sub Call_UseKnownAgentCB_CheckedChanged(sender As Object, e As EventArgs) Handles Call_UseKnownAgentCB.CheckedChanged
        Try
            Call_KnownAgentUpdate()
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the call handler but for fax: Fax_KnownAgentUpdate runs first, and HasChanges is
    ''' raised only if it completes without an exception.
    ''' </summary>
    Private Sub Fax_UseKnownAgentCB_CheckedChanged(sender As Object, e As EventArgs) Handles Fax_UseKnownAgentCB.CheckedChanged
        Try
            Fax_KnownAgentUpdate()
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the call handler but for e-mail: EMail_KnownAgentUpdate runs first, then HasChanges
    ''' is set. An exception skips the flag and is only traced.
    ''' </summary>
    Private Sub EMail_UseKnownAgentCB_CheckedChanged(sender As Object, e As EventArgs) Handles EMail_UseKnownAgentCB.CheckedChanged
        Try
            EMail_KnownAgentUpdate()
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The PIN checkbox shares Call_KnownAgentUpdate with the call known-agent checkbox, so
    ''' toggling either runs the same refresh before HasChanges is set.
    ''' </summary>
    Private Sub Call_UsePinKnownAgentCB_CheckedChanged(sender As Object, e As EventArgs) Handles Call_UsePinKnownAgentCB.CheckedChanged
        Try
            Call_KnownAgentUpdate()
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
