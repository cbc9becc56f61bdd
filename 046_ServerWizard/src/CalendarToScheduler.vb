' Migrates configuration blobs in the server database from the older serialized Calendar format
' into RentaRen scheduler storage, and turns older agent profiles into Struct_AgentProfile values.
' UpdateToNewStructures stores the connection string in the module field and then runs the table
' updates in a fixed sequence; each update that opens its own connections reads that field. A
' table update first reads all rows on one connection and converts their protobuf blobs in memory,
' then writes the converted rows back on a second connection. Each calendar-level Convert overload
' hands its appointments one at a time to Convert(BaseAppointment, SchedulerStorage), which
' rebuilds recurrence, exceptions, dates and duration, and then attaches the payload as the
' DataTag custom field. Most steps catch exceptions and log them through WriteInfo rather than
' rethrowing, so one unreadable row or table usually does not stop the steps after it.
Imports ADInformation
Imports CCServer
Imports DevExpress.XtraScheduler
Imports wellevex.Serializer
Imports wellevex.Versioning
Imports RentaRen
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports Microsoft.Extensions.DependencyInjection
Imports OEMSettings
Imports Server_Wizard.Enumerators
Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' As a Module, all members are shared, so the connection string field is one value for the whole
''' process and each call of UpdateToNewStructures overwrites it.
''' </summary>
Public Module CalendarToScheduler

    ''' <summary>
    ''' Holds Nothing until UpdateToNewStructures assigns it, and none of the private update steps
    ''' sets it themselves, so they must only run after that assignment.
    ''' </summary>
    Private _mySqlConnectionString As String

    ''' <summary>
    ''' Order matters: the language, skill and profile-group calendars are rewritten before
    ''' UpdateAgentProfiles, which loads those groups through the admin tasks before saving
    ''' profiles. UpdateAgentProfiles has no Try of its own, so an exception there ends this method
    ''' and the report, filter, holiday, ACD and campaign steps after it do not run; each of the
    ''' other steps logs its own errors and lets the sequence continue.
    ''' </summary>
    Public Sub UpdateToNewStructures()
        ' The value is read once here, so all connections opened later in this run use the same
        ' string.
        _mySqlConnectionString = SQLConnectionString(False)
        UpdateLanguageGroup()
        UpdateSkillGroup()
        UpdateAgentProfileGroup()
        UpdateAgentProfiles()
        UpdateCrystalReportCalendars()
        UpdateSkillVIPFilters()
        UpdateSkillContactFilter()
        UpdateHolidayCalendars()
        UpdateACDCalendars()
        UpdateCampaignCalendars()
    End Sub

    Private Sub UpdateAgentProfiles()
        ' Only servers whose version to update has a major number below 9 are converted; for 9.0
        ' or later the stored profiles are left as they are. Example: a server at 8.2 goes through
        ' the loop, while one at 9.0 returns here before anything is loaded.
        If GetServerVersionToUpdate.Major >= 9 Then
            Return
        End If
        WriteInfo("AgentProfile: Start update")
        ' The group and agent data are loaded into the admin tasks before the first profile is
        ' read or saved, and after the earlier steps of UpdateToNewStructures have rewritten the
        ' group calendars.
        Call SkillGroupAdminTasks.Load_SkillGroups()
        Call LanguageGroupAdminTasks.Load_LanguageGroups() ' ext. Hilfstabellen werden benötigt, daher laden.
        Call UserProfileGroupAdminTasks.Load_AgentProfileGroups() ' ext. Hilfstabellen werden benötigt, daher laden.
        Call AgentAdminTasks.Load_Agents() ' imm. Hilfstabellen(Activitycodes) werden benötigt, daher laden.
        WriteInfo("AgentProfile: Agents Loaded")
        ' The loop below walks AllAgentIDs once this call has run; this method builds no ID list
        ' of its own.
        GetAllAgentsFromDatabase()

        ' Each agent goes through load, convert and save in that order. There is no Try in the
        ' loop, so an exception for one agent ends it; agents saved before that point keep their
        ' new profile, later ones keep the old one.
        For Each _agentID As Long In AllAgentIDs
            WriteInfo("AgentProfile: Start update for AgentID " & _agentID)
            ' The Convert overload called next is chosen by the static type of this loaded
            ' profile.
            Dim oldAgentProfile = Load_V8_AgentProfile(_agentID)
            WriteInfo("AgentProfile: Old profile found")
            Dim newAgentProfile = Convert(oldAgentProfile)
            WriteInfo("AgentProfile: New profile calculated")
            CCServer.AgentAdminTasks.SaveAgentProfile(_agentID, newAgentProfile)
            WriteInfo("AgentProfile: New profile saved to Database")
        Next

    End Sub

    ''' <summary>
    ''' Builds a fresh Struct_AgentProfile from a V7 profile. Members fall into three kinds: those
    ''' copied straight from the old profile, those fixed to a constant with no source in the old
    ''' profile, and per-channel dictionaries filled through Add. The Add calls rely on the
    ''' constructor having created ConversationStatisticsVisibility, PrivateConversationsVisibility,
    ''' QualifiedConversationsVisibility and SkillQualificationChangePermissions, and each key is
    ''' added exactly once. Apart from the first ten members, the mapping matches the V8 overload,
    ''' so a change here usually belongs there as well.
    ''' </summary>
    Private Function Convert(agentProfile As V7_AgentProfile) As Struct_AgentProfile
        Dim retVal As Struct_AgentProfile = New Struct_AgentProfile()
        With retVal
            ' Table layout, chart configuration and unqualified transfer permissions are granted
            ' unconditionally, and the signalling pop-up starts off but may be changed. The V8
            ' overload does not set these ten members at all, so there they keep the values from
            ' Struct_AgentProfile's constructor.
            .PermitTableAddRemoveColumns = True
            .PermitTableFilters = True
            .PermitTableGrouping = True
            .PermitTableMoveColumns = True
            .PermitTableSorting = True
            .PermitStatisticsChartConfiguration = True
            .PermitUnqualifiedTransferToAgent = True
            .PermitUnqualifiedTransferToQueue = True
            .ShowSignallingPOPUP = False
            .PermitChangeSignallingPOPUp = True
            ' The same old flag also drives the ten call series added to
            ' ConversationStatisticsVisibility below.
            .AgentTimeUsageStatisticsVisibility = agentProfile.ShowAgentTimeUsageStatistics
            ' One recording switch replaces the separate private and qualified switches and is
            ' True when either old flag is True. Example: private False and qualified True give
            ' True; only both False give False.
            .AllowCallRecording = agentProfile.AllowPrivateCallRecording Or agentProfile.AllowQualifiedCallRecording
            ' Audio signalling and outgoing-number suppression are made changeable, and
            ' AudioSignalingConversations is switched on, whatever the old profile held; the
            ' matching Mandatory members are set False further down.
            .AllowChangeAudioSignalingConversations = True
            .AllowChangeColorscheme = agentProfile.AllowChangeColorscheme
            .AllowChangeForceFeed = agentProfile.AllowChangeForceFeed
            .AllowChangeHighlightAndDialImmediately = agentProfile.AllowChangeHighlightAndDialImmediately
            .AllowChangeOutgoingNumberSuppressState = True
            .AllowChangeTrayNotify = agentProfile.AllowChangeTrayNotify
            .AllowCultureChange = agentProfile.AllowCultureChange
            .AllowHotKeyChange = agentProfile.AllowHotKeyChange
            .AllowInternalChat = agentProfile.AllowInternalChat
            .AllowQuickACDTransfer = agentProfile.AllowQuickACDTransfer
            .AllowQuickAgentTransfer = agentProfile.AllowQuickAgentTransfer
            .AllowQuickPick = agentProfile.AllowQuickPick
            .AllowWebBrowsing = agentProfile.AllowWebBrowsing
            .AudioSignalingConversations = True
            .BreakOnScreenSave = agentProfile.BreakOnScreenSave
            .BreakOnSessionLock = agentProfile.BreakOnSessionLock
            .ChannelAvailability = agentProfile.ChannelAvailability

            ' The call-related series are keyed to ShowAgentTimeUsageStatistics, not to
            ' ShowPhoneCallStatistics; the phone flag only drives the satisfaction, stepped and
            ' QoS series further down. Each SeriesType gets exactly one entry.
            .ConversationStatisticsVisibility.Add(SeriesType.CallCount, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDuration, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDurationPercent, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDurationPerCall, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDelayInSeconds, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDelayInSecondsPercent, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDelayInSecondsPerCall, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallsPerHour, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.Transfer_finished, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.TerminationReason, agentProfile.ShowAgentTimeUsageStatistics)

            ' The four e-mail series follow ShowEMailStatistics as one block, so one old switch
            ' turns all of them on or off together.
            .ConversationStatisticsVisibility.Add(SeriesType.EMailDuration, agentProfile.ShowEMailStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.EMailDurationPerItem, agentProfile.ShowEMailStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.EMailDurationPer, agentProfile.ShowEMailStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.EMailsPerHour, agentProfile.ShowEMailStatistics)

            ' Same four-series block for fax, driven by ShowFaxStatistics.
            .ConversationStatisticsVisibility.Add(SeriesType.FaxDuration, agentProfile.ShowFaxStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.FaxDurationPerItem, agentProfile.ShowFaxStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.FaxDurationPer, agentProfile.ShowFaxStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.FaxesPerHour, agentProfile.ShowFaxStatistics)

            ' Satisfaction, stepped and QoS series follow ShowPhoneCallStatistics. Example: with
            ' ShowPhoneCallStatistics False and ShowAgentTimeUsageStatistics True, CallCount is
            ' visible but SteppedCallDelay is not.
            .ConversationStatisticsVisibility.Add(SeriesType.PhoneCall_Average_Satisfactionlevel, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallDurationSeries, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallDelay, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallsPerLocation, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallSatisfactionDistribution, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.QoSP2MOS, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.QoSP2MOSSteppedSeries, agentProfile.ShowPhoneCallStatistics)

            ' The two chat series both follow ShowWebChatStatistics.
            .ConversationStatisticsVisibility.Add(SeriesType.ChatDurationPerUser, agentProfile.ShowWebChatStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.ChatCount, agentProfile.ShowWebChatStatistics)


            .Culture = agentProfile.Culture
            .ForceFeed = agentProfile.ForceFeed
            .HotKeys = agentProfile.HotKeys
            .IgnoreActivityConstraints = agentProfile.IgnoreActivityConstraints
            .IgnoreWrapupConstraints = agentProfile.IgnoreWrapupConstraints
            ' Supervisor and e-mail supervision are switched off for each converted profile,
            ' whatever the old profile held.
            .IsEMailSupervised = False
            .IsSupervisor = False
            ' Language changes map only to Full or None; Read is never produced.
            .LanguageChangePermission = If(agentProfile.AllowChangeLanguages, Permissions.Base.Permission.Full, Permissions.Base.Permission.None)
            ' The Mandatory members are all False. Scripting, the graphical interface and the
            ' search module are enabled, while report design and execution, layout reset, the
            ' layout module, classification and manual conversations are disabled; none of these
            ' is read from the old profile.
            .MandatoryAudioSignalingConversations = False
            .MandatoryHighlightAndDialImmediately = False
            .MandatoryOutgoingNumberSuppressState = False
            .PermitAgentScripting = True
            .PermitGraphicalInterface = True
            .PermitReportDesigner = False
            .PermitReportExecution = False
            .PermitResetLayout = False
            .PermitLayoutModule = False
            .PermitClassification = False
            .PermitManualConversations = False
            .PermitSearchModule = True

            ' Private visibility is set per SkillQualificationType, with e-mail, fax and chat each
            ' taking their own old flag.
            .PrivateConversationsVisibility.Add(SkillQualificationType.EMail, agentProfile.ShowPrivateEMails)
            .PrivateConversationsVisibility.Add(SkillQualificationType.Fax, agentProfile.ShowPrivateFaxes)
            .PrivateConversationsVisibility.Add(SkillQualificationType.WebChat, agentProfile.ShowPrivateChat)
            ' ShowPrivateCalls covers every call-type channel: InboundCall, PredictiveCall, PreviewCall,
            ' VirtualCall and WebCallback.
            .PrivateConversationsVisibility.Add(SkillQualificationType.InboundCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.PredictiveCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.PreviewCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.VirtualCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.WebCallback, agentProfile.ShowPrivateCalls)

            ' The contact matrix is assigned as it is, without conversion.
            .QualifiedContactMatrix = agentProfile.QualifiedContactMatrix

            ' Qualified visibility uses the same channel split as the private one: e-mail, fax and
            ' chat each have a flag, and ShowQualifiedCalls drives all five call-type channels.
            .QualifiedConversationsVisibility.Add(SkillQualificationType.EMail, agentProfile.ShowQualifiedEMails)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.Fax, agentProfile.ShowQualifiedFaxes)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.WebChat, agentProfile.ShowQualifiedChat)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.InboundCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.PredictiveCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.PreviewCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.VirtualCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.WebCallback, agentProfile.ShowQualifiedCalls)

            .ShowConversationAttachedData = agentProfile.ShowConversationAttachedData
            .ShowPresenceInformation = agentProfile.ShowPresenceInformation
            ' Each channel group gets exactly one permission. Activate gives Full and wins
            ' over ChangeQualification, which gives Read; if neither is set, the result is None.
            ' ACD calls cover InboundCall, VirtualCall and WebCallback.
            If agentProfile.AllowActivateForACDCalls Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.InboundCall, Permissions.Base.Permission.Full)
                .SkillQualificationChangePermissions.Add(SkillQualificationType.VirtualCall, Permissions.Base.Permission.Full)
                .SkillQualificationChangePermissions.Add(SkillQualificationType.WebCallback, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDCalls Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.InboundCall, Permissions.Base.Permission.Read)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.VirtualCall, Permissions.Base.Permission.Read)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebCallback, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.InboundCall, Permissions.Base.Permission.None)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.VirtualCall, Permissions.Base.Permission.None)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebCallback, Permissions.Base.Permission.None)
                End If
            End If

            ' Chat forms a channel group of its own. Example: AllowActivateForACDChat False and
            ' AllowChangeQualificationForACDChat True give WebChat the permission Read; both True
            ' give Full, because the activate test comes first.
            If agentProfile.AllowActivateForACDChat Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.WebChat, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDChat Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebChat, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebChat, Permissions.Base.Permission.None)
                End If
            End If

            ' E-mail and fax follow the same nesting with their own pair of flags, each adding
            ' exactly one EMail or Fax entry.
            If agentProfile.AllowActivateForACDEMail Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.EMail, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDEMail Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.EMail, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.EMail, Permissions.Base.Permission.None)
                End If
            End If

            If agentProfile.AllowActivateForACDFax Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.Fax, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDFax Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.Fax, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.Fax, Permissions.Base.Permission.None)
                End If
            End If

            ' Campaign calls cover PredictiveCall and PreviewCall, with the same Full, Read,
            ' None precedence.
            If agentProfile.AllowActivateForCampaignCalls Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.PredictiveCall, Permissions.Base.Permission.Full)
                .SkillQualificationChangePermissions.Add(SkillQualificationType.PreviewCall, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForCampaignCalls Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PredictiveCall, Permissions.Base.Permission.Read)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PreviewCall, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PredictiveCall, Permissions.Base.Permission.None)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PreviewCall, Permissions.Base.Permission.None)
                End If
            End If

            ' The remaining members copy the old values one to one; only UseIntegratedSofphone is
            ' forced to True.
            .StartPage = agentProfile.StartPage
            .Theme = agentProfile.Theme
            .TrayNotifyOn = agentProfile.TrayNotifyOn
            .URLFilters = agentProfile.URLFilters
            .UseAway = agentProfile.UseAway
            .UseDoNotDisturb = agentProfile.UseDoNotDisturb
            .UseForwardDefault = agentProfile.UseForwardDefault
            .UseForwardOnBusy = agentProfile.UseForwardOnBusy
            .UseForwardOnNoAnswer = agentProfile.UseForwardOnNoAnswer
            .UseIntegratedSofphone = True
            .UsePBXRichPresenceOnActivity = agentProfile.UsePBXRichPresenceOnActivity
            .UsePBXRichPresenceOnWrapup = agentProfile.UsePBXRichPresenceOnWrapup
            .WarnOnRichPresenceState = agentProfile.WarnOnRichPresenceState
        End With

        ' Members not set above keep their Struct_AgentProfile constructor defaults in the
        ' returned value.
        Return retVal
    End Function

    ''' <summary>
    ''' V8 counterpart of the conversion above. It sets the same members from the same-named V8
    ''' fields except the ten table, chart, transfer and pop-up members, which it leaves untouched,
    ''' and it fills the per-channel dictionaries with identical keys and rules. The V8 profile
    ''' calendar overload calls it for each appointment payload.
    ''' </summary>
    Private Function Convert(agentProfile As V8_AgentProfile) As Struct_AgentProfile
        Dim retVal As Struct_AgentProfile = New Struct_AgentProfile()
        With retVal
            .AgentTimeUsageStatisticsVisibility = agentProfile.ShowAgentTimeUsageStatistics
            ' Example: AllowPrivateCallRecording True and AllowQualifiedCallRecording False still
            ' give AllowCallRecording True.
            .AllowCallRecording = agentProfile.AllowPrivateCallRecording Or agentProfile.AllowQualifiedCallRecording
            .AllowChangeAudioSignalingConversations = True
            .AllowChangeColorscheme = agentProfile.AllowChangeColorscheme
            .AllowChangeForceFeed = agentProfile.AllowChangeForceFeed
            .AllowChangeHighlightAndDialImmediately = agentProfile.AllowChangeHighlightAndDialImmediately
            .AllowChangeOutgoingNumberSuppressState = True
            .AllowChangeTrayNotify = agentProfile.AllowChangeTrayNotify
            .AllowCultureChange = agentProfile.AllowCultureChange
            .AllowHotKeyChange = agentProfile.AllowHotKeyChange
            .AllowInternalChat = agentProfile.AllowInternalChat
            .AllowQuickACDTransfer = agentProfile.AllowQuickACDTransfer
            .AllowQuickAgentTransfer = agentProfile.AllowQuickAgentTransfer
            .AllowQuickPick = agentProfile.AllowQuickPick
            .AllowWebBrowsing = agentProfile.AllowWebBrowsing
            .AudioSignalingConversations = True
            .BreakOnScreenSave = agentProfile.BreakOnScreenSave
            .BreakOnSessionLock = agentProfile.BreakOnSessionLock
            .ChannelAvailability = agentProfile.ChannelAvailability


            ' Same series-to-flag mapping as the V7 overload; the call series again follow
            ' ShowAgentTimeUsageStatistics.
            .ConversationStatisticsVisibility.Add(SeriesType.CallCount, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDuration, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDurationPercent, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDurationPerCall, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDelayInSeconds, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDelayInSecondsPercent, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallDelayInSecondsPerCall, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.CallsPerHour, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.Transfer_finished, agentProfile.ShowAgentTimeUsageStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.TerminationReason, agentProfile.ShowAgentTimeUsageStatistics)

            .ConversationStatisticsVisibility.Add(SeriesType.EMailDuration, agentProfile.ShowEMailStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.EMailDurationPerItem, agentProfile.ShowEMailStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.EMailDurationPer, agentProfile.ShowEMailStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.EMailsPerHour, agentProfile.ShowEMailStatistics)

            .ConversationStatisticsVisibility.Add(SeriesType.FaxDuration, agentProfile.ShowFaxStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.FaxDurationPerItem, agentProfile.ShowFaxStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.FaxDurationPer, agentProfile.ShowFaxStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.FaxesPerHour, agentProfile.ShowFaxStatistics)

            .ConversationStatisticsVisibility.Add(SeriesType.PhoneCall_Average_Satisfactionlevel, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallDurationSeries, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallDelay, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallsPerLocation, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.SteppedCallSatisfactionDistribution, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.QoSP2MOS, agentProfile.ShowPhoneCallStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.QoSP2MOSSteppedSeries, agentProfile.ShowPhoneCallStatistics)

            .ConversationStatisticsVisibility.Add(SeriesType.ChatDurationPerUser, agentProfile.ShowWebChatStatistics)
            .ConversationStatisticsVisibility.Add(SeriesType.ChatCount, agentProfile.ShowWebChatStatistics)


            .Culture = agentProfile.Culture
            .ForceFeed = agentProfile.ForceFeed
            .HotKeys = agentProfile.HotKeys
            .IgnoreActivityConstraints = agentProfile.IgnoreActivityConstraints
            .IgnoreWrapupConstraints = agentProfile.IgnoreWrapupConstraints
            ' The supervisor flags and the fixed Permit and Mandatory values match the V7 overload
            ' exactly.
            .IsEMailSupervised = False
            .IsSupervisor = False
            ' Only Full or None, never Read.
            .LanguageChangePermission = If(agentProfile.AllowChangeLanguages, Permissions.Base.Permission.Full, Permissions.Base.Permission.None)
            .MandatoryAudioSignalingConversations = False
            .MandatoryHighlightAndDialImmediately = False
            .MandatoryOutgoingNumberSuppressState = False
            .PermitAgentScripting = True
            .PermitGraphicalInterface = True
            .PermitReportDesigner = False
            .PermitReportExecution = False
            .PermitResetLayout = False
            .PermitLayoutModule = False
            .PermitClassification = False
            .PermitManualConversations = False
            .PermitSearchModule = True

            ' The five call channels share ShowPrivateCalls, as in the V7 overload.
            .PrivateConversationsVisibility.Add(SkillQualificationType.EMail, agentProfile.ShowPrivateEMails)
            .PrivateConversationsVisibility.Add(SkillQualificationType.Fax, agentProfile.ShowPrivateFaxes)
            .PrivateConversationsVisibility.Add(SkillQualificationType.WebChat, agentProfile.ShowPrivateChat)
            .PrivateConversationsVisibility.Add(SkillQualificationType.InboundCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.PredictiveCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.PreviewCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.VirtualCall, agentProfile.ShowPrivateCalls)
            .PrivateConversationsVisibility.Add(SkillQualificationType.WebCallback, agentProfile.ShowPrivateCalls)

            .QualifiedContactMatrix = agentProfile.QualifiedContactMatrix

            .QualifiedConversationsVisibility.Add(SkillQualificationType.EMail, agentProfile.ShowQualifiedEMails)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.Fax, agentProfile.ShowQualifiedFaxes)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.WebChat, agentProfile.ShowQualifiedChat)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.InboundCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.PredictiveCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.PreviewCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.VirtualCall, agentProfile.ShowQualifiedCalls)
            .QualifiedConversationsVisibility.Add(SkillQualificationType.WebCallback, agentProfile.ShowQualifiedCalls)

            .ShowConversationAttachedData = agentProfile.ShowConversationAttachedData
            .ShowPresenceInformation = agentProfile.ShowPresenceInformation
            ' Activate gives Full and wins over ChangeQualification (Read); if neither is
            ' set, the result is None. ACD calls cover InboundCall, VirtualCall and WebCallback.
            If agentProfile.AllowActivateForACDCalls Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.InboundCall, Permissions.Base.Permission.Full)
                .SkillQualificationChangePermissions.Add(SkillQualificationType.VirtualCall, Permissions.Base.Permission.Full)
                .SkillQualificationChangePermissions.Add(SkillQualificationType.WebCallback, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDCalls Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.InboundCall, Permissions.Base.Permission.Read)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.VirtualCall, Permissions.Base.Permission.Read)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebCallback, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.InboundCall, Permissions.Base.Permission.None)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.VirtualCall, Permissions.Base.Permission.None)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebCallback, Permissions.Base.Permission.None)
                End If
            End If

            ' Example for chat: activate True with change-qualification False still yields Full;
            ' both False yield None.
            If agentProfile.AllowActivateForACDChat Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.WebChat, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDChat Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebChat, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.WebChat, Permissions.Base.Permission.None)
                End If
            End If

            If agentProfile.AllowActivateForACDEMail Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.EMail, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDEMail Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.EMail, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.EMail, Permissions.Base.Permission.None)
                End If
            End If

            If agentProfile.AllowActivateForACDFax Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.Fax, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForACDFax Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.Fax, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.Fax, Permissions.Base.Permission.None)
                End If
            End If

            ' Campaign calls set PredictiveCall and PreviewCall together, so the two channels
            ' receive the same permission level.
            If agentProfile.AllowActivateForCampaignCalls Then
                .SkillQualificationChangePermissions.Add(SkillQualificationType.PredictiveCall, Permissions.Base.Permission.Full)
                .SkillQualificationChangePermissions.Add(SkillQualificationType.PreviewCall, Permissions.Base.Permission.Full)
            Else
                If agentProfile.AllowChangeQualificationForCampaignCalls Then
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PredictiveCall, Permissions.Base.Permission.Read)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PreviewCall, Permissions.Base.Permission.Read)
                Else
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PredictiveCall, Permissions.Base.Permission.None)
                    .SkillQualificationChangePermissions.Add(SkillQualificationType.PreviewCall, Permissions.Base.Permission.None)
                End If
            End If

            .StartPage = agentProfile.StartPage
            .Theme = agentProfile.Theme
            .TrayNotifyOn = agentProfile.TrayNotifyOn
            .URLFilters = agentProfile.URLFilters
            .UseAway = agentProfile.UseAway
            .UseDoNotDisturb = agentProfile.UseDoNotDisturb
            .UseForwardDefault = agentProfile.UseForwardDefault
            .UseForwardOnBusy = agentProfile.UseForwardOnBusy
            .UseForwardOnNoAnswer = agentProfile.UseForwardOnNoAnswer
            ' Forced True as in the V7 overload, regardless of the old profile.
            .UseIntegratedSofphone = True
            .UsePBXRichPresenceOnActivity = agentProfile.UsePBXRichPresenceOnActivity
            .UsePBXRichPresenceOnWrapup = agentProfile.UsePBXRichPresenceOnWrapup
            .WarnOnRichPresenceState = agentProfile.WarnOnRichPresenceState
        End With

        Return retVal
    End Function


    ''' <summary>
    ''' Rewrites Reports.RenderCalendar from the old Calendar format into RentaRen. All rows are
    ''' read before any is written, because updating while the reader is open on the same connection
    ''' fails unless MARS is enabled.
    ''' </summary>
    Private Sub UpdateCrystalReportCalendars()
        ' Holds only the reports whose RenderCalendar could be deserialized and converted; reports
        ' with a null or unreadable RenderCalendar are not listed and keep their stored blob.
        Dim reportList = New List(Of Struct_CrystalReport)


        Try
            'Hole csujd CalendarList aus DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                ' Every column is read, but only ID and RenderCalendar are used.
                Dim sqlCommand = New SqlClient.SqlCommand("Select * from Reports", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
                Do While reader.Read()
                    Dim crystalReport = New Struct_CrystalReport()
                    With crystalReport
                        .ID = reader("ID")

                        ' A null RenderCalendar skips the report entirely, so no update statement
                        ' is built for it later.
                        If Not IsDBNull(reader("RenderCalendar")) Then
                            Try
                                ' A deserialization failure lands in the inner Catch, so the
                                ' report is not added and the loop moves on to the next row.
                                Dim oldRenderCalendar As Calendar(Of Struct_CrystalReport_AutoRenderConfig) = ProtoBufSerializer.Deserialize(Of Calendar(Of Struct_CrystalReport_AutoRenderConfig))(reader("RenderCalendar"))
                                .RenderCalendar = Convert(oldRenderCalendar)
                                reportList.Add(crystalReport)
                            Catch ex As Exception
                                WriteInfo(ex.ToString)
                            End Try

                        End If
                    End With

                Loop
            End Using
            ' The write phase opens its own connection after the reader's Using block has closed
            ' the first one.
            Using mySqlConnection As New SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                For Each _report In reportList
                    If _report.RenderCalendar IsNot Nothing Then
                        ' A new command is built per report, with ID and the blob passed as
                        ' parameters rather than concatenated into the text.
                        Dim sqlCommand = New SqlClient.SqlCommand("Update Reports set RenderCalendar=@RenderCalendar where id=@ID", mySqlConnection)

                        sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                        sqlCommand.Parameters("ID").Value = _report.ID

                        ' The blob parameter is declared with the largest size Integer allows, so
                        ' the serialized calendar length does not cap it.
                        sqlCommand.Parameters.Add("RenderCalendar", SqlDbType.VarBinary, Integer.MaxValue)

                        If _report.RenderCalendar IsNot Nothing Then
                            sqlCommand.Parameters("RenderCalendar").Value = ProtoBufSerializer.Serialize(_report.RenderCalendar)
                        Else
                            sqlCommand.Parameters("RenderCalendar").Value = Nothing
                        End If

                        WriteInfo(sqlCommand.CommandText)
                        ' Each update runs without a transaction; if one throws, the outer Catch
                        ' logs it and the remaining reports are not written, while the earlier
                        ' ones stay converted.
                        sqlCommand.ExecuteNonQuery()

                    End If
                Next
            End Using
        Catch e As Exception
            WriteInfo(e.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Converts an old calendar to an RentaRen in the local time zone of the machine running
    ''' the upgrade. Each appointment's data goes unchanged into CustomFields("DataTag"). An
    ''' exception stops the loop, but the calendar built so far is still returned and then written
    ''' by the caller.
    ''' </summary>
    Public Function Convert(OldCalendar As Calendar(Of Struct_CrystalReport_AutoRenderConfig)) As RentaRen(Of Struct_CrystalReport_AutoRenderConfig)
        ' The time zone id of the current machine is given to the new storage, so the same upgrade
        ' run on a machine set to another zone yields a differently zoned result.
        Dim newCal = New RentaRen(Of Struct_CrystalReport_AutoRenderConfig)(TimeZoneInfo.Local.Id)
        Try
            ' Only the values of the old Appointments dictionary are walked; its keys are not
            ' carried into the new storage.
            For Each appnmnt In OldCalendar.Appointments.Values
                WriteInfo(appnmnt.ToString)
                ' newCal serves as the SchedulerStorage that creates the appointment; the
                ' appointment joins newCal.Appointments only after its DataTag is set.
                Dim schdr = Convert(appnmnt, newCal)
                ' The payload type does not change here, so DataTag receives the old appointment's
                ' AppointmentData without conversion.
                schdr.CustomFields("DataTag") = appnmnt.AppointmentData
                WriteInfo(schdr.ToString)
                newCal.Appointments.Add(schdr)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return newCal
    End Function

    ''' <summary>
    ''' Converts the Business_Hours and Constraint_Hours blobs of every SkillConfigurations row. A
    ''' row is written only when neither blob failed to convert, so a failure in one column keeps
    ''' the other column unchanged too. Null columns are allowed and stay as they are.
    ''' </summary>
    Private Sub UpdateACDCalendars()
        Dim _struct_ACDList = New List(Of Struct_ACD)

        Try
            'Hole skillConfigs aus DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                Dim sqlCommand = New SqlClient.SqlCommand("Select ID, Business_Hours, Constraint_Hours from  SkillConfigurations", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
                Do While (reader.Read())
                    ' True marks the row to be left out of the write phase; either conversion
                    ' Catch sets it.
                    Dim update As Boolean = False
                    Dim _acd = New Struct_ACD()
                    With _acd
                        .ID = reader("ID")

                        ' Stays Nothing when the column is null; Business_Hours is then left unset
                        ' in the struct, and the write phase leaves that column alone.
                        Dim _schedule As RentaRen(Of String) = Nothing
                        If Not IsDBNull(reader("Business_Hours")) Then
                            Try
                                Dim oldCalendar As Calendar(Of String) = ProtoBufSerializer.Deserialize(Of Calendar(Of String))(reader("Business_Hours"))
                                _schedule = Convert(oldCalendar)
                                .Business_Hours = _schedule
                            Catch ex As Exception
                                update = True
                                WriteInfo(ex.ToString)
                            End Try
                        End If

                        ' Constraint calendars carry Struct_SkillConstraints payloads and go
                        ' through the matching Convert overload.
                        Dim _constraints As RentaRen(Of Struct_SkillConstraints) = Nothing
                        If Not IsDBNull(reader("Constraint_Hours")) Then
                            Try
                                Dim oldCalendar As Calendar(Of Struct_SkillConstraints) = ProtoBufSerializer.Deserialize(Of Calendar(Of Struct_SkillConstraints))(reader("Constraint_Hours"))
                                _constraints = Convert(oldCalendar)
                                .Constraint_Hours = _constraints
                            Catch ex As Exception
                                update = True
                                WriteInfo(ex.ToString)
                            End Try
                        End If
                    End With
                    ' Example: Business_Hours converts but Constraint_Hours throws; update becomes
                    ' True and neither column of that row is rewritten.
                    If update = False Then
                        _struct_ACDList.Add(_acd)
                    End If

                Loop
            End Using
            Using mySqlConnection As New SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                For Each _acd In _struct_ACDList
                    ' The SET list is appended piece by piece. With both calendars the text
                    ' becomes "Update SkillConfigurations set Business_Hours = @OpenHours ,
                    ' Constraint_Hours = @ConstraintHours where ID=@ID"; with only constraints it
                    ' becomes "Update SkillConfigurations set  Constraint_Hours = @ConstraintHours
                    ' where ID=@ID".
                    Dim sqlCommand = New SqlClient.SqlCommand("Update SkillConfigurations set ", mySqlConnection)

                    sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                    sqlCommand.Parameters("ID").Value = _acd.ID

                    If _acd.Business_Hours IsNot Nothing Then
                        ' No size is given, so the parameter size is taken from the byte array
                        ' assigned below.
                        sqlCommand.Parameters.Add("OpenHours", SqlDbType.VarBinary)
                        sqlCommand.CommandText += "Business_Hours = @OpenHours"
                        sqlCommand.Parameters("OpenHours").Value = ProtoBufSerializer.Serialize(_acd.Business_Hours)
                    End If
                    If _acd.Constraint_Hours IsNot Nothing Then
                        sqlCommand.Parameters.Add("ConstraintHours", SqlDbType.VarBinary)
                        ' The separator depends on whether Business_Hours was already added, so a
                        ' comma appears only between two assignments.
                        sqlCommand.CommandText += If(_acd.Business_Hours IsNot Nothing, " , ", " ") & "Constraint_Hours = @ConstraintHours"
                        sqlCommand.Parameters("ConstraintHours").Value = ProtoBufSerializer.Serialize(_acd.Constraint_Hours)
                    End If
                    sqlCommand.CommandText += " where ID=@ID"
                    ' A row with both columns null has no assignment in its SET list, so the
                    ' command is executed only when at least one calendar is present.
                    If _acd.Business_Hours IsNot Nothing OrElse _acd.Constraint_Hours IsNot Nothing Then
                        WriteInfo(sqlCommand.CommandText)
                        sqlCommand.ExecuteNonQuery()
                    End If
                Next
            End Using

        Catch e As Exception
            ' One Catch covers both reading and writing: a failure while writing leaves earlier
            ' rows updated and skips the rest.
            WriteInfo(e.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Same read, convert and write cycle as UpdateACDCalendars, applied to CampaignConfiguration.
    ''' A conversion failure in either column keeps the whole campaign row out of the write phase;
    ''' null columns stay untouched.
    ''' </summary>
    Private Sub UpdateCampaignCalendars()
        Dim _struct_CampaignList = New List(Of Struct_Campaign)

        Try
            'Hole skillConfigs aus DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                Dim sqlCommand = New SqlClient.SqlCommand("Select ID, Business_Hours, Constraint_Hours from  CampaignConfiguration", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
                Do While (reader.Read())
                    ' Marks the campaign to be skipped when either blob fails to convert.
                    Dim update As Boolean = False
                    Dim _campaign = New Struct_Campaign()
                    With _campaign
                        .ID = reader("ID")

                        Dim _schedule As RentaRen(Of String) = Nothing
                        If Not IsDBNull(reader("Business_Hours")) Then
                            Try
                                Dim oldCalendar As Calendar(Of String) = ProtoBufSerializer.Deserialize(Of Calendar(Of String))(reader("Business_Hours"))
                                _schedule = Convert(oldCalendar)
                                .Business_Hours = _schedule
                            Catch ex As Exception
                                update = True
                                WriteInfo(ex.ToString)
                            End Try
                        End If

                        Dim _constraints As RentaRen(Of Struct_SkillConstraints) = Nothing
                        If Not IsDBNull(reader("Constraint_Hours")) Then
                            Try
                                Dim oldCalendar As Calendar(Of Struct_SkillConstraints) = ProtoBufSerializer.Deserialize(Of Calendar(Of Struct_SkillConstraints))(reader("Constraint_Hours"))
                                _constraints = Convert(oldCalendar)
                                .Constraint_Hours = _constraints
                            Catch ex As Exception
                                update = True
                                WriteInfo(ex.ToString)
                            End Try
                        End If
                    End With
                    If update = False Then
                        _struct_CampaignList.Add(_campaign)
                    End If
                Loop

            End Using

            Using mySqlConnection As New SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                For Each _campaign In _struct_CampaignList
                    ' Built like the SkillConfigurations statement: Business_Hours first,
                    ' Constraint_Hours joined with a comma only when both are present, then the ID
                    ' filter.
                    Dim sqlCommand = New SqlClient.SqlCommand("Update CampaignConfiguration set ", mySqlConnection)

                    sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                    sqlCommand.Parameters("ID").Value = _campaign.ID

                    If _campaign.Business_Hours IsNot Nothing Then
                        sqlCommand.Parameters.Add("OpenHours", SqlDbType.VarBinary)
                        sqlCommand.CommandText += "Business_Hours = @OpenHours"
                        sqlCommand.Parameters("OpenHours").Value = ProtoBufSerializer.Serialize(_campaign.Business_Hours)
                    End If
                    If _campaign.Constraint_Hours IsNot Nothing Then
                        sqlCommand.Parameters.Add("ConstraintHours", SqlDbType.VarBinary)
                        sqlCommand.CommandText += If(_campaign.Business_Hours IsNot Nothing, " , ", " ") & "Constraint_Hours = @ConstraintHours"
                        sqlCommand.Parameters("ConstraintHours").Value = ProtoBufSerializer.Serialize(_campaign.Constraint_Hours)
                    End If
                    sqlCommand.CommandText += " where ID=@ID"
                    ' Campaigns with neither calendar get no statement executed.
                    If _campaign.Business_Hours IsNot Nothing OrElse _campaign.Constraint_Hours IsNot Nothing Then
                        WriteInfo(sqlCommand.CommandText)
                        sqlCommand.ExecuteNonQuery()
                    End If
                Next
            End Using

        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Business-hour calendars keep their String payloads unchanged in DataTag. A failing
    ''' appointment ends the loop, and the storage holding the appointments converted so far is
    ''' returned, so the caller writes a calendar that may hold fewer appointments than the old one.
    ''' </summary>
    Public Function Convert(OldCalendar As Calendar(Of String)) As RentaRen(Of String)
        Dim newCal = New RentaRen(Of String)(TimeZoneInfo.Local.Id)
        Try
            For Each appnmnt In OldCalendar.Appointments.Values
                WriteInfo(appnmnt.ToString)
                Dim schdr = Convert(appnmnt, newCal)
                schdr.CustomFields("DataTag") = appnmnt.AppointmentData
                WriteInfo(schdr.ToString)
                newCal.Appointments.Add(schdr)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return newCal
    End Function
    ''' <summary>
    ''' Same pattern for constraint calendars: Struct_SkillConstraints payloads go into DataTag
    ''' unchanged, and a failure returns the appointments converted up to that point.
    ''' </summary>
    Public Function Convert(OldCalendar As Calendar(Of Struct_SkillConstraints)) As RentaRen(Of Struct_SkillConstraints)
        Dim newCal = New RentaRen(Of Struct_SkillConstraints)(TimeZoneInfo.Local.Id)
        Try
            For Each appnmnt In OldCalendar.Appointments.Values
                WriteInfo(appnmnt.ToString)
                Dim schdr = Convert(appnmnt, newCal)
                schdr.CustomFields("DataTag") = appnmnt.AppointmentData
                WriteInfo(schdr.ToString)
                newCal.Appointments.Add(schdr)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return newCal
    End Function

    ''' <summary>
    ''' Converts the Calendar column of AgentProfiles, whose appointment payloads are agent
    ''' profiles. The payload format is chosen by server version, and each payload is turned into a
    ''' Struct_AgentProfile by the calendar Convert overloads. Rows with a null or unreadable
    ''' Calendar are not rewritten.
    ''' </summary>
    Private Sub UpdateAgentProfileGroup()
        Dim groupList = New List(Of Struct_UserProfileGroup)
        Try
            'Hole csujd CalendarList aus DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                Dim sqlCommand = New SqlClient.SqlCommand("Select * from AgentProfiles", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
                Do While reader.Read()
                    Dim agentProfile = New Struct_UserProfileGroup()
                    With agentProfile
                        .ID = reader("ID")
                        If Not IsDBNull(reader("Calendar")) Then
                            Try
                                ' A major version below 8 reads V7 payloads; every other version,
                                ' 9 and above included, reads V8 payloads. Example: 7.5 takes the
                                ' V7 branch, while 8.0 and 9.1 take the V8 branch.
                                If GetServerVersionToUpdate.Major < 8 Then
                                    Dim oldCalendar As Calendar(Of V7_AgentProfile) = ProtoBufSerializer.Deserialize(Of Calendar(Of V7_AgentProfile))(reader("Calendar"))
                                    .Calendar = Convert(oldCalendar)
                                Else
                                    Dim oldCalendar As Calendar(Of V8_AgentProfile) = ProtoBufSerializer.Deserialize(Of Calendar(Of V8_AgentProfile))(reader("Calendar"))
                                    .Calendar = Convert(oldCalendar)
                                End If

                                ' Added only after conversion, so a deserialization failure leaves
                                ' the row out of the write phase.
                                groupList.Add(agentProfile)
                            Catch ex As Exception
                                WriteInfo(ex.ToString)
                            End Try

                        End If
                    End With
                Loop
            End Using
            Using mySqlConnection As New SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                For Each lngroup In groupList
                    If lngroup.Calendar IsNot Nothing Then
                        Dim sqlCommand = New SqlClient.SqlCommand("Update AgentProfiles set Calendar=@Calendar where ID=@ID", mySqlConnection)

                        sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                        sqlCommand.Parameters("ID").Value = lngroup.ID

                        sqlCommand.Parameters.Add("Calendar", SqlDbType.VarBinary, Integer.MaxValue)

                        If lngroup.Calendar IsNot Nothing Then
                            sqlCommand.Parameters("Calendar").Value = ProtoBufSerializer.Serialize(lngroup.Calendar)
                        Else
                            sqlCommand.Parameters("Calendar").Value = Nothing
                        End If

                        WriteInfo(sqlCommand.CommandText)
                        ' Updates run one at a time; an error stops the remaining groups through
                        ' the outer Catch, while groups already written stay converted.
                        sqlCommand.ExecuteNonQuery()

                    End If
                Next
            End Using
        Catch e As Exception
            WriteInfo(e.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike most calendar overloads, this one converts the payload: each V7 profile becomes a
    ''' Struct_AgentProfile through the profile Convert, and that new value is stored in DataTag. An
    ''' exception ends the loop and the partly filled storage is returned.
    ''' </summary>
    Public Function Convert(oldCalendar As Calendar(Of V7_AgentProfile)) As RentaRen(Of Struct_AgentProfile)
        Dim newCal = New RentaRen(Of Struct_AgentProfile)(TimeZoneInfo.Local.Id)
        Try
            For Each appnmnt In oldCalendar.Appointments.Values
                WriteInfo(appnmnt.ToString)
                Dim schdr = Convert(appnmnt, newCal)
                ' This inner Convert resolves to the V7_AgentProfile overload by the payload's
                ' type.
                schdr.CustomFields("DataTag") = Convert(appnmnt.AppointmentData)
                WriteInfo(schdr.ToString)
                newCal.Appointments.Add(schdr)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return newCal
    End Function

    ''' <summary>
    ''' V8 counterpart: each payload goes through the V8 profile Convert before it is stored in
    ''' DataTag, with the same partial return on failure.
    ''' </summary>
    Public Function Convert(oldCalendar As Calendar(Of V8_AgentProfile)) As RentaRen(Of Struct_AgentProfile)
        Dim newCal = New RentaRen(Of Struct_AgentProfile)(TimeZoneInfo.Local.Id)
        Try
            For Each appnmnt In oldCalendar.Appointments.Values
                WriteInfo(appnmnt.ToString)
                Dim schdr = Convert(appnmnt, newCal)
                schdr.CustomFields("DataTag") = Convert(appnmnt.AppointmentData)
                WriteInfo(schdr.ToString)
                newCal.Appointments.Add(schdr)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return newCal
    End Function

    ''' <summary>
    ''' Converts the Calendar column of LanguageGroup; payloads are Integer-keyed dictionaries of
    ''' Struct_LanguageQualificationEntry and are stored unchanged. Groups with a null or unreadable
    ''' calendar are not rewritten.
    ''' </summary>
    Private Sub UpdateLanguageGroup()
        Dim groupList = New List(Of Struct_LanguageGroup)
        Try
            'Hole csujd CalendarList aus DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                Dim sqlCommand = New SqlClient.SqlCommand("Select * from LanguageGroup", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
                Do While reader.Read()
                    Dim languageGroup = New Struct_LanguageGroup()
                    With languageGroup
                        .ID = reader("ID")
                        ' Name is read into the struct, but only ID and Calendar reach the update
                        ' statement.
                        .Name = reader("Name")
                        If Not IsDBNull(reader("Calendar")) Then
                            Try
                                Dim oldCalendar As Calendar(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry)) = ProtoBufSerializer.Deserialize(Of Calendar(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry)))(reader("Calendar"))
                                .Calendar = Convert(oldCalendar)
                                groupList.Add(languageGroup)
                            Catch ex As Exception
                                WriteInfo(ex.ToString)
                            End Try
                        End If
                    End With
                Loop
            End Using
            Using mySqlConnection As New SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                For Each lngroup In groupList
                    If lngroup.Calendar IsNot Nothing Then
                        Dim sqlCommand = New SqlClient.SqlCommand("Update LanguageGroup set Calendar=@Calendar where id=@ID", mySqlConnection)

                        sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                        sqlCommand.Parameters("ID").Value = lngroup.ID

                        sqlCommand.Parameters.Add("Calendar", SqlDbType.VarBinary, Integer.MaxValue)
                        Dim x = ProtoBufSerializer.Serialize(lngroup.Calendar)
                        sqlCommand.Parameters("Calendar").Value = x
                        Dim y = ProtoBufSerializer.Deserialize(Of RentaRen(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry)))(x)
                        WriteInfo(sqlCommand.CommandText)
                        ' Updates run one per group; an exception here or while serializing ends
                        ' the loop through the outer Catch.
                        sqlCommand.ExecuteNonQuery()
                    End If
                Next
            End Using
        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
    End Sub

    Private Sub UpdateSkillGroup()
        Dim groupList = New List(Of Struct_SkillGroup)
        Try
            'Hole csujd CalendarList aus DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                Dim sqlCommand = New SqlClient.SqlCommand("Select * from SkillGroup", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
                Do While reader.Read()
                    Dim skillGroup = New Struct_SkillGroup()
                    With skillGroup
                        .ID = reader("id")
                        If Not IsDBNull(reader("Calendar")) Then
                            Try
                                ' Two comparisons against VersionNumber values pick the branch.
                                ' Example: 7.3 takes the first branch, 8.4 the second and 9.0
                                ' neither; in that last case the group is still added with
                                ' Calendar Nothing, which the write loop passes over.
                                If GetServerVersionToUpdate() < New VersionNumber("8.0.0.0") Then
                                    Dim oldCalendar As Calendar(Of Dictionary(Of Integer, SkillQualificationEntry)) = ProtoBufSerializer.Deserialize(Of Calendar(Of Dictionary(Of Integer, SkillQualificationEntry)))(reader("Calendar"))
                                    ' UpdateSkillGroupCalendar returns a Calendar of
                                    ' Struct_SkillQualificationEntry dictionaries, so the Convert
                                    ' overload for that type is chosen here, not the one for
                                    ' SkillQualificationEntry.
                                    .Calendar = Convert(UpdateSkillGroupCalendar((oldCalendar)))
                                ElseIf GetServerVersionToUpdate() < New VersionNumber("9.0.0.0") Then
                                    Dim oldCalendar As Calendar(Of Dictionary(Of Integer, Struct_SkillQualificationEntry)) = ProtoBufSerializer.Deserialize(Of Calendar(Of Dictionary(Of Integer, Struct_SkillQualificationEntry)))(reader("Calendar"))
                                    ' The Convert overload for Struct_SkillQualificationEntry has
                                    ' no Try, so an appointment that fails to convert throws into
                                    ' the inner Catch here and the whole group is skipped rather
                                    ' than partly converted.
                                    .Calendar = Convert((oldCalendar))
                                End If
                                groupList.Add(skillGroup)
                            Catch ex As Exception
                                WriteInfo(ex.ToString)
                            End Try
                        End If
                    End With
                Loop
            End Using
        Catch e As Exception
            WriteInfo(e.ToString)
        End Try


        ' Runs even when the read phase threw, writing whatever groups reached groupList.
        Try
            'Schreibe Calendars in DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                For Each skillGroup In groupList
                    If skillGroup.Calendar IsNot Nothing Then
                        Dim sqlCommand = New SqlClient.SqlCommand("Update SkillGroup set Calendar=@Calendar where ID=@ID", mySqlConnection)

                        sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                        sqlCommand.Parameters("ID").Value = skillGroup.ID

                        sqlCommand.Parameters.Add("Calendar", SqlDbType.VarBinary, Integer.MaxValue)

                        If skillGroup.Calendar IsNot Nothing Then
                            sqlCommand.Parameters("Calendar").Value = ProtoBufSerializer.Serialize(skillGroup.Calendar)
                        Else
                            sqlCommand.Parameters("Calendar").Value = Nothing
                        End If

                        WriteInfo(sqlCommand.CommandText)
                        sqlCommand.ExecuteNonQuery()
                    End If
                Next

            End Using
        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Language payloads are stored unchanged; the Try returns whatever was converted before a
    ''' failing appointment.
    ''' </summary>
    Public Function Convert(OldCalendar As Calendar(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry))) As RentaRen(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry))
        Dim newCal = New RentaRen(Of Dictionary(Of Integer, Struct_LanguageQualificationEntry))(TimeZoneInfo.Local.Id)
        Try
            For Each appnmnt In OldCalendar.Appointments.Values
                WriteInfo(appnmnt.ToString)
                Dim schdr = Convert(appnmnt, newCal)
                schdr.CustomFields("DataTag") = appnmnt.AppointmentData
                WriteInfo(schdr.ToString)
                newCal.Appointments.Add(schdr)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return newCal
    End Function

    ''' <summary>
    ''' Maps the old weekday bit mask to WeekDays by walking every AppointmentWeekdays member and
    ''' OR-ing the matching WeekDays value for each member whose bits are all set in the mask. Value
    ''' starts at the enum's zero value, so a mask that matches no member returns zero. A composite
    ''' member such as WorkDays matches only when the mask holds all of its bits. Example: a mask
    ''' holding Monday and Friday returns WeekDays.Monday Or WeekDays.Friday.
    ''' </summary>
    Function Convert(weekDays As Integer) As DevExpress.XtraScheduler.WeekDays
        Dim Value As DevExpress.XtraScheduler.WeekDays
        For Each WeekDay As Enumerators.AppointmentWeekdays In [Enum].GetValues(GetType(Enumerators.AppointmentWeekdays))
            If (weekDays And WeekDay) = WeekDay Then
                Select Case WeekDay
                    Case Enumerators.AppointmentWeekdays.EveryDay
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.EveryDay
                    Case Enumerators.AppointmentWeekdays.Friday
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.Friday
                    Case Enumerators.AppointmentWeekdays.Monday
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.Monday
                    Case Enumerators.AppointmentWeekdays.Saturday
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.Saturday
                    Case Enumerators.AppointmentWeekdays.Sunday
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.Sunday
                    Case Enumerators.AppointmentWeekdays.Thursday
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.Thursday
                    Case Enumerators.AppointmentWeekdays.Tuesday
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.Tuesday
                    Case Enumerators.AppointmentWeekdays.Wednesday
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.Wednesday
                    Case Enumerators.AppointmentWeekdays.WeekendDays
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.WeekendDays
                    Case Enumerators.AppointmentWeekdays.WorkDays
                        Value = Value Or DevExpress.XtraScheduler.WeekDays.WorkDays
                End Select
            End If
        Next
        Return Value
    End Function

    ''' <summary>
    ''' Translates the old week-of-month pattern for monthly and yearly recurrences. Any value other
    ''' than First to Fourth and Last falls through to Nothing, which becomes the zero value of
    ''' WeekOfMonth; callers read that zero as "use a day number instead of a weekday".
    ''' </summary>
    Friend Function Convert(appointmentRecurrencePattern As Enumerators.AppointmentRecurrencePattern) As WeekOfMonth
        Select Case appointmentRecurrencePattern
            Case Enumerators.AppointmentRecurrencePattern.First
                Return WeekOfMonth.First
            Case Enumerators.AppointmentRecurrencePattern.Second
                Return WeekOfMonth.Second
            Case Enumerators.AppointmentRecurrencePattern.Third
                Return WeekOfMonth.Third
            Case Enumerators.AppointmentRecurrencePattern.Fourth
                Return WeekOfMonth.Fourth
            Case Enumerators.AppointmentRecurrencePattern.Last
                Return WeekOfMonth.Last
        End Select
        Return Nothing
    End Function

    ''' <summary>
    ''' Creates one scheduler appointment through newCalendar from an old appointment without adding
    ''' it to the storage; the caller adds it after setting DataTag. Recurring appointments get
    ''' their pattern written to RecurrenceInfo, non-recurring ones only AllDay; both then get
    ''' duration, start, end, description and subject on the appointment itself.
    ''' </summary>
    Public Function Convert(oldAppointment As BaseAppointment, newCalendar As SchedulerStorage) As Appointment

        ' RecurrenceType None yields a Normal appointment; any other recurrence type yields a
        ' Pattern appointment whose RecurrenceInfo is filled below.
        Dim retVal = If(oldAppointment.RecurrenceType = AppointmentRecurrenceType.None, newCalendar.CreateAppointment(AppointmentType.Normal), newCalendar.CreateAppointment(AppointmentType.Pattern))
        With retVal
            If oldAppointment.RecurrenceType <> AppointmentRecurrenceType.None Then
                ' Only exceptions whose HasExceptions is True are recreated, Changed as
                ' ChangedOccurrence and Deleted as DeletedOccurrence at the old ExceptionIndex;
                ' other exception types are dropped. Only the type and index carry over, none of
                ' the exception appointment's times or payload.
                For Each pException As BaseAppointment In oldAppointment.BaseExceptions.Values
                    If pException.HasExceptions Then
                        If pException.ExceptionType = ExceptionType.Changed Then
                            .CreateException(AppointmentType.ChangedOccurrence, pException.ExceptionIndex)
                        ElseIf pException.ExceptionType = ExceptionType.Deleted Then
                            .CreateException(AppointmentType.DeletedOccurrence, pException.ExceptionIndex)
                        End If
                    End If
                Next

                ' If the old duration cannot be assigned, the pattern falls back to one day, which
                ' the next test then turns into an all-day pattern.
                Try
                    .RecurrenceInfo.Duration = oldAppointment.Duration
                Catch ex As Exception
                    WriteInfo($"{ex.ToString}. Duration is smoothed to one day.")
                    .RecurrenceInfo.Duration = TimeSpan.FromDays(1)
                End Try

                ' Exactly one day forces AllDay; any other length takes the old flag. Example: 24
                ' hours gives True, while 23 hours keeps oldAppointment.AllDay.
                If .RecurrenceInfo.Duration = TimeSpan.FromDays(1) Then
                    .RecurrenceInfo.AllDay = True
                Else
                    .RecurrenceInfo.AllDay = oldAppointment.AllDay
                End If

                ' Date.MinValue marks a missing date, so the pattern starts today at the old
                ' StartTime. Example: StartTime 08:00 with no StartDate gives 08:00 on the day the
                ' upgrade runs.
                If oldAppointment.StartDate = Date.MinValue Then
                    .RecurrenceInfo.Start = Date.Today + oldAppointment.StartTime
                Else
                    .RecurrenceInfo.Start = oldAppointment.StartDate + oldAppointment.StartTime
                End If

                ' Same rule for the end: a missing EndDate is replaced by today plus EndTime.
                If oldAppointment.EndDate = Date.MinValue Then
                    .RecurrenceInfo.End = Date.Today + oldAppointment.EndTime
                Else
                    .RecurrenceInfo.End = oldAppointment.EndDate + oldAppointment.EndTime
                End If

                ' Hourly sets only the type; Daily and Weekly add the converted weekday mask;
                ' Monthly and Yearly choose between a weekday in a given week and a fixed day
                ' number.
                Select Case oldAppointment.RecurrenceType

                    Case AppointmentRecurrenceType.Hourly
                        .RecurrenceInfo.Type = RecurrenceType.Hourly
                    Case AppointmentRecurrenceType.Daily
                        .RecurrenceInfo.Type = RecurrenceType.Daily
                        .RecurrenceInfo.WeekDays = Convert(oldAppointment.Weekdays)
                    Case AppointmentRecurrenceType.Weekly
                        .RecurrenceInfo.Type = RecurrenceType.Weekly
                        .RecurrenceInfo.WeekDays = Convert(oldAppointment.Weekdays)
                    Case AppointmentRecurrenceType.Monthly
                        .RecurrenceInfo.Type = RecurrenceType.Monthly
                        ' Example: pattern Second with Weekdays holding Tuesday gives the second
                        ' Tuesday of the month; a pattern outside First to Fourth and Last gives
                        ' WeekOfMonth zero and the day DayInMonth, say the 15th.
                        Dim aWeekOfMonth = Convert(oldAppointment.RecurrencePattern)
                        .RecurrenceInfo.WeekOfMonth = aWeekOfMonth
                        If aWeekOfMonth <> 0 Then
                            .RecurrenceInfo.WeekDays = Convert(oldAppointment.Weekdays)
                        Else
                            .RecurrenceInfo.DayNumber = oldAppointment.DayInMonth
                        End If

                    Case AppointmentRecurrenceType.Yearly
                        .RecurrenceInfo.Type = RecurrenceType.Yearly
                        ' The month is set before the day rule, and the yearly day number comes
                        ' from YearlyOccurrenceDay rather than DayInMonth.
                        .RecurrenceInfo.Month = oldAppointment.YearlyOccurrenceMonth
                        Dim aWeekOfMonth = Convert(oldAppointment.RecurrencePattern)
                        .RecurrenceInfo.WeekOfMonth = aWeekOfMonth
                        If aWeekOfMonth <> 0 Then
                            .RecurrenceInfo.WeekDays = Convert(oldAppointment.Weekdays)
                        Else
                            .RecurrenceInfo.DayNumber = oldAppointment.YearlyOccurrenceDay
                        End If

                End Select

                .RecurrenceInfo.Periodicity = oldAppointment.Periodicity
                .RecurrenceInfo.Range = oldAppointment.RecurrenceRange
                ' A count of zero or less leaves OccurrenceCount as the new appointment already
                ' has it.
                If oldAppointment.NumberOfOccurrences > 0 Then
                    .RecurrenceInfo.OccurrenceCount = oldAppointment.NumberOfOccurrences
                End If

            Else

                ' Non-recurring appointments copy AllDay here; the duration test below may still
                ' set it True.
                .AllDay = oldAppointment.AllDay

            End If

            ' The duration is rebuilt from the absolute days, hours and minutes, so seconds are
            ' dropped and a negative span turns positive. Example: 1:30:45 becomes 1:30:00, and
            ' minus 26 hours (Days -1, Hours -2) becomes 1 day 2 hours.
            .Duration = New TimeSpan(Math.Abs(oldAppointment.Duration.Days), Math.Abs(oldAppointment.Duration.Hours), Math.Abs(oldAppointment.Duration.Minutes), 0)
            ' Applies to both kinds of appointment: a span of exactly one day marks the
            ' appointment itself all-day.
            If .Duration = TimeSpan.FromDays(1) Then
                .AllDay = True
            End If

            ' Start and End follow the same Date.MinValue rule as the recurrence range, here set
            ' on the appointment itself.
            If oldAppointment.StartDate = Date.MinValue Then
                .Start = Date.Today + oldAppointment.StartTime
            Else
                .Start = oldAppointment.StartDate + oldAppointment.StartTime
            End If

            If oldAppointment.EndDate = Date.MinValue Then
                .End = Date.Today + oldAppointment.EndTime
            Else
                .End = oldAppointment.EndDate + oldAppointment.EndTime
            End If

            .Description = oldAppointment.Description
            ' The old Name becomes the Subject.
            .Subject = oldAppointment.Name

        End With
        Return retVal
    End Function

#Region "Holiday Calendarlist"

    ''' <summary>
    ''' Converts the Holidays column of the Holidays table; payloads are
    ''' Struct_HolidayCalendarSettings and are stored unchanged in DataTag. Rows with a null column
    ''' are skipped before a struct is created, and unreadable ones are logged and left out.
    ''' </summary>
    Private Sub UpdateHolidayCalendars()
        Dim skillGroupList = New List(Of Struct_HolidayCalendar)
        Try
            'Hole holidayCalendars aus DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                Dim sqlCommand = New SqlClient.SqlCommand("Select * from Holidays", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim reader As SqlClient.SqlDataReader = sqlCommand.ExecuteReader()
                Do While reader.Read()
                    If Not IsDBNull(reader("Holidays")) Then
                        Dim holidayCalendar = New Struct_HolidayCalendar()
                        With holidayCalendar
                            .ID = reader("ID")
                            Try
                                Dim oldCalendar As Calendar(Of Struct_HolidayCalendarSettings) = ProtoBufSerializer.Deserialize(Of Calendar(Of Struct_HolidayCalendarSettings))(reader("Holidays"))
                                .Calendar = Convert(oldCalendar)
                                ' Added only after a successful conversion, so only these rows
                                ' reach the write phase.
                                skillGroupList.Add(holidayCalendar)
                            Catch ex As Exception
                                WriteInfo(ex.ToString)
                            End Try
                        End With
                    End If
                Loop
            End Using

            'Schreibe die holidayCalendars in neuer Form in die DB
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
                mySqlConnection.Open()
                For Each holidayCalendar In skillGroupList
                    If holidayCalendar.Calendar IsNot Nothing Then
                        ' One statement per holiday calendar, filtered by ID; no transaction spans
                        ' them, so an error leaves earlier rows converted.
                        Dim sqlCommand = New SqlClient.SqlCommand("Update Holidays set Holidays=@Holidays where id=@ID", mySqlConnection)

                        sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                        sqlCommand.Parameters("ID").Value = holidayCalendar.ID

                        sqlCommand.Parameters.Add("Holidays", SqlDbType.VarBinary, Integer.MaxValue)

                        If holidayCalendar.Calendar IsNot Nothing Then
                            sqlCommand.Parameters("Holidays").Value = ProtoBufSerializer.Serialize(holidayCalendar.Calendar)
                        Else
                            sqlCommand.Parameters("Holidays").Value = Nothing
                        End If

                        WriteInfo(sqlCommand.CommandText)
                        sqlCommand.ExecuteNonQuery()

                    End If
                Next
            End Using
        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Holiday payloads go into DataTag unchanged; a failing appointment ends the loop and the
    ''' partly filled storage is returned.
    ''' </summary>
    Public Function Convert(OldCalendar As Calendar(Of Struct_HolidayCalendarSettings)) As RentaRen(Of Struct_HolidayCalendarSettings)
        Dim newCal = New RentaRen(Of Struct_HolidayCalendarSettings)(TimeZoneInfo.Local.Id)
        Try
            For Each appnmnt In OldCalendar.Appointments.Values
                WriteInfo(appnmnt.ToString)
                Dim schdr = Convert(appnmnt, newCal)
                schdr.CustomFields("DataTag") = appnmnt.AppointmentData
                WriteInfo(schdr.ToString)
                newCal.Appointments.Add(schdr)
            Next
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
        Return newCal
    End Function

#End Region

#Region "SkillGroup"

    ''' <summary>
    ''' This overload has no Try, so a failing appointment throws to the caller instead of returning
    ''' a partial calendar; UpdateSkillGroup then leaves the whole group out.
    ''' </summary>
    Public Function Convert(OldCalendar As Calendar(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))) As RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))
        Dim newCal = New RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))(TimeZoneInfo.Local.Id)
        For Each appnmnt In OldCalendar.Appointments.Values
            WriteInfo(appnmnt.ToString)
            Dim schdr = Convert(appnmnt, newCal)
            schdr.CustomFields("DataTag") = appnmnt.AppointmentData
            WriteInfo(schdr.ToString)
            newCal.Appointments.Add(schdr)
        Next
        Return newCal
    End Function


    ''' <summary>
    ''' For servers below major 8 each payload dictionary is rebuilt into
    ''' Struct_SkillQualificationEntry values; otherwise the payload goes into DataTag as it is. It
    ''' has no Try either, so an exception reaches its caller.
    ''' </summary>
    Public Function Convert(OldCalendar As Calendar(Of Dictionary(Of Integer, SkillQualificationEntry))) As RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))
        Dim newCal = New RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))(TimeZoneInfo.Local.Id)
        For Each appnmnt In OldCalendar.Appointments.Values
            WriteInfo(appnmnt.ToString)
            Dim schdr = Convert(appnmnt, newCal)
            If GetServerVersionToUpdate.Major < 8 Then
                Dim newDataTag As New Dictionary(Of Integer, Struct_SkillQualificationEntry)()
                ' The new dictionary is keyed by the old key, and each entry takes its SkillID
                ' from that key; ID keeps its default.
                For Each _entry In appnmnt.AppointmentData
                    Dim skillQualificationEntry As New Struct_SkillQualificationEntry
                    With skillQualificationEntry
                        .SkillID = _entry.Key
                        ' The inbound, e-mail, fax and outbound levels map to InboundCall, EMail,
                        ' Fax and PredictiveCall. PreviewCall, VirtualCall, WebCallback and
                        ' WebChat get -1, since the old entry has no level for them.
                        .Qualification.KnowledgeLevel(SkillQualificationType.InboundCall) = _entry.Value.QualificationInbound
                        .Qualification.KnowledgeLevel(SkillQualificationType.EMail) = _entry.Value.QualificationEMail
                        .Qualification.KnowledgeLevel(SkillQualificationType.Fax) = _entry.Value.QualificationFax
                        .Qualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) = _entry.Value.QualificationOutbound
                        .Qualification.KnowledgeLevel(SkillQualificationType.PreviewCall) = -1
                        .Qualification.KnowledgeLevel(SkillQualificationType.VirtualCall) = -1
                        .Qualification.KnowledgeLevel(SkillQualificationType.WebCallback) = -1
                        .Qualification.KnowledgeLevel(SkillQualificationType.WebChat) = -1
                    End With
                    newDataTag.Add(skillQualificationEntry.SkillID, skillQualificationEntry)
                Next
                schdr.CustomFields("DataTag") = newDataTag
            Else
                schdr.CustomFields("DataTag") = appnmnt.AppointmentData
            End If
            WriteInfo(schdr.ToString)
            newCal.Appointments.Add(schdr)
        Next

        Return newCal
    End Function


    ''' <summary>
    ''' Rebuilds every appointment into an old-style Calendar holding Struct_SkillQualificationEntry
    ''' dictionaries, so that the matching Convert overload can turn it into an RentaRen.
    ''' </summary>
    Private Function UpdateSkillGroupCalendar(oldCalendar As Calendar(Of Dictionary(Of Integer, SkillQualificationEntry))) As Calendar(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))
        Dim newCalendar = New Calendar(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))()
        ' Only the values are walked; each converted appointment is handed to AddAppointment of
        ' the new calendar.
        For Each oldAppointment In oldCalendar.Appointments.Values
            newCalendar.AddAppointment(SkillQualificationGroupAppointMentUpdater(oldAppointment))
        Next
        Return newCalendar
    End Function

    ''' <summary>
    ''' Copies an old appointment field by field into one with the new payload type. Exceptions are
    ''' converted by calling this method on each of them, so nested exceptions are handled at any
    ''' depth and keep their old keys. A field not listed here keeps its default in the rebuilt
    ''' appointment.
    ''' </summary>
    Private Function SkillQualificationGroupAppointMentUpdater(oldAppointment As Appointment(Of Dictionary(Of Integer, SkillQualificationEntry))) As Appointment(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))
        Dim appointnment As New Appointment(Of Dictionary(Of Integer, Struct_SkillQualificationEntry))
        appointnment.AllDay = oldAppointment.AllDay
        ' Only the payload is transformed; every other member is copied as it is.
        appointnment.AppointmentData = SkillQualificationUpdater(oldAppointment.AppointmentData)
        appointnment.DayInMonth = oldAppointment.DayInMonth
        appointnment.Description = oldAppointment.Description
        appointnment.EndDate = oldAppointment.EndDate
        appointnment.EndTime = oldAppointment.EndTime

        For Each _exc In oldAppointment.Exceptions
            appointnment.Exceptions.Add(_exc.Key, SkillQualificationGroupAppointMentUpdater(_exc.Value))
        Next

        appointnment.Name = oldAppointment.Name
        appointnment.NumberOfOccurencies = oldAppointment.NumberOfOccurencies
        appointnment.Periodicy = oldAppointment.Periodicy
        appointnment.RecurrencePattern = oldAppointment.RecurrencePattern
        appointnment.RecurrenceRange = oldAppointment.RecurrenceRange
        appointnment.RecurrenceType = oldAppointment.RecurrenceType
        appointnment.StartDate = oldAppointment.StartDate
        appointnment.StartTime = oldAppointment.StartTime
        appointnment.Weekdays = oldAppointment.Weekdays
        appointnment.WeekOfMonth = oldAppointment.WeekOfMonth
        appointnment.YearlyOccurenceDay = oldAppointment.YearlyOccurenceDay
        appointnment.YearlyOccurenceMonth = oldAppointment.YearlyOccurenceMonth

        Return appointnment
    End Function

    ''' <summary>
    ''' Builds the new qualification set from old entries. ID and SkillID come from the old entry,
    ''' and only the inbound, outbound, e-mail and fax levels are set; other channels keep what
    ''' Struct_SkillQualificationEntry's constructor gives them. The result is keyed by SkillID, not
    ''' by the old key. Example: an old entry under key 3 with SkillID 7 ends up under key 7, and
    ''' two entries with the same SkillID make Add throw.
    ''' </summary>
    Private Function SkillQualificationUpdater(OldSet As Dictionary(Of Integer, SkillQualificationEntry)) As Dictionary(Of Integer, Struct_SkillQualificationEntry)
        Dim setToReturn = New Dictionary(Of Integer, Struct_SkillQualificationEntry)
        For Each _entry In OldSet
            Dim newEntry As Struct_SkillQualificationEntry = New Struct_SkillQualificationEntry() With {.ID = _entry.Value.ID, .SkillID = _entry.Value.SkillID}
            newEntry.Qualification.KnowledgeLevel(SkillQualificationType.InboundCall) = _entry.Value.QualificationInbound
            newEntry.Qualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) = _entry.Value.QualificationOutbound
            newEntry.Qualification.KnowledgeLevel(SkillQualificationType.EMail) = _entry.Value.QualificationEMail
            newEntry.Qualification.KnowledgeLevel(SkillQualificationType.Fax) = _entry.Value.QualificationFax

            setToReturn.Add(newEntry.SkillID, newEntry)

        Next
        Return setToReturn
    End Function

#End Region

#Region "Skill VIPFilter"

    ''' <summary>
    ''' Moves the per-channel usage columns of SkillVIPs into one serialized AppliesTo dictionary:
    ''' the rows are read into vipfiltlList, then deleted and written back in the new form, then the
    ''' old columns are dropped. vipReadComplete and vipMigrated carry the outcome of one step into
    ''' the next.
    ''' </summary>
    Private Sub UpdateSkillVIPFilters()
        Dim vipfiltlList = New List(Of Struct_SkillVIPClassFilter)
        Dim vipReadComplete As Boolean = False
        Dim vipMigrated As Boolean = False
        Try
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
            mySqlConnection.Open()
            If mySqlConnection.State = ConnectionState.Open Then
                Dim sqlCommand = New SqlClient.SqlCommand("Select * from SkillVIPs", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim datareader = sqlCommand.ExecuteReader()
                While datareader.Read()


                    ' Rows with a null Skillid are not collected, so the later delete removes them
                    ' and they are not inserted again.
                    If Not IsDBNull(datareader("Skillid")) Then
                        Dim skillFilter = New Struct_SkillVIPClassFilter()
                        Dim skillApplies = New Dictionary(Of ChannelType, Boolean)


                        skillFilter.ID = datareader("ID")
                        skillFilter.SkillID = datareader("Skillid")
                        ' A null VIPNumber becomes an empty expression.
                        skillFilter.RegExpression = If(IsDBNull(datareader("VIPNumber")), String.Empty, datareader("VIPNumber"))
                        ' Reading a column that is no longer in the table throws, for example on a
                        ' second run after the drops; the Catch keeps the filter with whatever
                        ' channels were added before, and it is still rewritten. Example: with
                        ' UseForInboundCalls gone, AppliesTo is written as an empty dictionary.
                        Try
                            If Not IsDBNull(datareader("UseForInboundCalls")) Then
                                ' CBool turns the stored value into the PhoneCall flag; a null
                                ' column gives False.
                                skillApplies.Add(ChannelType.PhoneCall, CBool(datareader("UseForInboundCalls")))
                            Else

                                skillApplies.Add(ChannelType.PhoneCall, False)
                            End If
                            If Not IsDBNull(datareader("UseForEMails")) Then
                                skillApplies.Add(ChannelType.EMail, CBool(datareader("UseForEMails")))
                            Else
                                skillApplies.Add(ChannelType.EMail, False)
                            End If
                            If Not IsDBNull(datareader("UseForFaxes")) Then
                                skillApplies.Add(ChannelType.Fax, CBool(datareader("UseForFaxes")))
                            Else
                                skillApplies.Add(ChannelType.Fax, False)
                            End If

                            ' WebChat has no old column and is added as False for each row.
                            skillApplies.Add(ChannelType.WebChat, False)

                        Catch ex As Exception
                            WriteInfo(ex.ToString)
                        End Try

                        skillFilter.AppliesTo = skillApplies
                        vipfiltlList.Add(skillFilter)
                    End If
                End While
                ' Set only when the reader loop finished; an exception while reading leaves it
                ' False and nothing is deleted.
                vipReadComplete = True
                mySqlConnection.Close()
            End If
            mySqlConnection.Dispose()
            End Using


            'New DB Probleme beim weg schreiben alter Tabellen ID(No longer unused)! Daher lösche ich

        Catch e As Exception
            WriteInfo(e.ToString)
        End Try

        ' The delete and the inserts share one transaction and run only after a complete read, so
        ' a failure in either step leaves the table as it was.
        If vipReadComplete Then
        Try

            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
            mySqlConnection.Open()
            If mySqlConnection.State = ConnectionState.Open Then
                Dim sqlTransaction = mySqlConnection.BeginTransaction()
                Dim sqlCommand = New SqlClient.SqlCommand("Delete from SkillVIPs", mySqlConnection, sqlTransaction)
                WriteInfo(sqlCommand.CommandText)

                sqlCommand.ExecuteNonQuery()

                For Each _vipfiltl In vipfiltlList
                    ' Each row is inserted with its old ID and SkillID, the expression under
                    ' VIPNumber, and the serialized channel dictionary.
                    sqlCommand = New SqlClient.SqlCommand("Insert into SkillVIPs (ID,SkillID,VIPNumber,AppliesTo) Values(@ID,@SkillID,@VIPNumber,@AppliesTo)", mySqlConnection, sqlTransaction)
                    sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                    sqlCommand.Parameters("ID").Value = _vipfiltl.ID
                    sqlCommand.Parameters.Add("SkillID", SqlDbType.Int)
                    sqlCommand.Parameters("SkillID").Value = _vipfiltl.SkillID
                    sqlCommand.Parameters.Add("VIPNumber", SqlDbType.NVarChar)
                    sqlCommand.Parameters("VIPNumber").Value = _vipfiltl.RegExpression
                    sqlCommand.Parameters.Add("AppliesTo", SqlDbType.VarBinary, Integer.MaxValue)
                    sqlCommand.Parameters("AppliesTo").Value = ProtoBufSerializer.Serialize(_vipfiltl.AppliesTo)

                    WriteInfo(sqlCommand.CommandText)
                    sqlCommand.ExecuteNonQuery()
                Next
                sqlTransaction.Commit()
                vipMigrated = True

            End If
            mySqlConnection.Close()
            mySqlConnection.Dispose()
            End Using

        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
        End If

        ' Each drop has its own Try, so a column that is already gone does not stop the others.
        ' The old columns are dropped only after the rows were written again.
        If vipMigrated Then
        Try
            ' The three drop statements share this one connection and run without a transaction,
            ' so each drop takes effect on its own.
            Dim mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
            mySqlConnection.Open()
            If mySqlConnection.State = ConnectionState.Open Then
                Try
                    Dim sqlCommand = New SqlClient.SqlCommand("alter table SkillVIPs drop column UseForInboundCalls", mySqlConnection)
                    sqlCommand.ExecuteNonQuery()
                Catch ex As Exception
                    WriteInfo(ex.ToString)

                End Try
                Try
                    Dim sqlCommand = New SqlClient.SqlCommand("alter table SkillVIPs drop column UseForEMails", mySqlConnection)
                    sqlCommand.ExecuteNonQuery()
                Catch ex As Exception
                    WriteInfo(ex.ToString)
                End Try
                Try
                    Dim sqlCommand = New SqlClient.SqlCommand("alter table SkillVIPs drop column UseForFaxes", mySqlConnection)
                    sqlCommand.ExecuteNonQuery()
                Catch ex As Exception
                    WriteInfo(ex.ToString)
                End Try
            End If
            mySqlConnection.Close()
            mySqlConnection.Dispose()

        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
        End If

    End Sub

    ''' <summary>
    ''' Same four steps as UpdateSkillVIPFilters, applied to SkillPhones with PhoneNumber in place
    ''' of VIPNumber. The delete and the inserts share one transaction and run only after a complete
    ''' read.
    ''' </summary>
    Private Sub UpdateSkillContactFilter()
        ' Reads SkillPhones into phonefilterlist, then phoneReadComplete and phoneMigrated gate
        ' the rewrite and the column drops the same way the VIP flags do.
        Dim phonefilterlist = New List(Of Struct_SkillConversationClassFilter)
        Dim phoneReadComplete As Boolean = False
        Dim phoneMigrated As Boolean = False
        Try
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
            mySqlConnection.Open()
            If mySqlConnection.State = ConnectionState.Open Then
                Dim sqlCommand = New SqlClient.SqlCommand("Select * from SkillPhones", mySqlConnection)
                WriteInfo(sqlCommand.CommandText)
                Dim datareader = sqlCommand.ExecuteReader()
                While datareader.Read()


                    ' As with the VIP filters, a row with a null Skillid is not collected and so
                    ' disappears from the table in the rewrite.
                    If Not IsDBNull(datareader("Skillid")) Then
                        Dim phonefilter = New Struct_SkillConversationClassFilter()
                        Dim phoneapplies = New Dictionary(Of ChannelType, Boolean)

                        phonefilter.ID = datareader("ID")
                        phonefilter.SkillID = datareader("Skillid")
                        ' A null PhoneNumber is stored as an empty expression.
                        phonefilter.RegExpression = If(IsDBNull(datareader("PhoneNumber")), String.Empty, datareader("PhoneNumber"))
                        ' A missing old column throws here and leaves the filter with the channels
                        ' added so far; the filter is still written back.
                        Try
                            If Not IsDBNull(datareader("UseForInboundCalls")) Then
                                phoneapplies.Add(ChannelType.PhoneCall, CBool(datareader("UseForInboundCalls")))
                            Else
                                phoneapplies.Add(ChannelType.PhoneCall, False)
                            End If
                            If Not IsDBNull(datareader("UseForEMails")) Then
                                phoneapplies.Add(ChannelType.EMail, CBool(datareader("UseForEMails")))
                            Else
                                phoneapplies.Add(ChannelType.EMail, False)
                            End If
                            If Not IsDBNull(datareader("UseForFaxes")) Then
                                phoneapplies.Add(ChannelType.Fax, CBool(datareader("UseForFaxes")))
                            Else
                                phoneapplies.Add(ChannelType.Fax, False)
                            End If
                            ' WebChat has no old column and is added as False.
                            phoneapplies.Add(ChannelType.WebChat, False)

                        Catch ex As Exception
                            WriteInfo(ex.ToString)
                        End Try

                        phonefilter.AppliesTo = phoneapplies
                        phonefilterlist.Add(phonefilter)
                    End If
                End While
                ' Only a finished read enables the rewrite; an exception in the loop leaves this
                ' False.
                phoneReadComplete = True
                mySqlConnection.Close()
            End If
            mySqlConnection.Dispose()
            End Using

        Catch e As Exception
            WriteInfo(e.ToString)
        End Try

        If phoneReadComplete Then
        Try
            ' Deletes every SkillPhones row; only those in phonefilterlist are inserted again.
            ' The delete and the inserts share one transaction.
            Using mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
            mySqlConnection.Open()
            If mySqlConnection.State = ConnectionState.Open Then
                Dim sqlTransaction = mySqlConnection.BeginTransaction()
                Dim sqlCommand = New SqlClient.SqlCommand("Delete from SkillPhones", mySqlConnection, sqlTransaction)
                WriteInfo(sqlCommand.CommandText)

                sqlCommand.ExecuteNonQuery()

                For Each _vipfiltl In phonefilterlist
                    ' Inserts with the old ID, SkillID and number plus the serialized channel
                    ' dictionary.
                    sqlCommand = New SqlClient.SqlCommand("Insert into SkillPhones (ID,SkillID,PhoneNumber,AppliesTo) Values(@ID,@SkillID,@PhoneNumber,@AppliesTo)", mySqlConnection, sqlTransaction)
                    sqlCommand.Parameters.Add("ID", SqlDbType.Int)
                    sqlCommand.Parameters("ID").Value = _vipfiltl.ID
                    sqlCommand.Parameters.Add("SkillID", SqlDbType.Int)
                    sqlCommand.Parameters("SkillID").Value = _vipfiltl.SkillID
                    sqlCommand.Parameters.Add("PhoneNumber", SqlDbType.NVarChar)
                    sqlCommand.Parameters("PhoneNumber").Value = _vipfiltl.RegExpression
                    sqlCommand.Parameters.Add("AppliesTo", SqlDbType.VarBinary, Integer.MaxValue)
                    sqlCommand.Parameters("AppliesTo").Value = ProtoBufSerializer.Serialize(_vipfiltl.AppliesTo)

                    WriteInfo(sqlCommand.CommandText)
                    sqlCommand.ExecuteNonQuery()
                Next
                sqlTransaction.Commit()
                ' Set after Commit returned; the column drops below depend on it.
                phoneMigrated = True

            End If
            mySqlConnection.Close()
            mySqlConnection.Dispose()
            End Using

        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
        End If

        ' The three old columns of SkillPhones are dropped one by one, each in its own Try, so a
        ' column already removed is logged and the next drop still runs.
        If phoneMigrated Then
        Try
            Dim mySqlConnection As New SqlClient.SqlConnection(_mySqlConnectionString)
            mySqlConnection.Open()
            If mySqlConnection.State = ConnectionState.Open Then
                Try
                    Dim sqlCommand = New SqlClient.SqlCommand("alter table SkillPhones drop column UseForInboundCalls", mySqlConnection)
                    sqlCommand.ExecuteNonQuery()
                Catch ex As Exception
                    WriteInfo(ex.ToString)

                End Try
                Try
                    Dim sqlCommand = New SqlClient.SqlCommand("alter table SkillPhones drop column UseForEMails", mySqlConnection)
                    sqlCommand.ExecuteNonQuery()
                Catch ex As Exception
                    WriteInfo(ex.ToString)
                End Try
                Try
                    Dim sqlCommand = New SqlClient.SqlCommand("alter table SkillPhones drop column UseForFaxes", mySqlConnection)
                    sqlCommand.ExecuteNonQuery()
                Catch ex As Exception
                    WriteInfo(ex.ToString)
                End Try
            End If
            mySqlConnection.Close()
            mySqlConnection.Dispose()

        Catch e As Exception
            WriteInfo(e.ToString)
        End Try
        End If
    End Sub

#End Region


End Module
