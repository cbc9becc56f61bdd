' Decides whether the agent may leave by checking every open ACD and open campaign the agent
' qualifies for against that unit's deny and warning thresholds. One ConstraintReason is built up
' as the scan goes. At each triggered check, HarderLimit merges the new verdict into the result,
' and the result is stamped with the unit kind, skill, threshold and threshold type of that check.
' Within each unit the deny checks run before the warning checks, and all ACDs are scanned before
' any campaign. The first merged result equal to Deny returns at once. Queue rates and hold times
' come from the shared RealtimeConversationStatistics, while available-agent counts come from
' GetAcdAvailableAgents and GetCampaignAvailableAgents.
Imports wellevex.Messaging
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.SharedEntities
Imports VellaTo.CommonComponents.Mapping
Imports wellevex.Messaging.Serializer
Imports VellaTo.GeneralDefinitions
Imports wellevex.EMail
Imports VellaTo.Common
Imports Microsoft.EntityFrameworkCore
Imports VellaTo.Components.Multimedia
Imports VellaTo.CommonComponents
Imports VellaTo.Components.AgentsAndSupervisors.Requests
Imports VellaTo.CommonComponents.HistoricAppointmentModel
Imports VellaTo.Components.AgentsAndSupervisors.Notifications
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.LicensingFramework.v2
Imports VellaTo.GlobalDefinitions

Partial Public Class Agent
    Inherits Struct_Agent
    Implements IHandleMessage

#Region "Agent Register Request"
    ''' <summary>
    ''' Returns a ConstraintReason whose Permission is the HarderLimit fold of every triggered check
    ''' and whose other fields describe the last check that triggered. A caller can read Permission
    ''' for the verdict and ForACD, Skill, Threshold and ThresholdType to explain it. Within this
    ''' method only R is written to; the ACDs, campaigns and statistics are only read.
    ''' </summary>
    Private Function UnregisterAllowed() As ConstraintReason
        ' R starts with the ConstraintReason defaults. If no unit qualifies, or no threshold is
        ' crossed, or EffectiveSkills is Nothing, those defaults are exactly what the caller
        ' receives.
        Dim R As New ConstraintReason
        ' A single Try wraps both loops. An exception from any one unit, for example a Nothing
        ' EscalationConfiguration being dereferenced in the qualification test, ends the whole
        ' scan instead of skipping just that unit.
        Try
            ' Both loops sit inside this guard. With no effective skills, no ACD or campaign is
            ' examined and R keeps its defaults.
            If MyBase.EffectiveSkills IsNot Nothing Then
                ' Walks every ACD held by ACDAdminTasks. The enumeration order of Values matters,
                ' because each triggered check overwrites R's detail fields, so the last match
                ' found decides what R describes.
                For Each A As ACD In ACDAdminTasks.AllACDs.Values
                    ' Nothing entries and ACDs whose calendar is closed are passed over entirely,
                    ' so their constraints never influence the result. The qualification test
                    ' below also requires a non-Nothing Constraint, but it is evaluated after
                    ' EscalationConfiguration has already been read.
                    If A IsNot Nothing AndAlso A.CalendarOpen Then
                        'Check skills
                        If HasAnyLanguageQualification(A.EscalationConfiguration.MinLanguageQualification) AndAlso
                            HasAnyAcdSkillQualification(A.ID, A.EscalationConfiguration.MinSkillQualification) AndAlso
                            A.Constraint IsNot Nothing Then
                            ' ACD thresholds are applied only while the constraint hours have an
                            ' active appointment. Outside that window the ACD contributes nothing,
                            ' however loaded its queues are.
                            If A.Constraint_Hours.HasActiveAppointment Then
                                'Check LogoutDeny
                                If A.Constraint.UseLogoutDeny Then
                                    ' The available-agent check triggers at or below the limit.
                                    ' With LogoutDenyThreshold 3, a count of 3 triggers and a
                                    ' count of 4 does not. A threshold of 0 or less switches this
                                    ' check off, and AndAlso then skips the GetAcdAvailableAgents
                                    ' call.
                                    If A.Constraint.LogoutDenyThreshold > 0 AndAlso GetAcdAvailableAgents(A) <= A.Constraint.LogoutDenyThreshold Then
                                        ' HarderLimit merges Deny with whatever R already holds.
                                        ' The early return a few lines down fires only when that
                                        ' merged value equals Deny.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        ' ForACD True tells the caller that Skill and Threshold
                                        ' were taken from an ACD rather than from a campaign.
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        ' Threshold receives a number in the agent and rate checks
                                        ' but a TimeSpan's text in the wait-time checks, so it
                                        ' holds either form depending on ThresholdType.
                                        R.Threshold = A.Constraint.LogoutDenyThreshold
                                        R.ThresholdType = ThresholdType.AvailableAgents
                                        ' Returning here stops both loops. Later ACDs and all
                                        ' campaigns go unexamined, and R reports this first
                                        ' denying threshold.
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Rates are read without any ACD argument, so the same inbound
                                    ' call rate is compared against each qualifying ACD's own
                                    ' limit. The test is strictly greater than: a rate of 10
                                    ' against a threshold of 10 does not trigger. A threshold of 0
                                    ' or less disables the check.
                                    If A.Constraint.LogoutDenyCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > A.Constraint.LogoutDenyCallRateThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutDenyCallRateThreshold
                                        R.ThresholdType = ThresholdType.CallRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Compares the average on-hold duration of inbound calls with
                                    ' a TimeSpan limit, and TimeSpan.Zero disables the check. With
                                    ' a 00:01:30 limit, an average of 00:01:31 triggers and
                                    ' exactly 00:01:30 does not.
                                    If A.Constraint.LogoutDenyAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundCall) > A.Constraint.LogoutDenyAVGCallWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        ' TimeSpan.ToString uses the constant format, so a
                                        ' 90-second limit is stored as the text 00:01:30.
                                        R.Threshold = A.Constraint.LogoutDenyAVGCallWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageCallWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Webchat
                                    If A.Constraint.LogoutDenyWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WebChat) > A.Constraint.LogoutDenyWebChatRateThreshold Then
                                        ' The WebChat rate check above follows the call-rate
                                        ' pattern but reads the WebChat conversation type, again
                                        ' from the shared statistics rather than per ACD.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutDenyWebChatRateThreshold
                                        R.ThresholdType = ThresholdType.WebChatRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Average on-hold time of web chats against this ACD's limit.
                                    ' As with calls, a zero TimeSpan disables the check.
                                    If A.Constraint.LogoutDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.WebChat) > A.Constraint.LogoutDenyAVGWebChatWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        ' Stored as TimeSpan text, matching the other wait-time
                                        ' checks.
                                        R.Threshold = A.Constraint.LogoutDenyAVGWebChatWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'EMail
                                    If A.Constraint.LogoutDenyEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > A.Constraint.LogoutDenyEMailRateThreshold Then
                                        ' Inbound e-mail rate above this ACD's deny limit. In the
                                        ' deny block the e-mail checks come before the fax checks.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutDenyEMailRateThreshold
                                        R.ThresholdType = ThresholdType.EMailRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Average on-hold time of inbound e-mail, compared strictly
                                    ' greater than the limit.
                                    If A.Constraint.LogoutDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundEMail) > A.Constraint.LogoutDenyAVGEMailWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutDenyAVGEMailWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageEMailWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Fax
                                    If A.Constraint.LogoutDenyFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > A.Constraint.LogoutDenyFaxRateThreshold Then
                                        ' Inbound fax rate above this ACD's deny limit. Fax is the
                                        ' last channel checked in the deny block.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutDenyFaxRateThreshold
                                        R.ThresholdType = ThresholdType.FaxRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Average on-hold time of inbound fax. This is the final deny
                                    ' check for this ACD before the warning checks start.
                                    If A.Constraint.LogoutDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundFax) > A.Constraint.LogoutDenyAVGFaxWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutDenyAVGFaxWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageFaxWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                End If
                                'Check LogoutWarning
                                If A.Constraint.UseLogoutWarning Then
                                    ' Warning checks use their own separate thresholds and run
                                    ' whether or not any deny check matched. They use the same
                                    ' at-or-below rule for available agents, so with
                                    ' LogoutWarningThreshold 5 and 5 available agents this
                                    ' triggers.
                                    If A.Constraint.LogoutWarningThreshold > 0 AndAlso GetAcdAvailableAgents(A) <= A.Constraint.LogoutWarningThreshold Then
                                        ' Warning is fed into HarderLimit. The early return below
                                        ' fires only if the merged result equals Deny. Otherwise
                                        ' the warning is kept and the scan continues, so a later
                                        ' Deny in another ACD or in a campaign can still end the
                                        ' method.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        ' Each later triggered warning overwrites these detail
                                        ' fields. For example, an ACD warning on available agents
                                        ' followed by a campaign warning on call rate leaves
                                        ' ForACD False and ThresholdType CallRate.
                                        R.Threshold = A.Constraint.LogoutWarningThreshold
                                        R.ThresholdType = ThresholdType.AvailableAgents
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the shared inbound call rate, using the same
                                    ' strictly greater comparison as the deny check.
                                    If A.Constraint.LogoutWarningCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > A.Constraint.LogoutWarningCallRateThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningCallRateThreshold
                                        R.ThresholdType = ThresholdType.CallRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average inbound-call hold time. A zero
                                    ' TimeSpan disables it.
                                    If A.Constraint.LogoutWarningAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundCall) > A.Constraint.LogoutWarningAVGCallWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningAVGCallWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageCallWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Webchat
                                    If A.Constraint.LogoutWarningWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WebChat) > A.Constraint.LogoutWarningWebChatRateThreshold Then
                                        ' Warning for the WebChat rate, read from the same shared
                                        ' statistics as the deny checks.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningWebChatRateThreshold
                                        R.ThresholdType = ThresholdType.WebChatRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average WebChat hold time against this ACD's
                                    ' warning limit.
                                    If A.Constraint.LogoutWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.WebChat) > A.Constraint.LogoutWarningAVGWebChatWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningAVGWebChatWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Fax
                                    If A.Constraint.LogoutWarningFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > A.Constraint.LogoutWarningFaxRateThreshold Then
                                        ' Among the warnings, fax is checked before e-mail, the
                                        ' reverse of the deny block. When both trigger for one
                                        ' ACD, R ends up carrying the e-mail details.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningFaxRateThreshold
                                        R.ThresholdType = ThresholdType.FaxRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average inbound-fax hold time.
                                    If A.Constraint.LogoutWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundFax) > A.Constraint.LogoutWarningAVGFaxWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningAVGFaxWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageFaxWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'EMail
                                    If A.Constraint.LogoutWarningEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > A.Constraint.LogoutWarningEMailRateThreshold Then
                                        ' Warning on the inbound e-mail rate. Since it runs after
                                        ' the fax checks, its details replace any fax warning just
                                        ' recorded for this ACD.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningEMailRateThreshold
                                        R.ThresholdType = ThresholdType.EMailRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average inbound-e-mail hold time. This is the
                                    ' last check for an ACD before the loop moves to the next one.
                                    If A.Constraint.LogoutWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundEMail) > A.Constraint.LogoutWarningAVGEMailWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = True
                                        R.Skill = A.Skill
                                        R.Threshold = A.Constraint.LogoutWarningAVGEMailWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageEMailWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                End If

                            End If
                        End If
                    End If
                Next

                ' Campaigns are reached only if no ACD check returned Deny. R is not reset, so an
                ' ACD warning carries into this loop and is merged with the campaign results.
                For Each C As Campaign In CampaignAdminTasks.AllCampaigns.Values
                    ' Campaigns are selected by Open rather than by a calendar flag. Qualification
                    ' below tests the PredictiveCall skill type for the campaign's ID, not the
                    ' general ACD skill test.
                    If C IsNot Nothing AndAlso C.Open Then
                        'Check skills
                        If HasAnyLanguageQualification(C.EscalationConfiguration.MinLanguageQualification) AndAlso
                            HasSkillQualification(C.ID, SkillQualificationType.PredictiveCall, C.EscalationConfiguration.MinSkillQualification) AndAlso
                            C.Constraint IsNot Nothing Then

                            ' ConstraintOpen takes the place of the ACD's active-appointment check
                            ' as the time window during which campaign thresholds apply.
                            If C.ConstraintOpen Then

                                'Check LogoutDeny
                                If C.Constraint.UseLogoutDeny Then
                                    ' Same at-or-below rule as for ACDs, with the count supplied
                                    ' by GetCampaignAvailableAgents. A threshold of 0 or less
                                    ' skips that call.
                                    If C.Constraint.LogoutDenyThreshold > 0 AndAlso GetCampaignAvailableAgents(C) <= C.Constraint.LogoutDenyThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        ' ForACD False marks the reason as coming from a campaign,
                                        ' so the caller can tell it apart from an ACD constraint.
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyThreshold
                                        R.ThresholdType = ThresholdType.AvailableAgents
                                        ' A Deny here ends the scan, and any remaining campaigns
                                        ' are not examined.
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Rates are still the shared statistics. The same values
                                    ' already tested for each ACD are tested again against every
                                    ' campaign's own limits.
                                    If C.Constraint.LogoutDenyCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > C.Constraint.LogoutDenyCallRateThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyCallRateThreshold
                                        R.ThresholdType = ThresholdType.CallRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Average inbound-call hold time against the campaign's deny
                                    ' limit. A zero TimeSpan disables it.
                                    If C.Constraint.LogoutDenyAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundCall) > C.Constraint.LogoutDenyAVGCallWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        ' Kept as TimeSpan text, as in the ACD checks.
                                        R.Threshold = C.Constraint.LogoutDenyAVGCallWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageCallWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Webchat
                                    If C.Constraint.LogoutDenyWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WebChat) > C.Constraint.LogoutDenyWebChatRateThreshold Then
                                        ' The WebChat rate exceeded the campaign's deny threshold.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyWebChatRateThreshold
                                        R.ThresholdType = ThresholdType.WebChatRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Average WebChat hold time against the campaign's deny limit.
                                    If C.Constraint.LogoutDenyAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.WebChat) > C.Constraint.LogoutDenyAVGWebChatWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyAVGWebChatWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'EMail
                                    If C.Constraint.LogoutDenyEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > C.Constraint.LogoutDenyEMailRateThreshold Then
                                        ' The inbound e-mail rate exceeded the campaign's deny
                                        ' threshold. The deny order here is call, WebChat, e-mail,
                                        ' fax, as for ACDs.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyEMailRateThreshold
                                        R.ThresholdType = ThresholdType.EMailRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Average inbound-e-mail hold time against the campaign's deny
                                    ' limit.
                                    If C.Constraint.LogoutDenyAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundEMail) > C.Constraint.LogoutDenyAVGEMailWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyAVGEMailWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageEMailWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Fax
                                    If C.Constraint.LogoutDenyFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > C.Constraint.LogoutDenyFaxRateThreshold Then
                                        ' The inbound fax rate exceeded the campaign's deny
                                        ' threshold.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyFaxRateThreshold
                                        R.ThresholdType = ThresholdType.FaxRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Average inbound-fax hold time. This is the last campaign
                                    ' deny check before the warnings.
                                    If C.Constraint.LogoutDenyAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundFax) > C.Constraint.LogoutDenyAVGFaxWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Deny)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutDenyAVGFaxWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageFaxWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                End If
                                'Check LogoutWarning
                                If C.Constraint.UseLogoutWarning Then
                                    ' Campaign warning on available agents, independent of whether
                                    ' any deny check matched for this campaign.
                                    If C.Constraint.LogoutWarningThreshold > 0 AndAlso GetCampaignAvailableAgents(C) <= C.Constraint.LogoutWarningThreshold Then
                                        ' Merged as a warning. The scan goes on unless HarderLimit
                                        ' yields Deny.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningThreshold
                                        R.ThresholdType = ThresholdType.AvailableAgents
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the shared inbound call rate against this
                                    ' campaign's limit.
                                    If C.Constraint.LogoutWarningCallRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundCall) > C.Constraint.LogoutWarningCallRateThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningCallRateThreshold
                                        R.ThresholdType = ThresholdType.CallRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average inbound-call hold time.
                                    If C.Constraint.LogoutWarningAVGCallWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundCall) > C.Constraint.LogoutWarningAVGCallWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningAVGCallWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageCallWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Webchat
                                    If C.Constraint.LogoutWarningWebChatRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.WebChat) > C.Constraint.LogoutWarningWebChatRateThreshold Then
                                        ' Warning on the WebChat rate.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningWebChatRateThreshold
                                        R.ThresholdType = ThresholdType.WebChatRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average WebChat hold time.
                                    If C.Constraint.LogoutWarningAVGWebChatWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.WebChat) > C.Constraint.LogoutWarningAVGWebChatWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningAVGWebChatWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageWebChatWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'Fax
                                    If C.Constraint.LogoutWarningFaxRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundFax) > C.Constraint.LogoutWarningFaxRateThreshold Then
                                        ' Fax again precedes e-mail in the warning block. If both
                                        ' trigger for a campaign, the e-mail details are the ones
                                        ' that remain in R.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningFaxRateThreshold
                                        R.ThresholdType = ThresholdType.FaxRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average inbound-fax hold time.
                                    If C.Constraint.LogoutWarningAVGFaxWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundFax) > C.Constraint.LogoutWarningAVGFaxWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningAVGFaxWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageFaxWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    'EMail
                                    If C.Constraint.LogoutWarningEMailRateThreshold > 0 AndAlso RealtimeConversationStatistics.Rate(ConversationType.InboundEMail) > C.Constraint.LogoutWarningEMailRateThreshold Then
                                        ' Warning on the inbound e-mail rate, overwriting any fax
                                        ' details just written for this campaign.
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningEMailRateThreshold
                                        R.ThresholdType = ThresholdType.EMailRate
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                    ' Warning on the average inbound-e-mail hold time. This is the
                                    ' final check of the whole scan for this campaign.
                                    If C.Constraint.LogoutWarningAVGEMailWaitTimeThreshold > TimeSpan.Zero AndAlso RealtimeConversationStatistics.AverageDuration(ConversationState.OnHold, ConversationType.InboundEMail) > C.Constraint.LogoutWarningAVGEMailWaitTimeThreshold Then
                                        R.Permission = HarderLimit(R.Permission, ConstraintPermission.Warning)
                                        R.ForACD = False
                                        R.Skill = C.Skill
                                        R.Threshold = C.Constraint.LogoutWarningAVGEMailWaitTimeThreshold.ToString()
                                        R.ThresholdType = ThresholdType.AverageEMailWaitTime
                                        If R.Permission = ConstraintPermission.Deny Then Return R
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' The exception is only traced. R is then returned holding whatever verdict and
            ' details the checks had set before the failure, and units not yet reached are not
            ' considered.
            Trace.Error(ex)
        End Try
        ' Reached when no check returned early. R then holds the merged warning verdict with the
        ' details of the last match, or its defaults if nothing triggered.
        Return R
    End Function
#End Region
End Class
