' Reacts to events raised by the server connection held in API and declares the scope nodes and
' view descriptions the snap-in keeps as fields. A connect refreshes the server strings, and
' Show_NewVersionAvailable either shows a new-version popup or warns that the support subscription
' is near expiry. That warning stores its next due date in My.Settings.NextVersionCheck and keeps
' the dialog in the versionInfo field. Licensing and power-dialer results are handed to
' SnapIn.BeginInvokeIfRequired, and any exception in these handlers is traced, not rethrown.
Imports wellevex.Client
Imports CCAdministrationShared.SharedFunctions
Imports Microsoft.ManagementConsole
Imports Microsoft.ManagementConsole.Advanced
Imports CCAdministrationSnapin.AdministrationResources
Imports wellevex
Imports wellevex.Localization
Imports VellaTo

Partial Public Class AdministrationSnapin
    Inherits ScopeNode


    ''' <summary>
    ''' Runs on every Connected event, not just the first, so the server strings are refreshed again
    ''' after each reconnect.
    ''' </summary>
    Private Sub AdminAPI_ConnectedEvent(sender As Object, e As EventArgs) Handles API.Connected
        SetServerStrings()
    End Sub
    Private Sub Show_NewVersionAvailable()
        Try
            ' The VB And operator does not short-circuit, so both conditions are evaluated. The
            ' check only runs once the saved NextVersionCheck date is today or earlier.
            If Not API.IsEvaluationSystem And My.Settings.NextVersionCheck <= Today Then
                Dim versionCheck As New wellevex.VersionCheck.OnlineVersionCheck(API)

                ' The subscription check is reached only when no newer version is reported, so at
                ' most one of the two prompts is queued per call.
                If versionCheck.NewVersionAvailable Then
                    SnapIn.BeginInvokeIfRequired(AddressOf versionCheck.ShowNewVersionPopup)
                ElseIf (API.SusExpiryDate - wellevex.ServerTime.Now).Days <= 90 Then
                    SnapIn.BeginInvokeIfRequired(Sub()
                                                     ' This Try is needed because the lambda runs later
                                                     ' through BeginInvokeIfRequired, outside the reach
                                                     ' of the outer Try/Catch.
                                                     Try
                                                         ' Nothing here clears versionInfo again, so the
                                                         ' dialog is created and shown at most once for the
                                                         ' life of this instance.
                                                         If versionInfo Is Nothing Then
                                                             versionInfo = New myCCControls.VersionInfo(Nothing, API.IsSusValid, API.SusExpiryDate)
                                                             ' On OK the next due date stays today, so the next
                                                             ' call on the same day passes the date test again.
                                                             If versionInfo.ShowDialog = Windows.Forms.DialogResult.OK Then
                                                                 My.Settings.NextVersionCheck = Today
                                                             Else
                                                                 ' Any other result moves the next check a month
                                                                 ' ahead. For example, a dismissal on 15 January sets
                                                                 ' 15 February.
                                                                 My.Settings.NextVersionCheck = Today.AddMonths(1)
                                                             End If
                                                             ' Save persists the new date, so the user setting
                                                             ' outlives the current session.
                                                             My.Settings.Save()
                                                         End If
                                                     Catch ex As Exception
                                                         GeneralTrace.Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                End If
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub Server_OnAgentLicensingExceptionReceived(sender As Object, e As AgentLicensingExceptionEventArgs) Handles API.AgentLicensingExceptionReceived
        Try
            ' Starts empty and gains one localized line, ending in a newline, for each license the
            ' event reports as unavailable. If preview and queue are both missing, it holds two
            ' lines; if all four are available, it stays empty.
            Dim message As String = String.Empty
            With e
                If Not .PredictiveLicenseAvailable Then
                    message &= Localizer.Localize("NoPredictiveLicense") & Environment.NewLine
                End If
                If Not .PreviewLicenseAvailable Then
                    message &= Localizer.Localize("NoPreviewLicense") & Environment.NewLine
                End If
                If Not .QueueLicenseAvailable Then
                    message &= Localizer.Localize("NoQueueLicense") & Environment.NewLine
                End If
                If Not .SupervisorLicenseAvailable Then
                    message &= Localizer.Localize("NoSupervisorLicense") & Environment.NewLine
                End If
            End With

            SnapIn.BeginInvokeIfRequired(Sub()
                                         End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub Server_OnPowerdialerTest(sender As Object, e As PowerDialerTestResultEventArgs) Handles API.PowerDialerTestResultReceived

        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                         End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#Region "Node Declarations"
    ''' <summary>
    ''' WithEvents lets other methods of this class bind to these fields with Handles clauses. Each
    ''' form-based node is paired with a FormViewDescription that supplies its result view.
    ''' </summary>
    Private WithEvents ContactClassFiltersNodeFormView As ScopeNode
    Private WithEvents ContactClassFiltersNodeFormList As FormViewDescription
    Private WithEvents ContactClassesNodeFormView As ScopeNode
    Private WithEvents ContactClassesNodeFormList As FormViewDescription
    Private WithEvents CrystalReportsNodeFormView As ScopeNode
    Private WithEvents CrystalReportsNodeFormList As FormViewDescription
    Private WithEvents ActivitiesNodeFormView As ScopeNode
    Private WithEvents ActivitiesNodeFormList As FormViewDescription
    Private WithEvents ClosedAlarmsNodeFormView As ScopeNode
    Private WithEvents ClosedAlarmsNodeFormList As FormViewDescription
    Private WithEvents ActiveAlarmsNodeFormView As ScopeNode
    Private WithEvents ActiveAlarmsNodeFormList As FormViewDescription
    Private WithEvents AlarmSeveritiesNodeFormView As ScopeNode
    Private WithEvents AlarmSeveritiesNodeFormList As FormViewDescription
    Private WithEvents PerformanceIndicatorsNodeFormView As ScopeNode
    Private WithEvents PerformanceIndicatorsNodeFormList As FormViewDescription
    Private WithEvents WallboardsNodeFormView As ScopeNode
    Private WithEvents WallboardsNodeFormList As FormViewDescription
    Private WithEvents WallboardDisplaysNodeFormView As ScopeNode
    Private WithEvents WallboardDisplaysNodeFormList As FormViewDescription
    Private WithEvents BoilerPlatesNodeFormView As ScopeNode
    Private WithEvents BoilerPlatesFormViewList As FormViewDescription
    Private WithEvents SpellCheckerDictionariesNodeFormView As ScopeNode
    Private WithEvents SpellCheckerDictionariesFormViewList As FormViewDescription
    ''' <summary>
    ''' From here on the nodes are paired with MmcListViewDescription fields, so their result panes
    ''' are list views rather than forms.
    ''' </summary>
    Private WithEvents UserNode As ScopeNode
    Private WithEvents UserList As MmcListViewDescription
    Private WithEvents AgentProfileNode As ScopeNode
    Private WithEvents AgentProfileList As MmcListViewDescription
    Private WithEvents UserProfileNode As ScopeNode
    Private WithEvents UserProfileList As MmcListViewDescription
    Private WithEvents CampaignProfileNode As ScopeNode
    Private WithEvents CampaignProfileList As MmcListViewDescription
    Private WithEvents GroupNode As ScopeNode
    Private WithEvents GroupList As MmcListViewDescription
    Private WithEvents SkillConfigurationNode As ScopeNode
    Private WithEvents SkillConfigurationList As MmcListViewDescription
    Private WithEvents AgentProfilesConfigurationNode As ScopeNode
    Private WithEvents AgentProfilesConfigurationList As MmcListViewDescription
    Private WithEvents SkillConstraintNode As ScopeNode
    Private WithEvents SkillConstraintList As MmcListViewDescription
    Private WithEvents CampaignConfigurationNode As ScopeNode
    Private WithEvents CampaignConfigurationList As MmcListViewDescription
    Private WithEvents SkillMonitoring As ScopeNode
    Private WithEvents SkillMonitoringList As MmcListViewDescription
    Private WithEvents PerformanceMonitoringNode As ScopeNode
    ''' <summary>
    ''' AlarmList is the list description that belongs to PerformanceMonitoringNode, even though the
    ''' two names do not match.
    ''' </summary>
    Private WithEvents AlarmList As MmcListViewDescription
    Private WithEvents AlarmConfigurationNode As ScopeNode
    Private WithEvents AlarmConfigurationList As MmcListViewDescription

    ''' <summary>
    ''' These three nodes have no paired view description.
    ''' </summary>
    Private WithEvents GlobalElementsNode As ScopeNode
    Private WithEvents GDPRElementsNode As ScopeNode
    Private WithEvents WallboardConfigurationNode As ScopeNode
    ''' <summary>
    ''' The report, ticket and personal-data nodes return to the form-view pairing used at the top
    ''' of the region.
    ''' </summary>
    Private WithEvents ReportDesignerNodeFormView As ScopeNode
    Private WithEvents ReportDesignerNodeFormViewList As FormViewDescription
    Private WithEvents ReportsNodeFormView As ScopeNode
    Private WithEvents ReportsNodeFormList As FormViewDescription
    Private WithEvents TicketFindAndExportNodeFormView As ScopeNode
    Private WithEvents TicketFindAndExportNodeFormList As FormViewDescription
    Private WithEvents PersonalDataNodeFormView As ScopeNode
    Private WithEvents PersonalDataNodeFormList As FormViewDescription

#End Region

End Class
