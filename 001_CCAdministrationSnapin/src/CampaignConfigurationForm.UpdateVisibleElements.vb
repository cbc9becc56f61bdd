' Sets the state of each campaign-settings control on this form from the logged-in administrator's
' permission profile, looked up as Permission(element, campaign ID). _UpdateVisibleElements splits
' on CampaignConfiguration.ConversationType into three groups: the two predictive types, the
' preview dialer, and every other type. In each group some controls get the profile's permission
' and others get Permission.Full no matter what the profile says. After the split it hides the
' DTMF grid's embedded navigator and relabels two labels for the predictive and preview types.
' ApplyProfile runs _ApplyProfile inside a lambda given to InvokeIfRequired, and both methods log
' exceptions through AdminTrace and do not rethrow them.
Imports AdminAPI
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraScheduler
Imports wellevex.Localization
Imports wellevex.Localization.Localizer
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base

Partial Public Class CampaignConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Load, close, etc...."
    ''' <summary>
    ''' Sets every campaign setting's visibility and editability from the signed-in administrator's
    ''' permission profile. The permission is looked up per element and per campaign ID. Which
    ''' controls are driven by a permission, and which are forced on, depends on the campaign's
    ''' conversation type.
    ''' </summary>
    ''' <summary>The administrator logged in through the form's AdminAPI.</summary>
    Private ReadOnly Property LoggedinAdministrator As VellaTo.GeneralDefinitions.Struct_Administrator
        Get
            ' The property reads AdminAPI.LoggedinAdministrator each time it is used and keeps no
            ' copy of its own, so every lookup in _UpdateVisibleElements reads it again.
            Return AdminAPI.LoggedinAdministrator
        End Get
    End Property

    ''' <summary>
    ''' CampaignConfiguration must be set before this runs, because every lookup reads its ID and
    ''' the branches read its ConversationType. If it is Nothing, the first lookup throws, the Catch
    ''' logs the error, and no control is updated.
    ''' </summary>
    Private Sub _UpdateVisibleElements()
        ' If an exception happens partway through, the remaining calls are skipped. Controls
        ' handled before that point keep their new state, and later controls keep whatever state
        ' they had before.
        Try
            ' The statements above the type test run for every conversation type. They cover
            ' number, dial mode, holidays, contacts, redial and calendar settings.
            With CampaignConfiguration
                ' All four number-and-prefix controls use the one element
                ' PresentedNumberAndPrefix, so each label and its value always get the same
                ' permission. Each line repeats the lookup instead of reusing a stored result.
                SetControlState(NumberToPresentLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)
                SetControlState(NumberToPresentValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)
                SetControlState(NumberPrefixLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)
                SetControlState(NumberPrefixValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PresentedNumberAndPrefix, CampaignConfiguration.ID).Permission)

                ' The dial-mode combo box and its label share the DialMode element.
                SetControlState(DialerModeCB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.DialMode, CampaignConfiguration.ID).Permission)
                SetControlState(DialerModeLBL, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.DialMode, CampaignConfiguration.ID).Permission)

                ' The holiday list and the dial-on-holidays radio group both use the Holidays
                ' element, so one cannot be editable while the other is not.
                SetControlState(DragDrop_HolidayList, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Holidays, CampaignConfiguration.ID).Permission)
                SetControlState(DialOnHolidaysRG, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Holidays, CampaignConfiguration.ID).Permission)
                ' BannedContacts and ContactsTAB both use the Contacts element, so the
                ' banned-contacts control and its tab always get the same permission.
                SetControlState(BannedContacts, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Contacts, CampaignConfiguration.ID).Permission)
                ' The whole redial tab page is driven by the single RedialSettings element.
                SetControlState(RedialTAB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.RedialSettings, CampaignConfiguration.ID).Permission)
                SetControlState(ContactsTAB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Contacts, CampaignConfiguration.ID).Permission)
                ' The two calendars use separate elements, BusinessHours and ConstraintHours. One
                ' calendar can therefore follow a different permission than the other.
                SetControlState(OpenHourCalendar, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.BusinessHours, CampaignConfiguration.ID).Permission)
                SetControlState(ConstraintCalendar, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.ConstraintHours, CampaignConfiguration.ID).Permission)

                ' PredictiveDialer and PredictiveBroadcast share this branch. Or evaluates both
                ' comparisons, and with two plain enum tests the result is the same as OrElse.
                If .ConversationType = ConversationType.PredictiveDialer Or .ConversationType = ConversationType.PredictiveBroadcast Then
                    ' Transfer time follows the profile only for the predictive types. The last
                    ' Else forces it to Full, and the preview branch does not set it at all.
                    SetControlState(MaxTransferTimeValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.TransferTime, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxTransferTimeLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.TransferTime, CampaignConfiguration.ID).Permission)
                    ' PowerDialerPerformanceSettings drives the performance group box and AudioE
                    ' here. In broadcast mode it also drives the broadcast audio and DTMF controls
                    ' below.
                    SetControlState(PerformanceParametersGB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(AbandonedHandlingGB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.AbandonedCallsHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(AudioE, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)

                    ' For PredictiveBroadcast, the broadcast audio and DTMF controls follow the
                    ' profile and media-stream mode is forced to Full. For PredictiveDialer the
                    ' Else branch does the reverse.
                    If .ConversationType = ConversationType.PredictiveBroadcast Then
                        ' The broadcast audio editor, its label and its select control all take
                        ' the same PowerDialerPerformanceSettings permission.
                        SetControlState(BroadcastAudioEB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                        SetControlState(BroadcastAudioLBL, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                        SetControlState(BroadcastAudioSELECT, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)

                        ' The DTMF actions editor follows the profile in broadcast mode. The DTMF
                        ' grid below follows it only when no fixed action target is entered.
                        SetControlState(DTMFActionsE, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                        ' The test reads the text currently in FixedActionTargetEB, so the result
                        ' depends on that box being filled before this runs. For example, with
                        ' text "123" DTMFGrid gets Full. If the text is blank or Nothing, DTMFGrid
                        ' gets the PowerDialerPerformanceSettings permission.
                        If Not String.IsNullOrEmpty(FixedActionTargetEB.Text) Then
                            'Fixed action is present
                            SetControlState(DTMFGrid, Permission.Full)
                        Else
                            ' This case applies only when no fixed action target text is present.
                            SetControlState(DTMFGrid, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                        End If
                        ' Broadcast campaigns default the media stream mode to its first entry
                        ' only when nothing is selected yet, and then always enable it.
                        If MediastreamModeCB.SelectedIndex < 0 Then MediastreamModeCB.SelectedIndex = 0
                        SetControlState(MediastreamModeCB, Permission.Full)
                        SetControlState(MediastreamModeLBL, Permission.Full)
                    Else
                        ' This is the PredictiveDialer-only case: every broadcast audio control is
                        ' handed Full.
                        SetControlState(BroadcastAudioEB, Permission.Full)
                        SetControlState(BroadcastAudioLBL, Permission.Full)
                        SetControlState(BroadcastAudioSELECT, Permission.Full)

                        ' The DTMF actions editor and the grid are both forced to Full for
                        ' PredictiveDialer, with no fixed-action test.
                        SetControlState(DTMFActionsE, Permission.Full)
                        SetControlState(DTMFGrid, Permission.Full)
                        ' For PredictiveDialer, media-stream mode follows the profile, and no
                        ' default selection is applied the way it is in broadcast mode.
                        SetControlState(MediastreamModeCB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                        SetControlState(MediastreamModeLBL, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    End If

                    ' From here to the end of the predictive branch the settings are shared by
                    ' both predictive types. The preview branch repeats the same assignments
                    ' except the two call-recording ones.
                    SetControlState(PostCallEB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(PostCallLBL, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    ' Maximum and warning handling times use separate elements,
                    ' CallMaxHandlingTime and CallWarnHandlingTime. Each label and its value move
                    ' together.
                    SetControlState(MaxConversationTimeLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallMaxHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxConversationTimeValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallMaxHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(WarnConversationTimeLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallWarnHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(WarnConversationTimeValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallWarnHandlingTime, CampaignConfiguration.ID).Permission)

                    ' The four escalation check boxes, together with DistributionStrategy and
                    ' DistributionSchemeGB further down, all follow EscalationScheme.
                    SetControlState(EscalateByLanguageCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateBySkillCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateLanguageFirstCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateSeperatlyCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)

                    ' The language check box uses the Language element. The skill and language
                    ' qualification combo boxes each use their own element, and each combo box is
                    ' paired with its label.
                    SetControlState(LanguageCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Language, CampaignConfiguration.ID).Permission)
                    SetControlState(LanguageLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Language, CampaignConfiguration.ID).Permission)
                    SetControlState(MinSkillQualificationComboBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinSkillQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinSkillQualificationLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinSkillQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinLanguageQualificationComboBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinLanguageQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinLanguageQualificationLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinLanguageQualification, CampaignConfiguration.ID).Permission)

                    ' The wrap-up editor follows Wrapup and the known-agent group box follows
                    ' KnownAgent.
                    SetControlState(AfterworkE, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Wrapup, CampaignConfiguration.ID).Permission)
                    SetControlState(KnownAgentGroupBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission)
                    ' CallRecordingCB and ManualRecordingCB are set only in this branch. For the
                    ' other types they keep whatever state they already had.
                    SetControlState(CallRecordingCB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallRecordingBaseSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(ManualRecordingCB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallRecordingBaseSettings, CampaignConfiguration.ID).Permission)
                    ' TestView and ClassificationTabPage follow PostCallHandling, the same element
                    ' as the post-call editor.
                    SetControlState(TestView, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(ClassificationTabPage, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    ' The distribution controls share EscalationScheme with the escalation check
                    ' boxes, so an administrator who can change escalation can also change
                    ' distribution.
                    SetControlState(DistributionStrategy, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(DistributionSchemeGB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                ' The preview branch does not set the transfer-time controls,
                ' PerformanceParametersGB, the broadcast audio controls or DTMFGrid, so those keep
                ' their previous state.
                ElseIf .ConversationType = ConversationType.PreviewDialer Then
                    ' Max lines, max call rate and max allowed calls all follow
                    ' PowerDialerPerformanceSettings for the preview dialer.
                    SetControlState(MaxLinesLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxLinesValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxCallRateLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxCallRateValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxAllowedCallsLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxAllowedCallsValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)

                    ' The abandon threshold, abandoned-call handling and AudioE are given Full for
                    ' the preview dialer, whatever the profile says.
                    SetControlState(AbandonThresholdPercentLabel, Permission.Full)
                    SetControlState(AbandonThresholdPercentValue, Permission.Full)
                    SetControlState(AbandonedHandlingGB, Permission.Full)
                    SetControlState(AudioE, Permission.Full)

                    ' These handling-time, escalation, language, wrap-up and classification
                    ' assignments match the predictive branch element for element.
                    SetControlState(PostCallEB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(PostCallLBL, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxConversationTimeLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallMaxHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxConversationTimeValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallMaxHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(WarnConversationTimeLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallWarnHandlingTime, CampaignConfiguration.ID).Permission)
                    SetControlState(WarnConversationTimeValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.CallWarnHandlingTime, CampaignConfiguration.ID).Permission)

                    SetControlState(EscalateByLanguageCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateBySkillCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateLanguageFirstCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(EscalateSeperatlyCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)

                    SetControlState(LanguageCheckBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Language, CampaignConfiguration.ID).Permission)
                    SetControlState(LanguageLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Language, CampaignConfiguration.ID).Permission)
                    SetControlState(MinSkillQualificationComboBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinSkillQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinSkillQualificationLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinSkillQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinLanguageQualificationComboBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinLanguageQualification, CampaignConfiguration.ID).Permission)
                    SetControlState(MinLanguageQualificationLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.MinLanguageQualification, CampaignConfiguration.ID).Permission)

                    SetControlState(AfterworkE, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Wrapup, CampaignConfiguration.ID).Permission)
                    SetControlState(KnownAgentGroupBox, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.KnownAgent, CampaignConfiguration.ID).Permission)
                    SetControlState(TestView, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(ClassificationTabPage, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PostCallHandling, CampaignConfiguration.ID).Permission)
                    SetControlState(DistributionStrategy, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    SetControlState(DistributionSchemeGB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.EscalationScheme, CampaignConfiguration.ID).Permission)
                    ' Media-stream mode and DTMF actions are forced to Full for the preview
                    ' dialer, and no default selection is made.
                    SetControlState(MediastreamModeCB, Permission.Full)
                    SetControlState(MediastreamModeLBL, Permission.Full)
                    SetControlState(DTMFActionsE, Permission.Full)
                Else
                    ' Every conversation type other than the three tested above lands here. Only
                    ' AudioE, max lines, max call rate and the broadcast audio controls follow the
                    ' profile; the rest get Full.
                    SetControlState(AudioE, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)

                    'for not used values, else part is irrelevant
                    SetControlState(MaxTransferTimeValue, Permission.Full)
                    SetControlState(MaxTransferTimeLabel, Permission.Full)
                    SetControlState(PerformanceParametersGB, Permission.Full)
                    SetControlState(AbandonedHandlingGB, Permission.Full)

                    ' Max lines and max call rate follow the profile, but max allowed calls is
                    ' forced to Full. In the preview branch all three follow the profile.
                    SetControlState(MaxLinesLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxLinesValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxCallRateLabel, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxCallRateValue, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(MaxAllowedCallsLabel, Permission.Full)
                    SetControlState(MaxAllowedCallsValue, Permission.Full)
                    SetControlState(AbandonThresholdPercentLabel, Permission.Full)
                    SetControlState(AbandonThresholdPercentValue, Permission.Full)
                    SetControlState(AbandonedHandlingGB, Permission.Full)

                    ' The post-call and handling-time controls, which are profile-driven for the
                    ' predictive and preview types, are handed Full here.
                    SetControlState(MaxTransferTimeLabel, Permission.Full)
                    SetControlState(MaxTransferTimeValue, Permission.Full)
                    SetControlState(PostCallEB, Permission.Full)
                    SetControlState(PostCallLBL, Permission.Full)
                    SetControlState(MaxConversationTimeLabel, Permission.Full)
                    SetControlState(MaxConversationTimeValue, Permission.Full)
                    SetControlState(WarnConversationTimeLabel, Permission.Full)
                    SetControlState(WarnConversationTimeValue, Permission.Full)

                    ' The broadcast audio controls use the same PowerDialerPerformanceSettings
                    ' element here as in the broadcast branch.
                    SetControlState(BroadcastAudioEB, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(BroadcastAudioLBL, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)
                    SetControlState(BroadcastAudioSELECT, LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.PowerDialerPerformanceSettings, CampaignConfiguration.ID).Permission)

                    ' Distribution, wrap-up, known-agent, test and classification controls are all
                    ' given Full for these types, whatever the profile says.
                    SetControlState(DistributionStrategy, Permission.Full)
                    SetControlState(DistributionSchemeGB, Permission.Full)
                    SetControlState(AfterworkE, Permission.Full)
                    SetControlState(KnownAgentGroupBox, Permission.Full)
                    SetControlState(TestView, Permission.Full)
                    SetControlState(ClassificationTabPage, Permission.Full)
                    SetControlState(MediastreamModeCB, Permission.Full)
                    SetControlState(MediastreamModeLBL, Permission.Full)
                    SetControlState(DTMFActionsE, Permission.Full)
                End If
            End With

            ' This runs after the branches for every type, so the grid's embedded navigator is
            ' switched off and hidden whatever permission DTMFGrid received.
            DTMFGrid.UseEmbeddedNavigator = False
            DTMFGrid.EmbeddedNavigator.Visible = False

            ' MaxLinesLabel and MaxTransferTimeLabel are shared between types, and their texts are
            ' swapped by conversation type. For any other type neither text is changed here.
            If CampaignConfiguration.ConversationType = ConversationType.PredictiveDialer Or CampaignConfiguration.ConversationType = ConversationType.PredictiveBroadcast Then
                ' Predictive types take the texts for the keys "MaxLinesUse" and
                ' "MaxTransferTime".
                MaxLinesLabel.Text = Localize("MaxLinesUse")
                MaxTransferTimeLabel.Text = Localize("MaxTransferTime")
            ElseIf CampaignConfiguration.ConversationType = ConversationType.PreviewDialer Then
                ' For the preview dialer, the key "MaxCallsUse" labels the line limit and
                ' "PreviewTime" labels the transfer-time field.
                MaxLinesLabel.Text = Localize("MaxCallsUse")
                MaxTransferTimeLabel.Text = Localize("PreviewTime")
            End If
        Catch ex As Exception
            ' Every exception is logged through AdminTrace.Error and then swallowed, so the caller
            ' gets no sign that the update stopped partway.
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' There are two handlers. The inner one catches errors raised while _ApplyProfile runs inside
    ''' the lambda, and the outer one catches errors from InvokeIfRequired itself. Both log the
    ''' error and return normally.
    ''' </summary>
    Private Sub ApplyProfile()
        Try
            ' The work is passed as a lambda so that InvokeIfRequired decides where it runs. This
            ' method does not call _ApplyProfile directly.
            Me.InvokeIfRequired(Sub()
                                    Try
                                        ' Exceptions from this call are caught inside the lambda,
                                        ' so they never leave the delegate given to
                                        ' InvokeIfRequired.
                                        _ApplyProfile()
                                    Catch ex As Exception
                                        AdminTrace.Error(ex)
                                    End Try
                                End Sub)
        Catch ex As Exception
            ' This catches only failures of the InvokeIfRequired call. Errors inside the lambda
            ' have already been logged by the inner handler.
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

End Class
