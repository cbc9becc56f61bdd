' Decides whether an agent may change languages right now by scanning all queues and then all
' campaigns for overload limits, and separately reports whether the agent's current activity
' blocks calls. A queue or campaign is tested only when it is open, its escalation's minimum
' language qualification is accepted by HasAnyLanguageQualification, and its constraint is active.
' For each one, deny limits are tested first and then warning limits. The limits compare
' available-agent counts, shared realtime rates and average waits per channel. Each limit that is
' crossed is folded into one ConstraintReason through HarderLimit, together with the skill and
' threshold that caused it, and the scan stops once the merged permission is Deny.
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports System.ComponentModel.DataAnnotations

Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Data.Utils

Imports wellevex.Messaging.Serializer
Imports wellevex.Localization

Partial Public Class Agent
    Inherits Struct_Agent
    Implements wellevex.Messaging.IHandleMessage


    ''' <summary>
    ''' Builds the ConstraintReason for a language change. The order matters: queues are scanned
    ''' before campaigns, and within each, deny limits come before warning limits. ForACD, Skill,
    ''' Threshold and ThresholdType are overwritten by every limit that is crossed, so they describe
    ''' the last limit hit, not the first. Example: a queue's warning limit fires, then a later
    ''' campaign's call-rate deny limit fires. The result carries the campaign's skill, ForACD False
    ''' and ThresholdType CallRate, and the queue's details are gone.
    ''' </summary>
    Private Function LanguageChangeAllowed() As VellaTo.ConstraintReason
        ' Starts from a fresh reason with its default permission and fields. The caller receives
        ' this untouched object when no limit is crossed, when EffectiveLanguages is Nothing, or
        ' when there are no queues or campaigns.
        Dim ReturnValue As New VellaTo.ConstraintReason


        ' Any exception from the admin collections, constraint objects or statistics is caught
        ' below. The caller then gets whatever the reason held at the moment of failure instead of
        ' an exception.
        Try


            ' An agent with no effective languages skips the whole scan and gets the initial
            ' reason.
            If EffectiveLanguages IsNot Nothing Then
                ' Every queue in the administration task's dictionary is visited in its
                ' enumeration order. One crossed limit in any queue is enough to change the merged
                ' permission.
                For Each Queue As ACD In ACDAdminTasks.AllACDs.Values
                    ' Null entries in the queue dictionary are skipped rather than dereferenced.
                    If Queue IsNot Nothing Then
                        ' A queue counts only while its calendar is open and
                        ' HasAnyLanguageQualification accepts the minimum language qualification
                        ' of its escalation configuration. If either test fails, that queue's
                        ' limits are never read.
                        If Queue.CalendarOpen = True AndAlso HasAnyLanguageQualification(Queue.EscalationConfiguration.MinLanguageQualification) Then
                            ' Limits apply only when the queue has a constraint object and its
                            ' constraint hours report an active appointment. Because of AndAlso,
                            ' Constraint_Hours is not read when Constraint is Nothing.
                            If Queue.Constraint IsNot Nothing AndAlso Queue.Constraint_Hours.HasActiveAppointment = True Then
                                ' Deny limits are tested before warning limits. A crossed deny
                                ' limit therefore returns before any warning limit of this queue
                                ' is looked at.
                                If Queue.Constraint.UseLanguageChangeDeny = True Then
                                    ' A threshold of zero or less turns this limit off; only
                                    ' positive values are compared.
                                    If Queue.Constraint.LanguageChangeDenyThreshold > 0 Then
                                        ' The limit triggers when available agents are at or below
                                        ' the threshold. With a threshold of 3, three available
                                        ' agents trigger it and four do not.
                                        If GetAcdAvailableAgents(Queue) <= Queue.Constraint.LanguageChangeDenyThreshold Then
                                            ' The deny candidate is merged with the permission
                                            ' gathered so far through HarderLimit, rather than
                                            ' simply replacing it.
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ' ForACD True marks the cause as a queue; the campaign
                                            ' loop below sets it to False.
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyThreshold
                                            ' ThresholdType tells what kind of value Threshold
                                            ' holds: here an agent count, elsewhere a rate or a
                                            ' formatted TimeSpan.
                                            ReturnValue.ThresholdType = ThresholdType.AvailableAgents
                                            ' Returns as soon as the merged permission is Deny,
                                            ' skipping the remaining limits, queues and campaigns.
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Rate limits use a strict greater-than. With a threshold of
                                    ' 10, a call rate of exactly 10 does not trigger, while 11
                                    ' does.
                                    If Queue.Constraint.LanguageChangeDenyCallRateThreshold > 0 Then
                                        ' The rate comes from RealtimeConversationStatistics for
                                        ' the whole conversation type and takes no queue argument.
                                        ' Every queue therefore compares the same inbound call
                                        ' figure against its own threshold.
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > Queue.Constraint.LanguageChangeDenyCallRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyCallRateThreshold
                                            ReturnValue.ThresholdType = ThresholdType.CallRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Wait-time limits are turned off by a zero or negative
                                    ' TimeSpan.
                                    If Queue.Constraint.LanguageChangeDenyAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        ' Compares the average waiting duration reported for
                                        ' inbound calls with the limit, again strictly. An average
                                        ' exactly equal to the limit does not trigger.
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > Queue.Constraint.LanguageChangeDenyAVGCallWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ' The TimeSpan limit is stored in its default string
                                            ' form, so a 90-second limit is recorded as 00:01:30.
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyAVGCallWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageCallWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Web chat rate, compared the same strict way as calls but
                                    ' with its own threshold.
                                    If Queue.Constraint.LanguageChangeDenyWebChatRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.webchat) > Queue.Constraint.LanguageChangeDenyWebChatRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyWebChatRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.WebChatRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Average web chat waiting duration against a positive
                                    ' TimeSpan limit.
                                    If Queue.Constraint.LanguageChangeDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.webchat) > Queue.Constraint.LanguageChangeDenyAVGWebChatWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyAVGWebChatWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Inbound fax rate, skipped when its threshold is not
                                    ' positive.
                                    If Queue.Constraint.LanguageChangeDenyFaxRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > Queue.Constraint.LanguageChangeDenyFaxRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyFaxRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.FaxRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Example for the fax wait: with a limit of 00:10:00, an
                                    ' average wait of exactly ten minutes passes, while ten
                                    ' minutes and one second triggers.
                                    If Queue.Constraint.LanguageChangeDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > Queue.Constraint.LanguageChangeDenyAVGFaxWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyAVGFaxWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageFaxWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Inbound e-mail rate limit, tested only when its threshold is
                                    ' positive.
                                    If Queue.Constraint.LanguageChangeDenyEMailRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > Queue.Constraint.LanguageChangeDenyEMailRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyEMailRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.EMailRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' This is the ninth and last deny limit for the queue. If none
                                    ' of them ended the scan, control falls through to the warning
                                    ' limits.
                                    If Queue.Constraint.LanguageChangeDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > Queue.Constraint.LanguageChangeDenyAVGEMailWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeDenyAVGEMailWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageEMailWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                End If
                                ' Warning limits are switched on independently of
                                ' UseLanguageChangeDeny, so a queue may have either block, both,
                                ' or neither.
                                If Queue.Constraint.UseLanguageChangeWarning = True Then
                                    ' Example with a warning threshold of 5 and a deny threshold
                                    ' of 2: four available agents pass the deny test (4 > 2) but
                                    ' meet this one (4 <= 5). The queue then adds a warning and
                                    ' the scan moves on.
                                    If Queue.Constraint.LanguageChangeWarningThreshold > 0 Then
                                        If GetAcdAvailableAgents(Queue) <= Queue.Constraint.LanguageChangeWarningThreshold Then
                                            ' Merges Warning, not Deny, into the current
                                            ' permission. The fields below are overwritten even
                                            ' when an earlier queue already set them.
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AvailableAgents
                                            ' The same test as in the deny block. It returns only
                                            ' if the merged permission has become Deny;
                                            ' otherwise scanning continues, so a later entry can
                                            ' still turn the warning into a denial.
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Each further warning limit mirrors the matching deny limit
                                    ' above, with its own threshold and the same strict
                                    ' comparison.
                                    If Queue.Constraint.LanguageChangeWarningCallRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > Queue.Constraint.LanguageChangeWarningCallRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningCallRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.CallRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' The average inbound-call wait is read again from the
                                    ' statistics here, not reused from the deny test. Its value
                                    ' may differ if the statistics changed in between.
                                    If Queue.Constraint.LanguageChangeWarningAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > Queue.Constraint.LanguageChangeWarningAVGCallWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningAVGCallWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageCallWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Queue.Constraint.LanguageChangeWarningWebChatRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.webchat) > Queue.Constraint.LanguageChangeWarningWebChatRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningWebChatRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.WebChatRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Queue.Constraint.LanguageChangeWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.webchat) > Queue.Constraint.LanguageChangeWarningAVGWebChatWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningAVGWebChatWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Queue.Constraint.LanguageChangeWarningFaxRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > Queue.Constraint.LanguageChangeWarningFaxRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningFaxRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.FaxRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Queue.Constraint.LanguageChangeWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > Queue.Constraint.LanguageChangeWarningAVGFaxWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningAVGFaxWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageFaxWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' E-mail rate warning; as with the others, a rate equal to the
                                    ' threshold does not count.
                                    If Queue.Constraint.LanguageChangeWarningEMailRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > Queue.Constraint.LanguageChangeWarningEMailRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningEMailRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.EMailRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' This is the last warning limit for the queue. The loop then
                                    ' goes on to the next queue and carries any warning forward in
                                    ' the same reason.
                                    If Queue.Constraint.LanguageChangeWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > Queue.Constraint.LanguageChangeWarningAVGEMailWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = True
                                            ReturnValue.Skill = Queue.Skill
                                            ReturnValue.Threshold = Queue.Constraint.LanguageChangeWarningAVGEMailWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageEMailWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
                ' Campaigns are scanned only after all queues finished without a denial, and they
                ' add to the same reason object. A warning from a queue can still become a denial
                ' from a campaign here.
                For Each Campaign As Campaign In CampaignAdminTasks.AllCampaigns.Values
                    ' Null entries in the campaign dictionary are skipped.
                    If Campaign IsNot Nothing Then
                        ' A campaign is considered when its Open flag is set and
                        ' HasAnyLanguageQualification accepts its escalation configuration's
                        ' minimum language qualification. Here Open takes the place of the queue's
                        ' calendar check.
                        If Campaign.Open = True AndAlso HasAnyLanguageQualification(Campaign.EscalationConfiguration.MinLanguageQualification) Then
                            ' Campaign limits need a constraint object and ConstraintOpen, which
                            ' stands where the queue's active constraint-hours appointment stood.
                            If Campaign.Constraint IsNot Nothing AndAlso Campaign.ConstraintOpen = True Then
                                ' The same nine deny limits as for queues, in the same order.
                                If Campaign.Constraint.UseLanguageChangeDeny = True Then
                                    If Campaign.Constraint.LanguageChangeDenyThreshold > 0 Then
                                        ' Available agents are counted by
                                        ' GetCampaignAvailableAgents instead of the queue counter.
                                        ' A threshold of 2 triggers at 2, 1 or 0 available agents.
                                        If GetCampaignAvailableAgents(Campaign) <= Campaign.Constraint.LanguageChangeDenyThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ' ForACD False marks the cause as a campaign rather
                                            ' than a queue.
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyThreshold
                                            ReturnValue.ThresholdType = ThresholdType.AvailableAgents
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeDenyCallRateThreshold > 0 Then
                                        ' The rate is still the per-type figure from
                                        ' RealtimeConversationStatistics, the same one the queues
                                        ' were compared against, now set against the campaign's
                                        ' own threshold.
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > Campaign.Constraint.LanguageChangeDenyCallRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ' Campaign thresholds are compared exactly like the
                                            ' queue ones; only the source object and the ForACD
                                            ' flag differ.
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyCallRateThreshold
                                            ReturnValue.ThresholdType = ThresholdType.CallRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' Average inbound-call wait against the campaign's limit; a
                                    ' zero TimeSpan leaves this limit off.
                                    If Campaign.Constraint.LanguageChangeDenyAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > Campaign.Constraint.LanguageChangeDenyAVGCallWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyAVGCallWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageCallWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeDenyWebChatRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.webchat) > Campaign.Constraint.LanguageChangeDenyWebChatRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyWebChatRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.WebChatRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.webchat) > Campaign.Constraint.LanguageChangeDenyAVGWebChatWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyAVGWebChatWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeDenyFaxRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > Campaign.Constraint.LanguageChangeDenyFaxRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyFaxRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.FaxRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > Campaign.Constraint.LanguageChangeDenyAVGFaxWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyAVGFaxWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageFaxWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeDenyEMailRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > Campaign.Constraint.LanguageChangeDenyEMailRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyEMailRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.EMailRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' This is the last campaign deny limit. If it does not return,
                                    ' the campaign's warning block is checked next.
                                    If Campaign.Constraint.LanguageChangeDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > Campaign.Constraint.LanguageChangeDenyAVGEMailWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Deny)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeDenyAVGEMailWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageEMailWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                End If
                                ' Campaign warning limits run when UseLanguageChangeWarning is
                                ' set, whether or not the deny block was switched on.
                                If Campaign.Constraint.UseLanguageChangeWarning = True Then
                                    If Campaign.Constraint.LanguageChangeWarningThreshold > 0 Then
                                        ' Example: with a warning threshold of 4 and three
                                        ' available campaign agents, a warning is merged and the
                                        ' scan continues with the remaining limits and campaigns.
                                        If GetCampaignAvailableAgents(Campaign) <= Campaign.Constraint.LanguageChangeWarningThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AvailableAgents
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeWarningCallRateThreshold > 0 Then
                                        ' Inbound call rate against the campaign's warning
                                        ' threshold; a rate equal to the threshold does not count.
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > Campaign.Constraint.LanguageChangeWarningCallRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningCallRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.CallRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeWarningAVGCallWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > Campaign.Constraint.LanguageChangeWarningAVGCallWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningAVGCallWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageCallWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeWarningWebChatRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.webchat) > Campaign.Constraint.LanguageChangeWarningWebChatRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningWebChatRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.WebChatRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.webchat) > Campaign.Constraint.LanguageChangeWarningAVGWebChatWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningAVGWebChatWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeWarningFaxRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > Campaign.Constraint.LanguageChangeWarningFaxRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningFaxRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.FaxRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' The average fax wait is compared with the campaign's warning
                                    ' TimeSpan. The value recorded is that TimeSpan's string form.
                                    If Campaign.Constraint.LanguageChangeWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > Campaign.Constraint.LanguageChangeWarningAVGFaxWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningAVGFaxWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageFaxWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    If Campaign.Constraint.LanguageChangeWarningEMailRateThreshold > 0 Then
                                        If RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > Campaign.Constraint.LanguageChangeWarningEMailRateThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningEMailRateThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.EMailRate
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                    ' This is the final limit of the whole scan. If it does not
                                    ' produce a denial, the loop moves to the next campaign and in
                                    ' the end returns the merged reason.
                                    If Campaign.Constraint.LanguageChangeWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero Then
                                        If RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > Campaign.Constraint.LanguageChangeWarningAVGEMailWaitTimeThreshold Then
                                            ReturnValue.Permission = HarderLimit(ReturnValue.Permission, ConstraintPermission.Warning)
                                            ReturnValue.ForACD = False
                                            ReturnValue.Skill = Campaign.Skill
                                            ReturnValue.Threshold = Campaign.Constraint.LanguageChangeWarningAVGEMailWaitTimeThreshold.ToString
                                            ReturnValue.ThresholdType = ThresholdType.AverageEMailWaitTime
                                            If ReturnValue.Permission = ConstraintPermission.Deny Then Return ReturnValue
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' The error is only logged. Execution continues to the return below, so a failure
            ' midway returns only what was gathered before it.
            Trace.Error(ex)
        End Try
        ' Reached when the scan finishes without a denial, when EffectiveLanguages is Nothing, or
        ' after an exception. The reason then holds the merged result of all limits crossed, or
        ' its initial state if none were.
        Return ReturnValue
    End Function


    ''' <summary>
    ''' Reports whether the agent is in an activity that does not allow calls. The result is True
    ''' only when Activity is set and there is either no ActivityType or one whose AllowCalls is
    ''' False.
    ''' </summary>
    Public Function InActivityWithCallsDisallowed() As Boolean
        Try
            ' Examples: Activity True with ActivityType Nothing gives True, and Activity True with
            ' AllowCalls True gives False. Activity False gives False without reading
            ' ActivityType, because AndAlso short-circuits.
            Return (Activity AndAlso (ActivityType Is Nothing OrElse (ActivityType IsNot Nothing AndAlso ActivityType.AllowCalls = False)))
        Catch ex As Exception
            ' A failure while reading the activity is logged, and the code falls through to the
            ' False below.
            Trace.Error(ex)
        End Try
        ' Reached only after an exception, which is then reported as calls being allowed.
        Return False
    End Function

End Class
