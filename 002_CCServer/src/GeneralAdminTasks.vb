' Holds server-wide helpers: a shared table of general message handlers that can be unregistered
' together, and a lookup of the minimum qualifications for escalation. The escalation lookup reads
' the campaign configuration for predictive calls and the ACD configuration otherwise.
Imports System.Collections.Concurrent
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports wellevex
Imports wellevex.Tracing

''' <summary>
''' Includes the code which is used by the server for general tasks
''' </summary>
''' <remarks></remarks>
Module GeneralAdminTasks
    ''' <summary>
    ''' Handlers keyed by string; the concurrent dictionary allows access from several threads.
    ''' </summary>
    Public GeneralMessageHandlers As New ConcurrentDictionary(Of String, GeneralMessageHandler)

    ''' <summary>
    ''' unregister all general message handlers
    ''' </summary>
    ''' <param name="Reason"></param>
    ''' <remarks></remarks>
    Public Sub UnregisterAllGeneralMessageHandlers(ByVal Reason As UnregisterReason)
        Try
            GlobalElements.ServerTrace.Info("Unregister all GeneralMessageHandlers, reason: ", Reason)
            For Each Handler In GeneralMessageHandlers.Values
                Try
                    Handler.Unregister()
                Catch ex As Exception
                    GlobalElements.ServerTrace.Error(ex)
                End Try
            Next
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns min language and skill qualification for escalation
    ''' </summary>
    ''' <param name="Skill"></param>
    ''' <remarks></remarks>
    Public Sub GetMinQualificationsFromEscalationConfiguration(Skill As Struct_Skill, skillQualificationType As SkillQualificationType, ByRef minLanguageQualification As Integer, ByRef minSkillQualification As Integer)
        ' These defaults stay when Skill is Nothing or no campaign or ACD has that ID.
        minLanguageQualification = -1
        minSkillQualification = -1

        If Skill IsNot Nothing Then
            ' For predictive calls the skill ID is looked up as a campaign ID; every other type
            ' looks it up as an ACD ID.
            If skillQualificationType = SkillQualificationType.PredictiveCall Then
                Dim currentCampaign As Campaign = Nothing
                If CampaignAdminTasks.AllCampaigns.TryGetValue(Skill.ID, currentCampaign) Then
                    minLanguageQualification = currentCampaign.EscalationConfiguration.MinLanguageQualification
                    minSkillQualification = currentCampaign.EscalationConfiguration.MinSkillQualification
                End If
            Else
                Dim currentACD As ACD = Nothing
                If ACDAdminTasks.AllACDs.TryGetValue(Skill.ID, currentACD) Then
                    minLanguageQualification = currentACD.EscalationConfiguration.MinLanguageQualification
                    minSkillQualification = currentACD.EscalationConfiguration.MinSkillQualification
                End If
            End If
        End If
    End Sub

End Module
