' Decides whether the agent may take up a further activity by testing the pause-deny and
' pause-warning thresholds of every open ACD and open campaign the agent is qualified for, and
' gathering the matches into one ConstraintReason. All ACDs are scanned before campaigns. Within
' each entry the deny thresholds come before the warning thresholds. The accumulated permission is
' checked after every single test, and the method returns at once as soon as it is Deny. Otherwise
' the scan continues through all entries. Available-agent counts are taken per ACD or per
' campaign. Rates and average wait times come from the same center-wide GlobalElements statistics
' for every entry.
Imports VellaTo
Imports VellaTo.GeneralEnums

Partial Public Class Agent
    Inherits GeneralDefinitions.Struct_Agent
    Implements wellevex.Messaging.IHandleMessage
#Region "AgentState (old: AgentActivityCalculation)"
    ''' <summary>
    ''' Builds the answer in one local ConstraintReason. Permission is passed through HarderLimit on
    ''' every match. Skill, Threshold, ThresholdType and ForACD are simply overwritten, so after the
    ''' scan they describe the most recent matching test. The only early exit is a Deny. A full scan
    ''' therefore ends with every warning match folded into Permission, and the details of the last
    ''' one that fired.
    ''' </summary>
    Private Function ActivityAllowed() As ConstraintReason
        ' A new result is made on every call. When the gates below skip all checks, or nothing
        ' matches, it is returned with whatever defaults ConstraintReason gives its fields.
        Dim r As New ConstraintReason
        ' Every exception raised inside the scan is caught below. The caller therefore always
        ' receives a ConstraintReason, possibly one holding only the matches found before the
        ' failure.
        Try
            ' Both conditions must hold for any threshold to be tested. Without effective skills,
            ' or with a profile whose IgnoreActivityConstraints is set, the untouched result from
            ' above is returned. Such an agent is never denied or warned by this method.
            If EffectiveSkills IsNot Nothing AndAlso EffectiveAgentProfile.IgnoreActivityConstraints = False Then
                ' bisher nichts steht der Aufnahme einer weiteren Aktivität entgegen, nun wird geprüft
                ' ob die neue Aktivität Constraints unterliegt
                ' 1. Constraints entgegen nur der Aufrufer der neuen Aktivität!
                ' 2. Constraint entgegen dem gesamten Call Center, d.h. irgendwelchen Campaigns

                For Each ACD As ACD In ACDAdminTasks.AllACDs.Values
                    ' Null entries and ACDs whose calendar is not open are passed over. An ACD
                    ' outside its calendar hours can never restrict the agent, however loaded it
                    ' is.
                    If ACD IsNot Nothing AndAlso ACD.CalendarOpen Then
                        ' An ACD only counts when the agent meets both escalation minimums of that
                        ' ACD: any language qualification at the minimum, and the ACD skill
                        ' qualification for this ACD's ID. The load of an ACD the agent is not
                        ' qualified for has no effect on the result.
                        If HasAnyLanguageQualification(ACD.EscalationConfiguration.MinLanguageQualification) AndAlso HasAnyAcdSkillQualification(ACD.ID, ACD.EscalationConfiguration.MinSkillQualification) Then
                            ' The ACD's thresholds are tested only while it has a constraint set
                            ' and its Constraint_Hours reports an active appointment. Outside that
                            ' window neither the deny nor the warning block runs for this ACD.
                            If ACD.Constraint IsNot Nothing AndAlso ACD.Constraint_Hours.HasActiveAppointment Then
                                ' The deny block runs first so that a hard block is returned as
                                ' soon as it is found. The warning block after it runs whether
                                ' UsePauseDeny is on or off, and whenever no deny match has ended
                                ' the scan.
                                If ACD.Constraint.UsePauseDeny Then
                                    ' PAUSEDENY:
                                    If ACD.Constraint.PauseDenyThreshold > 0 Then
                                        ' Available agents are counted for this ACD alone and
                                        ' compared with <=. With a threshold of 2, two available
                                        ' agents already match and three do not. A threshold of 0
                                        ' or below skips the test entirely, even when no agent is
                                        ' available.
                                        If GetAcdAvailableAgents(ACD) <= ACD.Constraint.PauseDenyThreshold Then
                                            ' The permission gathered so far, possibly a Warning
                                            ' from an earlier ACD, is passed in together with
                                            ' Deny. The value HarderLimit returns becomes the new
                                            ' permission, and the test below then decides whether
                                            ' to stop.
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            ' True marks an ACD as the source of the limit.
                                            ' Campaign matches further down set it to False, so
                                            ' the caller can tell the two apart.
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'ggf muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            ' Count and rate thresholds are assigned as
                                            ' configured, so the caller can report the limit that
                                            ' was reached together with its ThresholdType.
                                            r.Threshold = ACD.Constraint.PauseDenyThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.AvailableAgents
                                        End If
                                        ' This test does not depend on whether the check above
                                        ' matched. It returns whenever the accumulated permission
                                        ' is Deny, leaving later ACDs and all campaigns unchecked.
                                        ' The same test follows every check in this method.
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Rate thresholds are compared with a strict >. With a
                                    ' threshold of 5, a rate of exactly 5 passes and 6 matches. A
                                    ' threshold of 0 or below disables the check.
                                    If ACD.Constraint.PauseDenyCallRateThreshold > 0 Then
                                        ' The inbound call rate is read from the center-wide
                                        ' statistics, not from this ACD. The same rate is held
                                        ' against the threshold of each qualifying ACD in turn, so
                                        ' the strictest open ACD decides.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > ACD.Constraint.PauseDenyCallRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseDenyCallRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.CallRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Wait-time checks run only for a strictly positive TimeSpan.
                                    ' A zero or negative threshold means this ACD sets no limit on
                                    ' average call wait.
                                    If ACD.Constraint.PauseDenyAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Compares the average duration inbound calls spend in the
                                        ' Waiting state with the threshold, strictly greater and
                                        ' center-wide, like the rate checks.
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundCall) > ACD.Constraint.PauseDenyAVGCallWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            ' Wait-time thresholds are stored as the TimeSpan's
                                            ' text, while count and rate thresholds are assigned
                                            ' directly. Whatever reads Threshold must cope with
                                            ' both forms.
                                            r.Threshold = ACD.Constraint.PauseDenyAVGCallWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageCallWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEDENY
                                    If ACD.Constraint.PauseDenyWebChatRateThreshold > 0 Then
                                        ' The web chat rate check follows the call pattern, with
                                        ' ConversationType.WebChat selecting the center-wide rate
                                        ' that is compared.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.WebChat) > ACD.Constraint.PauseDenyWebChatRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseDenyWebChatRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.WebChatRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEDENY
                                    If ACD.Constraint.PauseDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Average Waiting duration of web chats against this ACD's
                                        ' deny limit. A match records AverageWebChatWaitTime, and
                                        ' the test below returns.
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.WebChat) > ACD.Constraint.PauseDenyAVGWebChatWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseDenyAVGWebChatWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageWebChatWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEDENY

                                    If ACD.Constraint.PauseDenyEMailRateThreshold > 0 Then
                                        ' In both deny blocks the e-mail checks come before the
                                        ' fax checks. In the warning blocks fax comes first. This
                                        ' order only matters for which details are left when
                                        ' several checks match without a deny.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > ACD.Constraint.PauseDenyEMailRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseDenyEMailRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.EMailRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Average Waiting duration of inbound e-mail. Like every wait
                                    ' test, it is enabled only by a positive threshold.
                                    If ACD.Constraint.PauseDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundEMail) > ACD.Constraint.PauseDenyAVGEMailWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseDenyAVGEMailWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageEMailWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If

                                    ' Inbound fax rate, the second to last deny test for an ACD.
                                    ' If neither fax check matches, control moves on to this ACD's
                                    ' warning block.
                                    If ACD.Constraint.PauseDenyFaxRateThreshold > 0 Then
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > ACD.Constraint.PauseDenyFaxRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseDenyFaxRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.FaxRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Last deny test for this ACD. Whether or not it matches, the
                                    ' warning block below is reached next, because any Deny would
                                    ' already have returned.
                                    If ACD.Constraint.PauseDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundFax) > ACD.Constraint.PauseDenyAVGFaxWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseDenyAVGFaxWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageFaxWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If

                                End If
                                ' Warning checks are switched on separately from deny checks. A
                                ' match raises the permission through HarderLimit with Warning. It
                                ' only ends the scan if the permission then reads Deny, so later
                                ' ACDs and campaigns are still tested and can still deny.
                                If ACD.Constraint.UsePauseWarning Then
                                    ' PAUSEWARNING:
                                    If ACD.Constraint.PauseWarningThreshold > 0 Then
                                        ' Uses the same per-ACD agent count as the deny test,
                                        ' compared with the warning threshold. With a deny
                                        ' threshold of 1 and a warning threshold of 3, two
                                        ' available agents pass the deny test but match here.
                                        If GetAcdAvailableAgents(ACD) <= ACD.Constraint.PauseWarningThreshold Then
                                            ' The permission gathered so far is passed in, so the
                                            ' outcome of HarderLimit decides the new value, not
                                            ' this warning alone.
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            ' Unlike Permission, the detail fields are overwritten
                                            ' on every match. After several warnings they describe
                                            ' only the latest one, even if it came from a
                                            ' different ACD.
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.AvailableAgents
                                        End If
                                        ' This test also follows every warning check, so a Deny
                                        ' coming out of HarderLimit still stops the scan at once.
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Warning on the center-wide inbound call rate. A rate equal
                                    ' to the threshold does not match.
                                    If ACD.Constraint.PauseWarningCallRateThreshold > 0 Then
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > ACD.Constraint.PauseWarningCallRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningCallRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.CallRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Warning on the average inbound call wait. It is enabled only
                                    ' by a positive TimeSpan, and its threshold is stored as text.
                                    If ACD.Constraint.PauseWarningAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundCall) > ACD.Constraint.PauseWarningAVGCallWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningAVGCallWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageCallWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEWARNING
                                    If ACD.Constraint.PauseWarningWebChatRateThreshold > 0 Then
                                        ' Web chat rate warning. A match replaces the details left
                                        ' by an earlier call warning while keeping the merged
                                        ' permission.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.WebChat) > ACD.Constraint.PauseWarningWebChatRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningWebChatRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.WebChatRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEWARNING
                                    If ACD.Constraint.PauseWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Web chat wait warning. Like the other wait checks, it
                                        ' compares the average Waiting duration and stores the
                                        ' threshold as text.
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.WebChat) > ACD.Constraint.PauseWarningAVGWebChatWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningAVGWebChatWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageWebChatWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEWARNING

                                    If ACD.Constraint.PauseWarningFaxRateThreshold > 0 Then
                                        ' In this warning block fax precedes e-mail. When the fax
                                        ' rate and the e-mail rate both match, the e-mail details
                                        ' are the ones left in the result.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > ACD.Constraint.PauseWarningFaxRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningFaxRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.FaxRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Fax wait warning, based on the average Waiting duration of
                                    ' inbound faxes.
                                    If ACD.Constraint.PauseWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundFax) > ACD.Constraint.PauseWarningAVGFaxWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningAVGFaxWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageFaxWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If

                                    ' E-mail rate warning, tested after both fax checks in this
                                    ' block.
                                    If ACD.Constraint.PauseWarningEMailRateThreshold > 0 Then
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > ACD.Constraint.PauseWarningEMailRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg: muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningEMailRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.EMailRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Last warning check for this ACD. After it the loop moves to
                                    ' the next ACD, and the accumulated result is carried along.
                                    If ACD.Constraint.PauseWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundEMail) > ACD.Constraint.PauseWarningAVGEMailWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = True
                                            r.Skill = ACD.Skill 'gg muss hier noch eine Wandlung des Skills am ACD erfolgen? gehe aus ACD steht wirklich der konkrete Skill des ACD drin
                                            r.Threshold = ACD.Constraint.PauseWarningAVGEMailWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageEMailWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If
                Next

                ' Campaigns are reached only when no ACD produced a Deny. They start from the
                ' permission and details the ACD loop left, so an ACD warning can survive into the
                ' final result.
                For Each c As Campaign In CampaignAdminTasks.AllCampaigns.Values
                    ' Null entries and campaigns that are not open are passed over. For campaigns
                    ' the open test is the campaign's own Open flag, not a calendar.
                    If c IsNot Nothing AndAlso c.Open Then
                        ' The skill test here is the PredictiveCall qualification for this
                        ' campaign's ID at the escalation minimum. It differs from the ACD skill
                        ' test above. Unqualified agents are not limited by this campaign.
                        If HasAnyLanguageQualification(c.EscalationConfiguration.MinLanguageQualification) AndAlso HasSkillQualification(c.ID, SkillQualificationType.PredictiveCall, c.EscalationConfiguration.MinSkillQualification) Then
                            ' ConstraintOpen plays the role of the ACD's active appointment. When
                            ' it is false, or no constraint set exists, none of this campaign's
                            ' thresholds are tested.
                            If c.Constraint IsNot Nothing AndAlso c.ConstraintOpen Then
                                ' Campaign deny checks mirror the ACD ones in order: agent count,
                                ' then call, web chat, e-mail and fax, each rate before its wait.
                                If c.Constraint.UsePauseDeny Then
                                    ' PAUSEDENY:
                                    If c.Constraint.PauseDenyThreshold > 0 Then
                                        ' Available agents are counted for this campaign and
                                        ' compared with <=. With a threshold of 4, four available
                                        ' agents deny and five do not.
                                        If GetCampaignAvailableAgents(c) <= c.Constraint.PauseDenyThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            ' False marks a campaign as the source of the limit,
                                            ' and Skill then holds the campaign's skill instead of
                                            ' an ACD's.
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.AvailableAgents
                                        End If
                                        ' The first campaign deny ends the scan, so the remaining
                                        ' campaigns are not checked.
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    If c.Constraint.PauseDenyCallRateThreshold > 0 Then
                                        ' The same center-wide call rate the ACD loop used, now
                                        ' compared with this campaign's deny threshold.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > c.Constraint.PauseDenyCallRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyCallRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.CallRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    If c.Constraint.PauseDenyAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Average inbound call wait against the campaign's deny
                                        ' limit. It is enabled only by a positive TimeSpan.
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundCall) > c.Constraint.PauseDenyAVGCallWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            ' Stored as text, like every other wait-time threshold
                                            ' in this method.
                                            r.Threshold = c.Constraint.PauseDenyAVGCallWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageCallWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEDENY
                                    If c.Constraint.PauseDenyWebChatRateThreshold > 0 Then
                                        ' Campaign web chat rate deny. It uses the strict >
                                        ' comparison, like the other rate tests.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.WebChat) > c.Constraint.PauseDenyWebChatRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyWebChatRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.WebChatRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEDENY
                                    If c.Constraint.PauseDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Campaign web chat wait deny, based on the average
                                        ' Waiting duration of web chats.
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.WebChat) > c.Constraint.PauseDenyAVGWebChatWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyAVGWebChatWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageWebChatWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEDENY

                                    If c.Constraint.PauseDenyEMailRateThreshold > 0 Then
                                        ' Campaign e-mail rate deny, tested before the fax checks,
                                        ' as in the ACD deny block.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > c.Constraint.PauseDenyEMailRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyEMailRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.EMailRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Campaign e-mail wait deny. A zero threshold disables it.
                                    If c.Constraint.PauseDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundEMail) > c.Constraint.PauseDenyAVGEMailWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyAVGEMailWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageEMailWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If

                                    ' Campaign fax rate deny. The same center-wide fax rate the
                                    ' ACDs used is compared here.
                                    If c.Constraint.PauseDenyFaxRateThreshold > 0 Then
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > c.Constraint.PauseDenyFaxRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyFaxRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.FaxRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Last campaign deny test. The warning block of this campaign
                                    ' follows whether UsePauseDeny is set or not.
                                    If c.Constraint.PauseDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundFax) > c.Constraint.PauseDenyAVGFaxWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Deny)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseDenyAVGFaxWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageFaxWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                End If

                                ' Campaign warnings, like ACD warnings, keep the scan going. For
                                ' example, an ACD call-rate warning followed by a match here on
                                ' e-mail wait leaves ForACD False, the campaign's skill and
                                ' AverageEMailWaitTime in the result.
                                If c.Constraint.UsePauseWarning Then
                                    ' PAUSEWARNING:
                                    If c.Constraint.PauseWarningThreshold > 0 Then
                                        ' The same per-campaign count as the deny test, compared
                                        ' with the warning threshold using <=.
                                        If GetCampaignAvailableAgents(c) <= c.Constraint.PauseWarningThreshold Then
                                            ' The accumulated permission, which may still hold an
                                            ' ACD warning, is merged with Warning through
                                            ' HarderLimit.
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.AvailableAgents
                                        End If
                                        ' Returns only if the merged permission is Deny. Otherwise
                                        ' the remaining warning checks and campaigns continue.
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    If c.Constraint.PauseWarningCallRateThreshold > 0 Then
                                        ' Campaign call rate warning. Equal rates do not match.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > c.Constraint.PauseWarningCallRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningCallRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.CallRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    If c.Constraint.PauseWarningAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Campaign average call wait warning, enabled only by a
                                        ' positive TimeSpan.
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundCall) > c.Constraint.PauseWarningAVGCallWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningAVGCallWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageCallWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEWARNING
                                    If c.Constraint.PauseWarningWebChatRateThreshold > 0 Then
                                        ' Campaign web chat rate warning. It overwrites details
                                        ' from any earlier match.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.WebChat) > c.Constraint.PauseWarningWebChatRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningWebChatRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.WebChatRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEWARNING
                                    If c.Constraint.PauseWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Campaign web chat wait warning, with the threshold
                                        ' stored as text.
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.WebChat) > c.Constraint.PauseWarningAVGWebChatWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningAVGWebChatWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageWebChatWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    '//WEBCHAT 130709 PAUSEWARNING

                                    If c.Constraint.PauseWarningFaxRateThreshold > 0 Then
                                        ' As in the ACD warning block, fax is tested before e-mail
                                        ' here, so an e-mail match replaces fax details.
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > c.Constraint.PauseWarningFaxRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningFaxRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.FaxRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Campaign fax wait warning, based on the average Waiting
                                    ' duration of inbound faxes.
                                    If c.Constraint.PauseWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundFax) > c.Constraint.PauseWarningAVGFaxWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningAVGFaxWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageFaxWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If

                                    ' Campaign e-mail rate warning, the second to last test for a
                                    ' campaign.
                                    If c.Constraint.PauseWarningEMailRateThreshold > 0 Then
                                        If GlobalElements.RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > c.Constraint.PauseWarningEMailRateThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningEMailRateThreshold
                                            r.ThresholdType = VellaTo.ThresholdType.EMailRate
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                    ' Last test of a campaign. Its details remain in the result
                                    ' unless a later campaign matches.
                                    If c.Constraint.PauseWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If GlobalElements.RealtimeConversationStatistics.AverageDuration(ConversationState.Waiting, ConversationType.InboundEMail) > c.Constraint.PauseWarningAVGEMailWaitTimeThreshold Then
                                            r.Permission = HarderLimit(r.Permission, ConstraintPermission.Warning)
                                            r.ForACD = False
                                            r.Skill = c.Skill
                                            r.Threshold = c.Constraint.PauseWarningAVGEMailWaitTimeThreshold.ToString()
                                            r.ThresholdType = VellaTo.ThresholdType.AverageEMailWaitTime
                                        End If
                                        If r.Permission = ConstraintPermission.Deny Then
                                            Return r
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception during the scan is only traced. The loops stop where it occurred, and
            ' the partly filled result, which may already hold a Warning, is returned below.
            Trace.Error(ex)
        End Try
        ' Reached when the gates skipped all checks, when the full scan found no Deny, or after an
        ' exception. The result can still carry a Warning together with the details of the last
        ' matching test.
        Return r
    End Function

#End Region


End Class
