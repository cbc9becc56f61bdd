' Works out whether this agent may change skills right now, returning a ConstraintReason built
' from the deny and warning thresholds on every ACD and campaign that passes its gating test. Each
' check compares one live figure with its threshold: the agents available for that ACD or
' campaign, or a shared inbound rate or average waiting duration for one conversation type. A
' matching check merges Deny or Warning into Reason.Permission through HarderLimit and writes the
' source, skill, threshold and threshold type into Reason. The order is fixed: for each ACD its
' deny checks, then its warning checks, and then the same two groups for each campaign. An error
' during the scan is traced, and whatever Reason holds at that point is returned.
Imports System.Runtime.CompilerServices
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports System.Diagnostics.CodeAnalysis
Imports wellevex.DataFlow
Imports wellevex.Messaging

Partial Public Class Agent
    Inherits Struct_Agent
    Implements IHandleMessage

  ''' <summary>
  ''' Decides whether this agent may change skills right now. It scans every ACD and then every
  ''' campaign, and returns the strictest permission found. A Deny result is returned the
  ''' moment it is found. A Warning result is kept while the scan goes on, because a later queue or
  ''' campaign may still deny.
  ''' </summary>
  Private Function SkillChangeAllowed() As ConstraintReason
    ' Reason starts as a fresh ConstraintReason and is shared by every check below. When the agent
    ' has no effective skills, or when no check matches, it is returned untouched, so the caller
    ' gets its default Permission and empty details.
    Dim Reason As ConstraintReason = New ConstraintReason
    ' The Try covers both loops. An exception from any lookup, statistic or agent count goes to
    ' the Catch and is traced there, and the method still returns Reason with whatever was set
    ' before the failure, for example a Warning already recorded from an earlier ACD.
    Try

      ' With no effective skills there is nothing to restrict. Exit Try skips both loops and falls
      ' through to the final Return, leaving the initial Reason unchanged.
      If EffectiveSkills Is Nothing Then
        Exit Try
      End If

      ' First pass, over every ACD. The campaign loop further down is reached only when no ACD
      ' check produced Deny, because a Deny returns from inside this loop.
      For Each mACD As ACD In ACDAdminTasks.AllACDs.Values
        ' Null entries in the ACD collection are passed over, so one missing entry does not end
        ' the scan.
        If mACD Is Nothing Then Continue For

        ' An ACD takes part only when its calendar is open, HasAnyLanguageQualification accepts
        ' the ACD's minimum language qualification for this agent, it has a Constraint, and its
        ' constraint hours have an active appointment. AndAlso short-circuits, so the body below
        ' only runs once Constraint is known to be non-null.
        If mACD.CalendarOpen AndAlso HasAnyLanguageQualification(mACD.EscalationConfiguration.MinLanguageQualification) _
          AndAlso mACD.Constraint IsNot Nothing AndAlso mACD.Constraint_Hours.HasActiveAppointment Then
          ' The deny group comes before the warning group for the same ACD. When a deny and a
          ' warning threshold both match, the deny returns first and the warning group is never
          ' evaluated.
          If mACD.Constraint.UseSkillChangeDeny Then
            ' Every threshold in both groups acts as an on/off switch too. A count or rate
            ' threshold of zero or below, or a wait-time threshold of TimeSpan.Zero or below,
            ' skips that check entirely.
            If mACD.Constraint.SkillChangeDenyThreshold > 0 Then
              ' VB evaluates this as (available > threshold) = False, so the check fires when the
              ' available agents are at or below the threshold. With a threshold of 3, three
              ' available agents gives 3 > 3 = False and denies, while four available agents
              ' passes.
              If GetAcdAvailableAgents(mACD) > mACD.Constraint.SkillChangeDenyThreshold = False Then
                ' Permission is merged through HarderLimit rather than assigned, so the earlier
                ' permission takes part in the result. The four detail fields that follow are
                ' plain overwrites with this ACD's values.
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                ' ForACD is True for every ACD check and False for every campaign check, so
                ' together with Skill it tells the caller which kind of queue produced the result.
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyThreshold
                Reason.ThresholdType = ThresholdType.AvailableAgents
                ' A Deny result ends the whole method here. The remaining checks, ACDs and
                ' campaigns are not evaluated, so the returned Skill and Threshold always belong
                ' to the check that denied.
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' RealtimeConversationStatistics.Rate takes only the conversation type, so every ACD
            ' and campaign is tested against the same inbound-call rate, each with its own
            ' threshold. The test is strict: with a threshold of 10, a rate of 10 passes and 11
            ' denies.
            If mACD.Constraint.SkillChangeDenyCallRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > mACD.Constraint.SkillChangeDenyCallRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyCallRateThreshold
                Reason.ThresholdType = ThresholdType.CallRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' The figure here is the average Waiting-state duration for inbound calls, again read
            ' without reference to this ACD. The test is strictly greater: with a threshold of one
            ' minute, an average of exactly one minute passes and 00:01:01 denies.
            If mACD.Constraint.SkillChangeDenyAVGCallWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundCall) > mACD.Constraint.SkillChangeDenyAVGCallWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                ' Threshold receives the TimeSpan in its string form, so a one-minute threshold is
                ' reported as 00:01:00 rather than as a number of seconds.
                Reason.Threshold = mACD.Constraint.SkillChangeDenyAVGCallWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageCallWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' Web chat, fax and e-mail each get the same pair of checks as inbound calls, a rate
            ' and then an average wait, in that order. Only the conversation type, the constraint
            ' member read and the ThresholdType written differ between them.
            If mACD.Constraint.SkillChangeDenyWebChatRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.WebChat) > mACD.Constraint.SkillChangeDenyWebChatRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyWebChatRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.WebChatRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If mACD.Constraint.SkillChangeDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.WebChat) > mACD.Constraint.SkillChangeDenyAVGWebChatWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyAVGWebChatWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageWebChatWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' Fax rate uses ConversationType.InboundFax and the same strict comparison as the call
            ' and web chat rates.
            If mACD.Constraint.SkillChangeDenyFaxRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > mACD.Constraint.SkillChangeDenyFaxRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyFaxRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.FaxRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If mACD.Constraint.SkillChangeDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundFax) > mACD.Constraint.SkillChangeDenyAVGFaxWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyAVGFaxWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageFaxWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' E-mail rate uses ConversationType.InboundEMail. Together with the e-mail wait check
            ' below, it is the last deny check for this ACD.
            If mACD.Constraint.SkillChangeDenyEMailRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > mACD.Constraint.SkillChangeDenyEMailRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyEMailRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.EMailRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If mACD.Constraint.SkillChangeDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundEMail) > mACD.Constraint.SkillChangeDenyAVGEMailWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeDenyAVGEMailWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageEMailWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
          End If
          ' The warning group runs for every qualifying ACD with warnings enabled, whether or not
          ' deny checks are enabled, because reaching this line means nothing denied. Its checks
          ' follow the deny group in order and comparison but merge Warning, so a match does not
          ' stop the scan.
          If mACD.Constraint.UseSkillChangeWarning Then
            If mACD.Constraint.SkillChangeWarningThreshold > 0 Then
              ' The same at-or-below rule as the deny count applies. With a warning threshold of 5
              ' and a deny threshold of 3, four available agents gives a Warning, while three
              ' would already have returned Deny in the group above.
              If GetAcdAvailableAgents(mACD) > mACD.Constraint.SkillChangeWarningThreshold = False Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                ' Each matching warning overwrites ForACD, Skill, Threshold and ThresholdType.
                ' When several warnings match across ACDs and campaigns, the returned details
                ' therefore describe the last one matched in scan order, not the first.
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeWarningThreshold.ToString
                Reason.ThresholdType = ThresholdType.AvailableAgents
                ' The scan stops here only if the merged Permission comes out as Deny; otherwise
                ' it goes on to the next warning check.
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' This is a worked case when both groups are enabled, with a deny call-rate threshold
            ' of 20 and a warning threshold of 10. A rate of 15 reaches this line and records a
            ' Warning, while a rate of 25 has already returned Deny in the call-rate deny check.
            If mACD.Constraint.SkillChangeWarningCallRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > mACD.Constraint.SkillChangeWarningCallRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeWarningCallRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.CallRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' Same shared inbound-call average wait as the deny group, compared strictly against
            ' the warning threshold and reported as a TimeSpan string.
            If mACD.Constraint.SkillChangeWarningAVGCallWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundCall) > mACD.Constraint.SkillChangeWarningAVGCallWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeWarningAVGCallWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageCallWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If mACD.Constraint.SkillChangeWarningWebChatRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.WebChat) > mACD.Constraint.SkillChangeWarningWebChatRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeWarningWebChatRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.WebChatRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' Web chat average-wait warning, read from the constraint member spelled
            ' SkillCHangeWarningAVGWebChatWaitTimeThreshold.
            If mACD.Constraint.SkillCHangeWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.WebChat) > mACD.Constraint.SkillCHangeWarningAVGWebChatWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillCHangeWarningAVGWebChatWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageWebChatWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' The fax and e-mail warning checks follow, matching their deny counterparts in order
            ' and figures.
            If mACD.Constraint.SkillChangeWarningFaxRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > mACD.Constraint.SkillChangeWarningFaxRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeWarningFaxRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.FaxRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If mACD.Constraint.SkillChangeWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundFax) > mACD.Constraint.SkillChangeWarningAVGFaxWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeWarningAVGFaxWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageFaxWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If mACD.Constraint.SkillChangeWarningEMailRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > mACD.Constraint.SkillChangeWarningEMailRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillChangeWarningEMailRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.EMailRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' This is the last check for this ACD. After it the loop moves on to the next ACD,
            ' carrying any Warning and its details in Reason.
            If mACD.Constraint.SkillCHangeWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundEMail) > mACD.Constraint.SkillCHangeWarningAVGEMailWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = True
                Reason.Skill = mACD.Skill
                Reason.Threshold = mACD.Constraint.SkillCHangeWarningAVGEMailWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageEMailWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
          End If
        End If

      Next

      ' Second pass, over every campaign. Reason is not reset, so a Warning left by the ACD pass
      ' is carried in and merged through HarderLimit with each campaign result. Any detail field a
      ' campaign check writes replaces the ACD's values.
      For Each Campaign As Campaign In CampaignAdminTasks.AllCampaigns.Values
        ' Null campaign entries are passed over in the same way as null ACDs.
        If Campaign Is Nothing Then Continue For

        ' Campaign gating differs from ACD gating. It tests Campaign.Open and
        ' Campaign.ConstraintOpen in place of the calendar and constraint-hours appointment, and
        ' keeps the same language qualification test and non-null Constraint.
        If Campaign.Open AndAlso HasAnyLanguageQualification(Campaign.EscalationConfiguration.MinLanguageQualification) AndAlso Campaign.Constraint IsNot Nothing AndAlso Campaign.ConstraintOpen Then
          ' The campaign deny group uses the same checks, order and comparisons as the ACD deny
          ' group. The differences are that available agents come from GetCampaignAvailableAgents
          ' and ForACD is set to False. The rate and wait figures are the same shared statistics
          ' the ACD pass used.
          If Campaign.Constraint.UseSkillChangeDeny Then
            If Campaign.Constraint.SkillChangeDenyThreshold > 0 Then
              ' At-or-below rule for campaigns: with a threshold of 2, two available agents denies
              ' and three passes.
              If GetCampaignAvailableAgents(Campaign) > Campaign.Constraint.SkillChangeDenyThreshold = False Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                ' ForACD = False tells the caller that Skill names a campaign's skill rather than
                ' an ACD's.
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyThreshold
                Reason.ThresholdType = ThresholdType.AvailableAgents
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' A campaign with the same call-rate threshold as an ACD never gets this far when the
            ' rate exceeds it, because that ACD would already have returned Deny.
            If Campaign.Constraint.SkillChangeDenyCallRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > Campaign.Constraint.SkillChangeDenyCallRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyCallRateThreshold
                Reason.ThresholdType = ThresholdType.CallRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' Call wait for campaigns uses the same strictly-greater comparison against the shared
            ' Waiting-state average.
            If Campaign.Constraint.SkillChangeDenyAVGCallWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundCall) > Campaign.Constraint.SkillChangeDenyAVGCallWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyAVGCallWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageCallWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeDenyWebChatRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.WebChat) > Campaign.Constraint.SkillChangeDenyWebChatRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyWebChatRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.WebChatRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.WebChat) > Campaign.Constraint.SkillChangeDenyAVGWebChatWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyAVGWebChatWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageWebChatWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' The fax and then the e-mail checks complete the campaign deny group in the same
            ' order as for ACDs.
            If Campaign.Constraint.SkillChangeDenyFaxRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > Campaign.Constraint.SkillChangeDenyFaxRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyFaxRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.FaxRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundFax) > Campaign.Constraint.SkillChangeDenyAVGFaxWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyAVGFaxWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageFaxWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeDenyEMailRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > Campaign.Constraint.SkillChangeDenyEMailRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyEMailRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.EMailRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundEMail) > Campaign.Constraint.SkillChangeDenyAVGEMailWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Deny)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeDenyAVGEMailWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageEMailWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
          End If
          ' The campaign warning group runs whenever warnings are enabled on the campaign and no
          ' deny has fired. A match here can replace details left by an ACD warning, so the final
          ' Reason points at the last matching check of the whole scan.
          If Campaign.Constraint.UseSkillChangeWarning Then
            If Campaign.Constraint.SkillChangeWarningThreshold > 0 Then
              ' With a warning threshold of 4, three or four available agents records a Warning
              ' for this campaign and five passes.
              If GetCampaignAvailableAgents(Campaign) > Campaign.Constraint.SkillChangeWarningThreshold = False Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeWarningThreshold.ToString
                Reason.ThresholdType = ThresholdType.AvailableAgents
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeWarningCallRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > Campaign.Constraint.SkillChangeWarningCallRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeWarningCallRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.CallRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeWarningAVGCallWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundCall) > Campaign.Constraint.SkillChangeWarningAVGCallWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeWarningAVGCallWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageCallWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' The web chat, fax and e-mail warning checks follow, each strictly greater than its
            ' threshold and each skipped when the threshold is zero or below.
            If Campaign.Constraint.SkillChangeWarningWebChatRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.WebChat) > Campaign.Constraint.SkillChangeWarningWebChatRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeWarningWebChatRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.WebChatRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillCHangeWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.WebChat) > Campaign.Constraint.SkillCHangeWarningAVGWebChatWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillCHangeWarningAVGWebChatWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageWebChatWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeWarningFaxRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > Campaign.Constraint.SkillChangeWarningFaxRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeWarningFaxRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.FaxRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundFax) > Campaign.Constraint.SkillChangeWarningAVGFaxWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeWarningAVGFaxWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageFaxWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            If Campaign.Constraint.SkillChangeWarningEMailRateThreshold > 0 Then
              If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > Campaign.Constraint.SkillChangeWarningEMailRateThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillChangeWarningEMailRateThreshold.ToString
                Reason.ThresholdType = ThresholdType.EMailRate
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
            ' This is the final check of the whole scan. If it does not produce Deny, control
            ' leaves both loops and reaches the Return below.
            If Campaign.Constraint.SkillCHangeWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
              If RealtimeConversationStatistics.AverageDuration(GeneralEnums.ConversationState.Waiting, ConversationType.InboundEMail) > Campaign.Constraint.SkillCHangeWarningAVGEMailWaitTimeThreshold Then
                Reason.Permission = HarderLimit(Reason.Permission, ConstraintPermission.Warning)
                Reason.ForACD = False
                Reason.Skill = Campaign.Skill
                Reason.Threshold = Campaign.Constraint.SkillCHangeWarningAVGEMailWaitTimeThreshold.ToString
                Reason.ThresholdType = ThresholdType.AverageEMailWaitTime
                If Reason.Permission = ConstraintPermission.Deny Then
                  Return Reason
                End If
              End If
            End If
          End If
        End If

      Next
    Catch ex As Exception
      ' The exception is traced and not rethrown. Control falls through to the final Return, so
      ' the caller receives the partly built Reason just as after a normal scan.
      Trace.Error(ex)
    End Try
    ' Reached when the agent has no effective skills, when no check produced Deny, or after a
    ' traced exception. Permission is then either the default or the result of merging every
    ' matching warning through HarderLimit, and the details come from the last check that matched.
    Return Reason
  End Function

End Class
