' Works out whether an agent may go into wrapup by checking the load limits of every open ACD and
' campaign the agent is qualified for, and returns the verdict with its reason. WrapupAllowed
' walks all ACDs first and then all campaigns. For each one it tests the deny limits before the
' warning limits, so the first deny it finds ends the search at once. Each limit that is crossed
' tightens one shared ConstraintReason through HarderLimit and overwrites its reason fields.
' Per-queue free-agent counts come from GetAcdAvailableAgents and GetCampaignAvailableAgents. Rate
' and average-wait figures come from RealtimeConversationStatistics.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System
Imports System.Timers
Imports System.Net.Mail
Imports System.Data
Imports System.Data.OleDb
Imports System.Diagnostics
Imports System.Security.Cryptography
Imports System.Collections.Concurrent


Imports wellevex.Net.Listener
Imports wellevex.Messaging
Imports wellevex.Serializer
Imports wellevex.CoreLib

Imports VellaTo
Imports VellaTo.DbObjects
Imports VellaTo.GeneralDefinitions
Imports VellaTo.CommonTimeFunctions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralConstants
Imports VellaTo.MiscellaneousFunctions

Imports System.Threading.Thread

Partial Public Class Agent
    Inherits GeneralDefinitions.Struct_Agent

    Implements IHandleMessage

#Region "BEGIN CODEUTILITIES"
#Region "Constants"
#End Region

#Region "Structures"
#End Region

#Region "Private Properties"
#End Region

#Region "Public Properties"
#End Region

#Region "Private Methods"
    ''' <summary>
    ''' Returns a ConstraintReason that holds a permission level plus the queue, skill, threshold
    ''' text and threshold type of the last limit that was crossed. Deny returns straight away, so
    ''' it names the first denying ACD or campaign in collection order. A warning does not return.
    ''' Later warnings overwrite ForACD, Skill, Threshold and ThresholdType, so the reported reason
    ''' is the last warning matched across all ACDs and then all campaigns. If nothing is crossed,
    ''' or the checks are skipped, the result keeps the default values of a new ConstraintReason.
    ''' </summary>
    Private Function WrapupAllowed() As ConstraintReason
        ' One result is shared by every check below. HarderLimit merges each new level into
        ' result.Permission instead of replacing it, so a warning found earlier is carried into
        ' later checks.
        Dim result As New ConstraintReason
        ' Every lookup below reads live shared collections and statistics, so all of it is wrapped
        ' in a single handler that traces the error and returns whatever was built so far.
        Try
            ' Agents without effective skills, or whose profile says to ignore wrapup constraints,
            ' skip every check and get the default result.
            If Not EffectiveSkills Is Nothing AndAlso Not EffectiveAgentProfile.IgnoreWrapupConstraints Then
                ' ACDs are checked before campaigns, so an ACD deny wins over any campaign limit.
                ' The order of AllACDs.Values decides which ACD is reported when several would
                ' deny.
                For Each currentAcd As ACD In ACDAdminTasks.AllACDs.Values
                    ' An ACD takes part only if its calendar is open, the agent meets its minimum
                    ' language and skill qualification, it has a constraint, and its constraint
                    ' hours have an active appointment. AndAlso short-circuits, so the later terms
                    ' are not evaluated once an earlier one fails.
                    If Not currentAcd Is Nothing AndAlso currentAcd.CalendarOpen AndAlso HasAnyLanguageQualification(currentAcd.EscalationConfiguration.MinLanguageQualification) AndAlso HasAnyAcdSkillQualification(currentAcd.ID, currentAcd.EscalationConfiguration.MinSkillQualification) AndAlso Not currentAcd.Constraint Is Nothing AndAlso currentAcd.Constraint_Hours.HasActiveAppointment Then
                        ' Deny limits are tested before warning limits for the same ACD. A crossed
                        ' deny therefore returns before any warning from this ACD can overwrite
                        ' the reason fields.
                        If currentAcd.Constraint.UseWrapupDeny Then
                            ' A threshold of zero or less turns this check off. The test is
                            ' inclusive: with a threshold of 3, exactly 3 available agents already
                            ' denies, and 4 does not.
                            If currentAcd.Constraint.WrapupDenyThreshold > 0 AndAlso GetAcdAvailableAgents(currentAcd) <= currentAcd.Constraint.WrapupDenyThreshold Then
                                ' HarderLimit is given the current level and Deny. When its result
                                ' is Deny, the return below fires.
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                ' ForACD = True tells the caller the reason came from an ACD. The
                                ' campaign checks set it to False.
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                ' Count thresholds are stored as text through CStr, so a threshold
                                ' of 3 is reported as "3".
                                result.Threshold = CStr(currentAcd.Constraint.WrapupDenyThreshold)
                                result.ThresholdType = ThresholdType.AvailableAgents
                                ' Returning here stops the search at the first denying limit. No
                                ' later ACD or campaign is looked at, and the reason fields stay
                                ' as just set.
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Unlike the agent-count test, rate tests are strict. With a threshold
                            ' of 10, a rate of exactly 10 passes and 10.5 denies. Rate is called
                            ' without any ACD argument, so the same figure is compared against
                            ' each ACD's threshold.
                            If currentAcd.Constraint.WrapupDenyCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > currentAcd.Constraint.WrapupDenyCallRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupDenyCallRateThreshold)
                                result.ThresholdType = ThresholdType.CALLRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Wait-time limits are TimeSpans and are switched off by
                            ' TimeSpan.Zero. With a threshold of 00:02:00, an average waiting
                            ' duration of 00:02:30 for inbound calls denies, and exactly 00:02:00
                            ' does not.
                            If currentAcd.Constraint.WrapupDenyAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > currentAcd.Constraint.WrapupDenyAVGCallWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                ' TimeSpan.ToString gives the threshold in its standard form, so
                                ' two minutes is reported as "00:02:00".
                                result.Threshold = currentAcd.Constraint.WrapupDenyAVGCallWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageCallWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Web chat uses the same strict rate test as calls, against the web
                            ' chat rate and its own threshold. Zero disables it.
                            If currentAcd.Constraint.WrapupDenyWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WEBCHAT) > currentAcd.Constraint.WrapupDenyWebChatRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupDenyWebChatRateThreshold)
                                result.ThresholdType = ThresholdType.WEBCHATRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Average web chat waiting time is compared strictly against its
                            ' TimeSpan threshold. TimeSpan.Zero disables this check.
                            If currentAcd.Constraint.WrapupDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.WEBCHAT) > currentAcd.Constraint.WrapupDenyAVGWebChatWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = currentAcd.Constraint.WrapupDenyAVGWebChatWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Inbound email rate check. It follows the same pattern and is tested
                            ' before the fax checks in the deny block.
                            If currentAcd.Constraint.WrapupDenyEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > currentAcd.Constraint.WrapupDenyEMailRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupDenyEMailRateThreshold)
                                result.ThresholdType = ThresholdType.EMAILRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Average email waiting duration against its threshold. This is
                            ' strict, and TimeSpan.Zero switches it off.
                            If currentAcd.Constraint.WrapupDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > currentAcd.Constraint.WrapupDenyAVGEMailWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = currentAcd.Constraint.WrapupDenyAVGEMailWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageEMailWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Inbound fax rate check. It is the last rate test in this ACD's deny
                            ' block.
                            If currentAcd.Constraint.WrapupDenyFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > currentAcd.Constraint.WrapupDenyFaxRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupDenyFaxRateThreshold)
                                result.ThresholdType = ThresholdType.FAXRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Last deny check for this ACD: the fax average waiting time. If none
                            ' of the deny limits crossed, control falls through to the warning
                            ' block.
                            If currentAcd.Constraint.WrapupDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > currentAcd.Constraint.WrapupDenyAVGFaxWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = currentAcd.Constraint.WrapupDenyAVGFaxWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageFaxWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                        End If
                        ' Warning limits are reached only when no deny limit on this ACD crossed.
                        ' Each crossed warning still updates the reason fields, so the last
                        ' warning matched anywhere is the one reported.
                        If currentAcd.Constraint.UseWrapupWarning Then
                            ' Inclusive agent-count test, like the deny version. With a warning
                            ' threshold of 5 and 5 available agents, this warns.
                            ' GetAcdAvailableAgents is called again here, not reused from the deny
                            ' check.
                            If currentAcd.Constraint.WrapupWarningThreshold > 0 AndAlso GetAcdAvailableAgents(currentAcd) <= currentAcd.Constraint.WrapupWarningThreshold Then
                                ' The level passed in is Warning. This line alone cannot yield
                                ' Deny unless HarderLimit returns Deny for the level already held.
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupWarningThreshold)
                                result.ThresholdType = ThresholdType.AvailableAgents
                                ' This return fires only if HarderLimit produced Deny from the
                                ' warning merge. Otherwise the loop keeps going and later matches
                                ' may replace the reason.
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Strict call-rate warning test, using the same center-wide figure as
                            ' the deny check. Zero or less disables it.
                            If currentAcd.Constraint.WrapupWarningCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > currentAcd.Constraint.WrapupWarningCallRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupWarningCallRateThreshold)
                                result.ThresholdType = ThresholdType.CALLRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Warning on average inbound call waiting time. It uses a strict
                            ' comparison, and TimeSpan.Zero disables it.
                            If currentAcd.Constraint.WrapupWarningAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > currentAcd.Constraint.WrapupWarningAVGCallWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = currentAcd.Constraint.WrapupWarningAVGCallWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageCallWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Web chat rate warning. It follows the same strict test as the deny
                            ' counterpart.
                            If currentAcd.Constraint.WrapupWarningWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WEBCHAT) > currentAcd.Constraint.WrapupWarningWebChatRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupWarningWebChatRateThreshold)
                                result.ThresholdType = ThresholdType.WEBCHATRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Web chat average-wait warning. TimeSpan.Zero means off.
                            If currentAcd.Constraint.WrapupWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.WEBCHAT) > currentAcd.Constraint.WrapupWarningAVGWebChatWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = currentAcd.Constraint.WrapupWarningAVGWebChatWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' In this warning block the fax checks come before the email checks,
                            ' which is the reverse of the deny block. When both cross, the email
                            ' reason is the one left in the result.
                            If currentAcd.Constraint.WrapupWarningFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > currentAcd.Constraint.WrapupWarningFaxRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupWarningFaxRateThreshold)
                                result.ThresholdType = ThresholdType.FAXRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Fax average-wait warning. The threshold is stored through
                            ' TimeSpan.ToString.
                            If currentAcd.Constraint.WrapupWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > currentAcd.Constraint.WrapupWarningAVGFaxWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = currentAcd.Constraint.WrapupWarningAVGFaxWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageFaxWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Email rate warning. It is one of the last two checks for each ACD,
                            ' so its reason replaces any fax warning set just above.
                            If currentAcd.Constraint.WrapupWarningEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > currentAcd.Constraint.WrapupWarningEMailRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = CStr(currentAcd.Constraint.WrapupWarningEMailRateThreshold)
                                result.ThresholdType = ThresholdType.EMAILRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Final ACD check: email average-wait warning. After it, the loop
                            ' moves on to the next ACD with any warning kept in result.
                            If currentAcd.Constraint.WrapupWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > currentAcd.Constraint.WrapupWarningAVGEMailWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = True
                                result.Skill = currentAcd.Skill
                                result.Threshold = currentAcd.Constraint.WrapupWarningAVGEMailWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageEMailWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                        End If
                    End If
                Next
                ' Campaigns are reached only if no ACD denied. A warning from an ACD is still held
                ' in result and can be tightened or have its reason replaced here.
                For Each ccampaign As Campaign In CampaignAdminTasks.AllCampaigns.Values
                    ' Campaign eligibility differs from the ACD rule. It needs Open instead of
                    ' CalendarOpen, a skill qualification of type PredictiveCall for this campaign
                    ' ID, and ConstraintOpen instead of an active appointment in constraint hours.
                    If Not ccampaign Is Nothing AndAlso ccampaign.Open AndAlso HasAnyLanguageQualification(ccampaign.EscalationConfiguration.MinLanguageQualification) AndAlso HasSkillQualification(ccampaign.ID, SkillQualificationType.PredictiveCall, ccampaign.EscalationConfiguration.MinSkillQualification) AndAlso Not ccampaign.Constraint Is Nothing AndAlso ccampaign.ConstraintOpen Then
                        ' Deny limits come first for each campaign, as for ACDs, so a crossed deny
                        ' returns before that campaign's warnings are looked at.
                        If ccampaign.Constraint.UseWrapupDeny Then
                            ' Available agents are counted per campaign by
                            ' GetCampaignAvailableAgents. The test is inclusive: a threshold of 2
                            ' denies at 2 or fewer free agents.
                            If ccampaign.Constraint.WrapupDenyThreshold > 0 AndAlso GetCampaignAvailableAgents(ccampaign) <= ccampaign.Constraint.WrapupDenyThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                ' ForACD = False marks the reason as coming from a campaign. Skill
                                ' is taken from the campaign.
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupDenyThreshold)
                                result.ThresholdType = ThresholdType.AvailableAgents
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' The rate and wait figures are the same center-wide statistics used
                            ' for the ACDs, compared here against the campaign's own thresholds.
                            If ccampaign.Constraint.WrapupDenyCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > ccampaign.Constraint.WrapupDenyCallRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupDenyCallRateThreshold)
                                result.ThresholdType = ThresholdType.CALLRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Average inbound call waiting time, strict against the campaign's
                            ' TimeSpan threshold. TimeSpan.Zero disables it.
                            If ccampaign.Constraint.WrapupDenyAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > ccampaign.Constraint.WrapupDenyAVGCallWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupDenyAVGCallWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageCallWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Web chat rate against the campaign threshold. Zero disables it.
                            If ccampaign.Constraint.WrapupDenyWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WEBCHAT) > ccampaign.Constraint.WrapupDenyWebChatRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupDenyWebChatRateThreshold)
                                result.ThresholdType = ThresholdType.WEBCHATRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.WEBCHAT) > ccampaign.Constraint.WrapupDenyAVGWebChatWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupDenyAVGWebChatWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' In the campaign deny block, email checks come before fax checks, as
                            ' in the ACD deny block.
                            If ccampaign.Constraint.WrapupDenyEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > ccampaign.Constraint.WrapupDenyEMailRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupDenyEMailRateThreshold)
                                result.ThresholdType = ThresholdType.EMAILRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > ccampaign.Constraint.WrapupDenyAVGEMailWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupDenyAVGEMailWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageEMailWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupDenyFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > ccampaign.Constraint.WrapupDenyFaxRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupDenyFaxRateThreshold)
                                result.ThresholdType = ThresholdType.FAXRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Last campaign deny check. If it does not cross, the warning checks
                            ' for this campaign follow.
                            If ccampaign.Constraint.WrapupDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > ccampaign.Constraint.WrapupDenyAVGFaxWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Deny)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupDenyAVGFaxWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageFaxWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                        End If
                        ' Campaign warnings run only when none of this campaign's deny limits
                        ' crossed. Each match overwrites the shared reason fields.
                        If ccampaign.Constraint.UseWrapupWarning Then
                            ' Inclusive agent-count warning for the campaign. For example, a
                            ' threshold of 4 with 3 free agents sets Warning with
                            ' ThresholdType.AvailableAgents and Threshold "4".
                            If ccampaign.Constraint.WrapupWarningThreshold > 0 AndAlso GetCampaignAvailableAgents(ccampaign) <= ccampaign.Constraint.WrapupWarningThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupWarningThreshold)
                                result.ThresholdType = ThresholdType.AvailableAgents
                                ' Fires only if HarderLimit turned the warning merge into Deny.
                                ' Otherwise the search goes on.
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Strict call-rate warning against the campaign threshold. Zero or
                            ' less disables it.
                            If ccampaign.Constraint.WrapupWarningCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > ccampaign.Constraint.WrapupWarningCallRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupWarningCallRateThreshold)
                                result.ThresholdType = ThresholdType.CALLRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupWarningAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundCall) > ccampaign.Constraint.WrapupWarningAVGCallWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupWarningAVGCallWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageCallWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupWarningWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WEBCHAT) > ccampaign.Constraint.WrapupWarningWebChatRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupWarningWebChatRateThreshold)
                                result.ThresholdType = ThresholdType.WEBCHATRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.WEBCHAT) > ccampaign.Constraint.WrapupWarningAVGWebChatWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupWarningAVGWebChatWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' As in the ACD warning block, fax is tested before email here, so
                            ' when both cross, the email reason is the one returned.
                            If ccampaign.Constraint.WrapupWarningFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > ccampaign.Constraint.WrapupWarningFaxRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupWarningFaxRateThreshold)
                                result.ThresholdType = ThresholdType.FAXRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundFax) > ccampaign.Constraint.WrapupWarningAVGFaxWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupWarningAVGFaxWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageFaxWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            If ccampaign.Constraint.WrapupWarningEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > ccampaign.Constraint.WrapupWarningEMailRateThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = CStr(ccampaign.Constraint.WrapupWarningEMailRateThreshold)
                                result.ThresholdType = ThresholdType.EMAILRATE
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                            ' Last check of all. If it matches, its reason is what the caller sees
                            ' unless a deny returned earlier.
                            If ccampaign.Constraint.WrapupWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.waiting, ConversationType.InboundEMail) > ccampaign.Constraint.WrapupWarningAVGEMailWaitTimeThreshold Then
                                result.Permission = HarderLimit(result.Permission, ConstraintPermission.Warning)
                                result.ForACD = False
                                result.Skill = ccampaign.Skill
                                result.Threshold = ccampaign.Constraint.WrapupWarningAVGEMailWaitTimeThreshold.ToString
                                result.ThresholdType = ThresholdType.AverageEMailWaitTime
                                If result.Permission = ConstraintPermission.Deny Then Return result
                            End If
                        End If
                    End If
                Next ccampaign
            End If
        Catch ex As Exception
            ' The exception is only traced. Control falls through to return the partly filled
            ' result, so a failure mid-scan can report a warning or the default values instead of
            ' failing the caller.
            Trace.Error(ex)
        End Try
        ' Reached when no deny was found or when an exception was caught. It holds the strongest
        ' level merged through HarderLimit and the reason of the last limit that matched.
        Return result
    End Function


#End Region

#Region "Public Methods"
#End Region
#End Region
End Class
