' Reconciles an agent's profile and skills with the licensed feature set held by
' AgentFeatureSetRequester. Each permission that the profile enables requests its feature and is
' switched off if that feature then isn't in BookedFeatures, while each disabled permission
' releases its feature. RemoveUnusedFeatures only releases channel-answering features that no
' skill needs. GetLicensedProfile works on a clone and hands back the downgraded copy, calling
' bookReportingLicenses part-way so that the report permissions see the supervisor flag as already
' licensed. Small helpers rank permission limits and count agents whose state lets them receive
' distributed contacts.
Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic.FileIO
Imports System.Drawing
Imports Npgsql
Imports System.Timers
Imports wellevex.Collections

Imports CCServer.AcdPerformance
Imports System.ComponentModel
Imports System.Globalization.CultureInfo

Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.KernelDataObjects
Imports VellaTo.GeneralEnums
Imports VellaTo.ACDSupport
Imports VellaTo.ProtoBufContacts
Imports VellaTo.KernelDefaults
Imports VellaTo.ProtoBufTickets

Imports wellevex.CoreLib
Imports wellevex.Collections.Enumerations
Imports wellevex.Localization
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging
Imports wellevex.Messaging.Messages
Imports VellaTo.ZipLib
Imports EMailCenterMessages.Application
Imports VellaTo.ProtoBufTickets.ProtoBufAssignee
Imports VellaTo.GeneralEnums.Agent
Imports VellaTo.ProtoBufSkillsQualifications
Imports VellaTo.KernelDataTypes.DataTypeMultiLingualText
Imports VellaTo.WelleVexIntegrationType


Partial Public Class Agent
    Inherits VellaTo.GeneralDefinitions.Struct_Agent
    Implements wellevex.Messaging.IHandleMessage

#Region " Private Parts for Public Properties"

    ''' <summary>
    ''' Nothing is requested here, so this can only shrink the booked set. For each channel, the
    ''' feature is released via TryRemoveFeature when no value in licensedSkillSet is qualified for
    ''' the matching skill type. An empty dictionary makes every Any call False, so all eight
    ''' features are released. Exceptions are logged and not rethrown, so a failure part-way leaves
    ''' the earlier removals in place.
    ''' </summary>
    Public Sub RemoveUnusedFeatures(licensedSkillSet As Dictionary(Of Integer, Struct_SkillQualificationEntry))
        Try
            ' Holds LicensingLock across the whole series of checks, so other code taking the same
            ' lock sees either none or all of these removals.
            SyncLock LicensingLock
                Trace.Info("Remove unused skills features")
                ' A null set logs and returns before any removal, which differs from an empty set,
                ' where every feature is released.
                If licensedSkillSet Is Nothing Then
                    Trace.Info("licensedSkillSet", " is empty!")
                    Return
                End If
                'UseVoiceChat UseVoiceChat
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.PreviewCall)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_PreviewCallAnswering)
                End If
                'UseVoiceCall UseVoiceCall
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.InboundCall)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_InboundCallAnswering)
                End If
                'UseWebChat UseWebChat
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.WebChat)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_WebChatAnswering)
                End If
                'UseEmail UseEmail
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.Email)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_EMailAnswering)
                End If
                'UseSMS UseSMS
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.PredictiveCall)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_PredictiveCallAnswering)
                End If
                'UseFax UseFax
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.Fax)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_FaxAnswering)
                End If
                'UseBlog UseBlog
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.VirtualCall)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_VirtualQueuedCallAnswering)
                End If
                'UseVoiceM UseVoiceM
                If Not licensedSkillSet.Values.Any(Function(skill) skill.IsQualified(SkillQualificationType.WebCallback)) Then
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_WebCallbackAnswering)
                End If
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Licensing"


    ''' <summary>
    ''' The returned profile is a licensed copy and the argument is not modified. Every enabled flag
    ''' books its feature and is cleared if booking fails, and every disabled flag releases its
    ''' feature, so the booked set follows the requested profile.
    ''' </summary>
    Public Function GetLicensedProfile(Profile As Struct_AgentProfile) As Struct_AgentProfile
        Dim ProfileToLicense As New Struct_AgentProfile
        ' All downgrades below are applied to this clone, so the caller's Profile keeps the
        ' requested settings and can be licensed again later.
        ProfileToLicense = wellevex.Serializer.ProtoBufSerializer.DeepClone(Profile)
        Try
            With ProfileToLicense
                ' Same pattern for each flag: request the feature, then test BookedFeatures rather
                ' than trusting the request. For example, AllowWebBrowsing True with AGENT_Browser
                ' still absent afterwards yields AllowWebBrowsing False on the copy.
                If .AllowWebBrowsing Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_Browser)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_Browser) Then .AllowWebBrowsing = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_Browser)
                End If
                If .IsSupervisor Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_Supervisor)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_Supervisor) Then .IsSupervisor = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_Supervisor)
                End If
                If .AllowCallRecording Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_CallRecording)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_CallRecording) Then .AllowCallRecording = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_CallRecording)
                End If
                If .AllowQuickPick Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_QuickPick)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_QuickPick) Then .AllowQuickPick = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_QuickPick)
                End If
                'destroy Agentstatistics if license is not enabled
                If .ConversationStatisticsVisibility.Any(Function(P) P.Value) Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_StatisticsChart)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_StatisticsChart) Then
                        .ConversationStatisticsVisibility.Clear()
                        .AgentTimeUsageStatisticsVisibility = False
                    End If
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_StatisticsChart)
                End If
                'limit the possibilities for call distribution
                'limit t allow only scheduled conversation to be sent
                If .PermitManualConversations AndAlso .QualifiedContactMatrix.Values.Any(Function(Q) Q.EMail Or Q.Fax Or Q.Phonecall) Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_ManualConversationCreation)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_ManualConversationCreation) Then .PermitManualConversations = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_ManualConversationCreation)
                End If
                If .PermitGraphicalInterface Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_GraphicalUserInterface)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_GraphicalUserInterface) Then .PermitGraphicalInterface = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_GraphicalUserInterface)
                End If
                If .PermitSearchModule Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_SearchModule)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_SearchModule) Then .PermitSearchModule = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_SearchModule)
                End If
                If .PermitAgentScripting Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_Scripting)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_Scripting) Then .PermitAgentScripting = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_Scripting)
                End If
                ' Runs after the supervisor block above, so an IsSupervisor flag cleared for lack
                ' of AGENT_Supervisor also blocks both report features.
                bookReportingLicenses(ProfileToLicense)

                If .PermitClassification Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_Classifiers)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_Classifiers) Then .PermitClassification = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_Classifiers)
                End If

                If .UseIntegratedSofphone Then
                    AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_InternalSoftphone)
                    If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_InternalSoftphone) Then .UseIntegratedSofphone = False
                Else
                    AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_InternalSoftphone)
                End If

            End With
        Catch ex As Exception
            ' The partially licensed clone is still returned: flags handled before the exception
            ' are downgraded, while later ones keep their requested values.
            Trace.Error(ex)
        End Try
        Return ProfileToLicense
    End Function

    ''' <summary>
    ''' Report features are granted only to supervisors. Unlike the other blocks, the else branches
    ''' also clear the flag. For example, PermitReportExecution True with IsSupervisor False
    ''' releases AGENT_RunReports and sets PermitReportExecution to False.
    ''' </summary>
    Private Sub bookReportingLicenses(licensedProfile As Struct_AgentProfile)
        With licensedProfile
            If .PermitReportExecution AndAlso .IsSupervisor Then
                '...if permitted declare permitReportExecution
                AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_RunReports)
                ' A supervisor whose report request is not booked loses only this permission; the
                ' designer check below is evaluated independently.
                If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_RunReports) Then .PermitReportExecution = False
            Else
                AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_RunReports)
                '...if not permitted revoke PermitReportExecution
                .PermitReportExecution = False
            End If
            '...if ! PermitReportDesigning => revoke PermitReportDesigning
            If .PermitReportDesigner AndAlso .IsSupervisor Then
                AgentFeatureSetRequester.RequestAdditionalFeature(FeatureType.AGENT_DesignReports)
                If Not AgentFeatureSetRequester.BookedFeatures.Contains(FeatureType.AGENT_DesignReports) Then .PermitReportDesigner = False
            Else
                AgentFeatureSetRequester.TryRemoveFeature(FeatureType.AGENT_DesignReports)
                .PermitReportDesigner = False
            End If
        End With
    End Sub
#End Region

    Public Property MCCPickTargetName As String
        Get
            Return _MCCPickTargetName
        End Get
        Set(value As String)
            _MCCPickTargetName = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stricter limit, ranking Deny above Warning above Permitted. For
    ''' example, Warning with Deny gives Deny, and Permitted with Warning gives
    ''' Warning.
    ''' </summary>
    Private Function HarderLimit(LimitA As ConstraintPermission, LimitB As ConstraintPermission) As ConstraintPermission
        Try
            Select Case LimitA
                Case ConstraintPermission.Deny
                    Return ConstraintPermission.Deny
                Case ConstraintPermission.Warning
                    ' Warning is raised to Deny only when LimitB is Deny, so Warning with
                    ' Permitted or with Warning stays Warning.
                    Return If(LimitB = ConstraintPermission.Deny, ConstraintPermission.Deny, ConstraintPermission.Warning)
                Case ConstraintPermission.Permitted
                    ' With Permitted, LimitB is passed through unchanged.
                    Return LimitB
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached when LimitA matches none of the three cases or an exception was logged, and it
        ' then falls back to Permitted regardless of LimitB.
        Return ConstraintPermission.Permitted
    End Function

    ''' <summary>
    ''' Counts all agents registered on the ACD whose current state allows them as a contact
    ''' distribution target, and returns 0 when none qualify.
    ''' </summary>
    Private Shared Function GetAcdAvailableAgents(targetAcd As ACD) As Integer
        Return targetAcd.Agents.Values.Where(Function(a) a.StateAllowsAgentAsContactDistributionTarget).Count
    End Function

    ''' <summary>
    ''' The count starts from the campaign's usable agents rather than from all of its agents, so an
    ''' agent counts only if it is returned by GetUsableAgents and its state also allows
    ''' distribution.
    ''' </summary>
    Private Shared Function GetCampaignAvailableAgents(targetCampaign As Campaign) As Integer
        Return targetCampaign.GetUsableAgents.Where(Function(a) a.StateAllowsAgentAsContactDistributionTarget).Count
    End Function

End Class
