' Puts localized text on the ACD configuration form's captions and clears the form's references
' when it closes. SetUI is the entry point: it hands _SetUI to BeginInvokeIfRequired and logs
' failures in two places, around that call and inside the lambda, because a lambda run later is
' outside the outer Try. _SetUI sets each caption from a Localizer key inside a single Try, so a
' failure at any control stops every later assignment. On close, FormClosing lets the close
' proceed, and FormClosed then sets API, SkillConfiguration and SkillProfile to Nothing.
Imports DevExpress.XtraEditors.Controls
Imports wellevex.Localization
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo.ControlExtensions
Imports VellaTo

Partial Public Class ACDConfigurationForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Properties"

    ''' <summary>
    ''' Declared WithEvents, so any Handles clauses on API events in this class are attached when a
    ''' value is assigned and detached when it is set to Nothing, as the FormClosed handler does.
    ''' </summary>
    Private WithEvents API As wellevex.AdminAPI

    ''' <summary>
    ''' A plain pass-through to _SkillConfiguration with no validation or change notification. The
    ''' close handler sets it to Nothing, which gives null for a reference type or the default value
    ''' for a structure, so callers should read it before the form closes.
    ''' </summary>
    Public Property SkillConfiguration() As VellaTo.GeneralDefinitions.Struct_ACD
        Get
            Return _SkillConfiguration
        End Get
        Set(value As VellaTo.GeneralDefinitions.Struct_ACD)
            _SkillConfiguration = value
        End Set
    End Property

#End Region

#Region "[TRANSLATION]"

    ''' <summary>
    ''' Entry point for localizing the captions. The outer Try only catches exceptions thrown while
    ''' handing the work to BeginInvokeIfRequired; errors from the caption code itself are caught by
    ''' the inner Try in the lambda.
    ''' </summary>
    Private Sub SetUI()
        Try
            BeginInvokeIfRequired(Me,
                Sub()
                    ' This inner handler is needed because, if the helper runs the lambda later,
                    ' the outer Try has already exited and cannot catch anything the lambda
                    ' throws.
                    Try
                        _SetUI()
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the Text, Description or Caption of each labelled control from a Localizer key. All
    ''' assignments share one Try, so their order matters. If any line throws, for example when a
    ''' radio group has fewer than two items, the error is logged and every later assignment is
    ''' skipped. Those controls keep whatever text they had before.
    ''' </summary>
    Private Sub _SetUI()
        Try
            ' Keys are literal strings. The same key is reused across the chat, call, fax and
            ' e-mail sections so that matching fields read alike; for example, SkillWrapupTime
            ' labels all four wrap-up time fields.
            KeepConversationsAliveCheckEdit.Text = Localizer.Localize("KeepConversationsAlive")
            RoutingGroupLabelControl.Text = Localizer.Localize("BelongsToRoutingGroup")

            ClassificationOnManualConversations.Text = Localizer.Localize("ClassificationOnManualConversations")

            PhoneCallGroup.Text = Localizer.Localize("PhoneCall")
            PhoneCallTab.Text = Localizer.Localize("PhoneCall")

            WebChatConfigurationTab.Text = Localizer.Localize("Configuration")
            WebChatTemplatesTab.Text = Localizer.Localize("Templates")
            OptionsGroup.Text = Localizer.Localize("Options")

            Chat_WarnHandlingTimeLabel.Text = Localizer.Localize("WarnContactHandlingTime")
            Chat_MaxHandlingTimeLabel.Text = Localizer.Localize("ConversationStop")
            Chat_WrapupGroup.Text = Localizer.Localize("AgentWrapup")
            ' Assumes that indexes 0 and 1 exist. Items(0) gets the dynamic wrap-up text and
            ' Items(1) the manual one, so the item order in the radio group must match this
            ' mapping. The call, fax and e-mail wrap-up radio groups follow the same pattern
            ' below.
            Chat_WrapupRadioGroup.Properties.Items(0).Description = Localizer.Localize("SkillWrapupDynamic")
            Chat_WrapupRadioGroup.Properties.Items(1).Description = Localizer.Localize("SkillWrapupManual")
            Chat_WrapupTimeLabel.Text = Localizer.Localize("SkillWrapupTime")
            Chat_KnownAgentGroup.Text = Localizer.Localize("SkillKnownAgent")
            Chat_UseKnownAgentCB.Text = Localizer.Localize("SkillKnownAgent")
            Chat_UsePinKnownAgentCB.Text = Localizer.Localize("SkillUsePinKnownAgent")
            Chat_KnownAgentAlternateLabel.Text = Localizer.Localize("SkillKnownAgentAlternate")
            Chat_AgentSearchTimeLabel.Text = Localizer.Localize("SkillSearchTimeLabel")
            Chat_SignallingTimeLabel.Text = Localizer.Localize("SignalingTime")

            Chat_PriorityLBL.Text = Localizer.Localize("Priority")
            Chat_PriorityGroup.Text = Localizer.Localize("Priority")

            Chat_ReprioTimeLBL.Text = Localizer.Localize("ReprioTime")
            Chat_VIPReplaceTimeLBL.Text = Localizer.Localize("VIPReplacingTime")

            AnyClassificationPermittedCheckEdit.Text = Localizer.Localize("AnyClassificationPermitted")
            ClassificationMandatoryCheckEdit.Text = Localizer.Localize("Mandatory")
            Chat_SupportedCB.Text = Localizer.Localize("SupportsWebChat")
            WebChatDistributionFeatures.Text = Localizer.Localize("WebChatDistributionFeatures")
            WebChatAnswereTemplates.Text = Localizer.Localize("AnswerTemplates")
            Chat_TabPage.Text = Localizer.Localize("WebChat")

            UseWebChatClassificationCheckEdit.Text = Localizer.Localize("UseWebChatClassifier")
            SupportsWebCallBackCB.Text = Localizer.Localize("SupportsWebCallBack")
            WebCallBackRingTimeLabel.Text = Localizer.Localize("CallBackRingTime")
            WebCallBackAttemptIdleTimeLabel.Text = Localizer.Localize("CallBackAttemptIdleTime")
            WebCallBackAttemptsLabel.Text = Localizer.Localize("CallBackAttempts")
            WebCallBackPreviewTimeLabel.Text = Localizer.Localize("PreviewTime")
            WebCallBackTabPage.Text = Localizer.Localize("WebCallBack")
            PreviewTimeLabel.Text = Localizer.Localize("PreviewTime")

            CallBackNumberToPresentLBL.Text = Localizer.Localize("NumberToPresent")

            FaxTemplatesTAB.Text = Localizer.Localize("AnswerTemplates")
            DistributionTAB.Text = Localizer.Localize("DistributionScheme")
            StrategyTAB.Text = Localizer.Localize("DistributionStrategy")

            Chat_WarnHandlingTimeLabel.Text = Localizer.Localize("WarnContactHandlingTime")
            Chat_SignallingTimeLabel.Text = Localizer.Localize("SignalingTime")
            Chat_MaxHandlingTimeLabel.Text = Localizer.Localize("ConversationStop")

            Call_WarnHandlingTimeLabel.Text = Localizer.Localize("WarnContactHandlingTime")
            Call_MaxHandlingTimeLabel.Text = Localizer.Localize("ConversationStop")

            Call_ReprioTimeLBL.Text = Localizer.Localize("ReprioTime")
            Call_VIPReplaceTimeLBL.Text = Localizer.Localize("VIPReplacingTime")

            Call_AfterworkE.Text = Localizer.Localize("AgentWrapup")
            Call_WrapupRadioGroup.Properties.Items(0).Description = Localizer.Localize("SkillWrapupDynamic")
            Call_WrapupRadioGroup.Properties.Items(1).Description = Localizer.Localize("SkillWrapupManual")
            Call_WrapupTimeLabel.Text = Localizer.Localize("SkillWrapupTime")
            Call_SpecialE.Text = Localizer.Localize("Special")
            Call_KnownAgentE.Text = Localizer.Localize("SkillKnownAgent")
            Call_UseKnownAgentCB.Text = Localizer.Localize("SkillKnownAgent")
            Call_UsePinKnownAgentCB.Text = Localizer.Localize("SkillUsePinKnownAgent")
            Call_KnownAgentAlternateLabel.Text = Localizer.Localize("SkillKnownAgentAlternate")
            Call_AgentSearchTimeLabel.Text = Localizer.Localize("SkillSearchTimeLabel")

            Fax_WarnHandlingTimeLBL.Text = Localizer.Localize("WarnContactHandlingTime")
            Fax_MaxHandlingTimeLBL.Text = Localizer.Localize("ConversationStop")

            Fax_ReprioTimeLBL.Text = Localizer.Localize("ReprioTime")
            Fax_VIPReplaceTimeLBL.Text = Localizer.Localize("VIPReplacingTime")

            Fax_WrapupGRP.Text = Localizer.Localize("AgentWrapup")
            Fax_WrapupRadioGroup.Properties.Items(0).Description = Localizer.Localize("SkillWrapupDynamic")
            Fax_WrapupRadioGroup.Properties.Items(1).Description = Localizer.Localize("SkillWrapupManual")
            Fax_WrapupTimeLabel.Text = Localizer.Localize("SkillWrapupTime")

            ' Fax_GeneralTAB gets the Special text here, but a later assignment in this method
            ' sets it again with the General key. Only that later value stays on screen.
            Fax_GeneralTAB.Text = Localizer.Localize("Special")
            Fax_KnownAgentE.Text = Localizer.Localize("SkillKnownAgent")
            Fax_UseKnownAgentCB.Text = Localizer.Localize("SkillKnownAgent")
            Fax_UsePinKnownAgentCB.Text = Localizer.Localize("SkillUsePinKnownAgent")
            Fax_KnownAgentAlternateLabel.Text = Localizer.Localize("SkillKnownAgentAlternate")
            Fax_AgentSearchTimeLabel.Text = Localizer.Localize("SkillSearchTimeLabel")

            Fax_SignalingTimeLBL.Text = Localizer.Localize("SignalingTime")

            Fax_PriorityLBL.Text = Localizer.Localize("Priority")
            Fax_PriorityGB.Text = Localizer.Localize("Priority")

            Fax_SpecialE.Text = Localizer.Localize("Special")

            EMail_WarnHandlingTimeLBL.Text = Localizer.Localize("WarnContactHandlingTime")
            EMail_MaxHandlingTimeLBL.Text = Localizer.Localize("ConversationStop")

            EMail_ReprioTimeLBL.Text = Localizer.Localize("ReprioTime")
            EMail_VIPReplaceTimeLBL.Text = Localizer.Localize("VIPReplacingTime")

            Email_WrapupGRP.Text = Localizer.Localize("AgentWrapup")
            EMail_WrapupRadioGroup.Properties.Items(0).Description = Localizer.Localize("SkillWrapupDynamic")
            EMail_WrapupRadioGroup.Properties.Items(1).Description = Localizer.Localize("SkillWrapupManual")
            EMail_WrapupTimeLabel.Text = Localizer.Localize("SkillWrapupTime")

            ' As with the fax tab, EMail_GeneralTAB is assigned again further down with the
            ' General key, and that final assignment decides what the tab shows.
            EMail_GeneralTAB.Text = Localizer.Localize("Special")
            EMail_KnownAgentE.Text = Localizer.Localize("SkillKnownAgent")
            EMail_UseKnownAgentCB.Text = Localizer.Localize("SkillKnownAgent")
            EMail_UsePinKnownAgentCB.Text = Localizer.Localize("SkillUsePinKnownAgent")
            EMAil_KnownAgentAlternateLabel.Text = Localizer.Localize("SkillKnownAgentAlternate")
            EMail_AgentSearchTimeLabel.Text = Localizer.Localize("SkillSearchTimeLabel")

            EMail_SignalingTimeLBL.Text = Localizer.Localize("SignalingTime")

            EMail_PriorityLBL.Text = Localizer.Localize("Priority")
            EMail_PriorityGB.Text = Localizer.Localize("Priority")

            EMail_SpecialE.Text = Localizer.Localize("Special")

            EMailSettingsTAB.Text = Localizer.Localize("SkillEMailSystem")
            EMailMailServersTAB.Text = Localizer.Localize("MailServer")
            EMailSkillFiltersTAB.Text = Localizer.Localize("SkillFilter")
            EMailLanguageFilterTAB.Text = Localizer.Localize("LanguageFilter")
            EMailMailTemplatesTAB.Text = Localizer.Localize("AnswerTemplates")
            ' Replaces the Special caption given to EMail_GeneralTAB earlier, so General is the
            ' final text for this tab.
            EMail_GeneralTAB.Text = Localizer.Localize("General")

            EMailAttachedDataTAB.Text = Localizer.Localize("AttachedData")
            EMailHeaderDataTAB.Text = Localizer.Localize("HeaderDataFilter")

            FaxConfigTABs.Text = Localizer.Localize("SkillFaxSystem")

            FaxMailServersTAB.Text = Localizer.Localize("MailServer")
            FaxSkillFiltersTAB.Text = Localizer.Localize("SkillFilter")
            FaxLanguageFilterTAB.Text = Localizer.Localize("LanguageFilter")
            FaxSettingsTAB.Text = Localizer.Localize("General")

            FaxAttachedDataTAB.Text = Localizer.Localize("AttachedData")
            FaxHeaderDataTAB.Text = Localizer.Localize("HeaderDataFilter")
            Fax_GeneralTAB.Text = Localizer.Localize("General")

            UseFaxClassificationCheckEdit.Text = Localizer.Localize("UseFaxClassification")
            UseEmailClassificationCheckEdit.Text = Localizer.Localize("UseEMailClassification")

            CallBackNumberPrefixLBL.Text = Localizer.Localize("NumberPrefix")
            CallBackRingTimeLBL.Text = Localizer.Localize("CallBackRingTime")
            CallBackAttemptIdleTimeLBL.Text = Localizer.Localize("CallBackAttemptIdleTime")

            DialInTimespanLBL.Text = Localizer.Localize("DialInTimespam")

            CallBackAttemptsLBL.Text = Localizer.Localize("CallBackAttempts")
            CallBackTAB.Text = Localizer.Localize("CallBack")
            DialInTAB.Text = Localizer.Localize("DialIn")
            SupportsCallBackCB.Text = Localizer.Localize("SupportsCallBack")
            SupportsDialInCB.Text = Localizer.Localize("SupportsDialIn")

            VirtualQueue_TabPage.Text = Localizer.Localize("VirtualQueueing")

            ClassificationForceTimeLabelControl.Text = Localizer.Localize("ClassificationForceTime")
            PostCallTransferLBL.Text = Localizer.Localize("PostCallTransfer")
            BannedNumber.Text = Localizer.Localize("BannedNumbers")

            EscalationGB.Text = Localizer.Localize("EscalationScheme")
            Call_Priority.Text = Localizer.Localize("Priority")
            EscalationLongestWaitingCallLBL.Text = Localizer.Localize("EscalationLongestWaitingCall")
            EscalationDelayPercentLabel.Text = Localizer.Localize("KeepLevelPercent")
            EscalationDelayLabel.Text = Localizer.Localize("KeepLevelSeconds")
            EscalationDelayNumberLBL.Text = Localizer.Localize("EscalationDelayNumber")

            EscalateByLanguageCheckBox.Text = Localizer.Localize("ServerUseEscalateByLanguage")
            EscalateBySkillCheckBox.Text = Localizer.Localize("ServerUseEscalateBySkill")
            EscalateLanguageFirstCheckBox.Text = Localizer.Localize("ServerEscalationPriority")
            EscalateSeperatlyCheckBox.Text = Localizer.Localize("ServerEscalateSeparatly")

            AllAgentsCB.Text = Localizer.Localize("ShowAllAgents")
            AgentsTAB.Text = Localizer.Localize("Agents")

            CallRecordingTAB.Text = Localizer.Localize("CallRecording")
            CallRecordingCB.Text = Localizer.Localize("UseCallRecording")
            ManualRecordingCB.Text = Localizer.Localize("ManualRecordings")
            StoreRecordingInFileCB.Text = Localizer.Localize("StoreRecordingInFile")

            HolidayTAB.Text = Localizer.Localize("Holidays")
            BasicsGB.Text = Localizer.Localize("BasicData")
            Call_SignalingTimeLabel.Text = Localizer.Localize("SignalingTime")

            ' Only the two header captions of the drag-and-drop holiday list are set here: one
            ' over the available holidays and one over the active ones. The list contents are not
            ' touched.
            DragDrop_HolidayList.AvailableElementsHeader.Text = Localizer.Localize("AvailableHolidays")
            DragDrop_HolidayList.SelectedElementsHeader.Text = Localizer.Localize("ActiveHolidays")

            QuickPickAllowedCB.Text = Localizer.Localize("QuickPick")

            MinSkillQualificationLabel.Text = Localizer.Localize("MinSkillQualification")
            MinLanguageQualificationLabel.Text = Localizer.Localize("MinLanguageQualification")

            ForceFeedCB.Text = Localizer.Localize("ForceFeed")
            ClassificationTabPage.Text = Localizer.Localize("Classification")
            UseCallClassificationCheckEdit.Text = Localizer.Localize("UseClassification")
            AddClassificationSimpleButton.Text = Localizer.Localize("Add")
            ' The delete bar item is the one control here that also gets an image, not just a
            ' caption. It receives a small, gray-state delete icon from BitmapManager, and its
            ' localized caption follows.
            DeleteClassificationBarButtonItem.Glyph = BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
            DeleteClassificationBarButtonItem.Caption = Localizer.Localize("DeleteClassifier")

            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize("BTNSave")

            BaseConfigTAB.Text = Localizer.Localize("BasicData")
            BusinessHoursTAB.Text = Localizer.Localize("BusinessHours")
            ConstraintsTAB.Text = Localizer.Localize("ConstraintConstraintBand")
            MaxWaitTimeLabel.Text = Localizer.Localize("MaxWaitTime")
            MaxCallsWaitingLabel.Text = Localizer.Localize("MaxCallsWaiting")
            WaitTimeThresholdLabel.Text = Localizer.Localize("WaitTimeThreshold")
            MaxCallsWaitingIsPercentageCB.Text = Localizer.Localize("SkillMaxCallsWaitingIsPercentage")
        Catch ex As Exception
            ' Logs through AdminTrace and does not rethrow. A failure therefore leaves some
            ' captions set and the rest unchanged, and the form still opens.
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "FormEvents"

    ''' <summary>
    ''' Runs after the form has closed; the Handles clause wires it, not the method name. Setting
    ''' API to Nothing detaches its WithEvents handlers, so API events raised after the close no
    ''' longer reach this form. The two properties are then reset.
    ''' </summary>
    Private Sub SkillConfigurationForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            API = Nothing
            ' Goes through the property setter, so the backing field _SkillConfiguration is
            ' cleared as well.
            SkillConfiguration = Nothing
            SkillProfile = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs before FormClosed. The handler never sets e.Cancel, so the close always proceeds
    ''' whether CancelClicked is True or False.
    ''' </summary>
    Private Sub SkillConfigurationForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' BeginInvokeIfRequired is called only when CancelClicked is False; when it is True,
            ' the handler does nothing.
            If Not CancelClicked Then
                BeginInvokeIfRequired(Me, Sub()

                                          End Sub)
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so the close continues and FormClosed still
            ' runs.
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

End Class
