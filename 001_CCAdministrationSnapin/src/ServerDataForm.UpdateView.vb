' Fills the server configuration form from the configuration that AdminAPI holds, and does so
' once, guarded by the ViewUpdated flag. The settings are read into SC and copied into their
' editors, with defaults for sizes, durations and server names that are missing or out of range.
' The method also loads skills, languages and agents from AdminAPI and rebuilds the PBX cluster
' table. It then clears the change flag and runs the form's profile and activity update methods.
' Errors in the first block of settings are logged and loading carries on; other errors are logged
' and end the method.
Imports System.Drawing.Printing
Imports System.Text.RegularExpressions
Imports wellevex.Localization
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraTab
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.EMail
Imports wellevex.Serializer
Imports VellaTo.ControlExtensions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralMessaging
Imports myCCControls
Imports OEMSettings
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions

Partial Public Class ServerDataForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub _UpdateView()
        Dim SC As Struct_ServerConfiguration
        Try
            ' The flag is set before any work, so a later call does nothing even if this run fails
            ' partway through.
            If ViewUpdated Then Exit Sub
            ViewUpdated = True
            SC = AdminAPI.ServerConfiguration
            With SC

                Try
                    ' Each server shows the peer's identifier in the other side's label and its
                    ' own licensing identifier in its own label. Any other server type leaves both
                    ' labels unchanged.
                    If AdminAPI.ServerConfiguration.ServerType = wellevex.ServerType.Master Then
                        StandbySystemIDLabelControl.Text = Localizer.Localize("StandbyID") + ": " + Localizer.Localize(AdminAPI.ServerConfiguration.PeerSystemIdentifier.ToString())
                        MasterSystemIDLabelControl.Text = Localizer.Localize("MasterID") + ": " + Localizer.Localize((CType(AdminAPI, wellevex.Client.ClientAPI)).Licensing.SystemIdentifier.ToString())
                    ElseIf AdminAPI.ServerConfiguration.ServerType = wellevex.ServerType.Standby Then
                        MasterSystemIDLabelControl.Text = Localizer.Localize("MasterID") + ": " + Localizer.Localize(AdminAPI.ServerConfiguration.PeerSystemIdentifier.ToString())
                        StandbySystemIDLabelControl.Text = Localizer.Localize("StandbyID") + ": " + Localizer.Localize((CType(AdminAPI, wellevex.Client.ClientAPI)).Licensing.SystemIdentifier.ToString())
                        ' A standby server loses the Standby tab.
                        ConfigTabs.TabPages.Remove(StandbyTAB)
                    End If

                    ' If Templates is Nothing, the null-conditional makes each mapping Nothing
                    ' instead of throwing.
                    WebChatAutoAnswereBoilerPlateMappingControl.Mapping = .Templates?.GetMapping(ChannelType.WebChat)
                    EMailAutoAnswereBoilerPlateMappingControl.Mapping = .Templates?.GetMapping(ChannelType.Email)
                    FaxAutoAnswereBoilerPlateMappingControl.Mapping = .Templates?.GetMapping(ChannelType.Fax)

                    ReportLocationTextEdit.Text = .ReportLocation
                    ReportExportFileTemplateTextEdit.Text = .ReportFileNameTemplate
                    RecordingFileLocationTextEdit.Text = .RecordingFileLocation
                    RecordingFileTemplateTextEdit.Text = .RecordingFileNameTemplate
                    SNMPIDEB.Text = .SnmpId.ToString()
                    EMailPreviewSizeTextEdit.Text = .EMailPreviewSize.ToString()
                    TicketTAGTextEdit.Text = .TicketTAG
                    RejectOutboundCallOnPreviewTimeoutCheckEdit.Checked = .RejectOutboundCallOnPreviewTimeout

                    WebChatMaxTemplateSizeEB.Text = .WebChatMaxTemplateSize.ToString

                    MaxMailSizeEB.Text = .MaxMailSize.ToString
                    MaxPrivateQueueTimeEdit.EditTimeSpan = .MaxPrivateQueueTime
                    AlarmEMailRichEdit.HtmlText = .AlarmEMailBody
                    AlarmEMailSubjectEditControl.EditValue = .AlarmEMailSubject

                    SNMPLocationEB.Text = .SNMPLocation
                    SNMPContactEB.Text = .SNMPContact
                    SNMPCommunityEB.Text = .SNMPComunity
                    SNMPPortEB.Text = .SNMPPort
                    SNMPServerEB.Text = .SNMPServer
                    SNMPVersionCB.SelectedItem = .SNMPVersion

                    TraceSettingsControl.TraceSettings = .TraceSettings

                    CAPSEB.EditValue = .MaxCallGenerationRate
                    MaintenanceCalendar.Culture = CurrentCulture
                    MaintenanceCalendar.Schedule = .DataBaseMaintenanceTime
                    ' Template sizes of 1000 or below are replaced with 100000 in SC before
                    ' display, so 0 or 500 shows as 100000, while 1001 is kept.
                    If .FaxMaxTemplateSize <= 1000 Then .FaxMaxTemplateSize = 100000
                    If .EMailMaxTemplateSize <= 1000 Then .EMailMaxTemplateSize = 100000
                    FaxMaxTemplateSizeEB.EditValue = .FaxMaxTemplateSize
                    EMailMaxTemplateSizeEB.EditValue = .EMailMaxTemplateSize

                    AdminErrorUpdateTimerErrorTimeSpanEdit.EditTimeSpan = .AdminSeverityUpdateTime.Error
                    AdminErrorUpdateTimerWarningTimeSpanEdit.EditTimeSpan = .AdminSeverityUpdateTime.Warning
                    AdminErrorUpdateTimerInfoTimeSpanEdit.EditTimeSpan = .AdminSeverityUpdateTime.Info

                    Dim CH As CheckEdit
                    ' Each RegexOptions member is matched to a check box named "RegOption" plus
                    ' the member name in the regular-expression tab. If a box is missing, CType
                    ' yields Nothing and setting Checked throws. The catch below then logs the
                    ' error, and the remaining options are left as they were.
                    For Each o As RegexOptions In [Enum].GetValues(GetType(RegexOptions))
                        CH = CType(RegularExpressionTAB.Controls("RegOption" + o.ToString), CheckEdit)
                        ' The None box is checked only when no option bit is set at all, because
                        ' any nonzero RegOptions converts to True.
                        If o = RegexOptions.None Then
                            If CInt(.RegOptions) Then
                                CH.Checked = False
                            Else
                                CH.Checked = True
                            End If
                        Else
                            ' A box is checked when all of its member's bits are present. For
                            ' example, RegOptions = 3 (IgnoreCase 1 or Multiline 2) checks both of
                            ' those boxes and leaves None unchecked.
                            CH.Checked = (.RegOptions And o) = o
                        End If
                    Next
                Catch Ex As Exception
                    ' Logging here lets the skill, language, mail and cluster sections below still
                    ' load after a failure above.
                    AdminTrace.Error(Ex)
                End Try

                ' The skill and language lists are assigned here, before their Filters are
                ' assigned further down.
                MailSkillFilter.Skills = AdminAPI.GetFilteredSkills(False, False)
                FaxSkillFilter.Skills = AdminAPI.GetFilteredSkills(False, False)

                MailLanguageFilter.Languages = AdminAPI.GetAllLanguages()
                FaxLanguageFilter.Languages = AdminAPI.GetAllLanguages()

                EMailAttachedHeaderData.AttachedHeaderData = .EMailConfiguration.HeaderAttachedDataFilter
                FaxAttachedHeaderData.AttachedHeaderData = .FaxConfiguration.HeaderAttachedDataFilter

                EMailAttachedDataFilter.Filters = .EMailConfiguration.AttachedDataFilter.Data
                FAXAttachedDataFilter.Filters = .FaxConfiguration.AttachedDataFilter.Data

                EMailSettings.SMTPSettings = .EMailConfiguration.SMTPServer
                EMailSettings.POPSettings = .EMailConfiguration.POPServer
                EMailSettings.SmtpSenderMailboxAddress = .EMailConfiguration.SMTPServer.GetSMTPSenderMailAddress()
                MailLanguageFilter.Filters = .EMailConfiguration.LanguageFilter.Data
                MailSkillFilter.Filters = .EMailConfiguration.SkillFilter.Data
                FaxSettings.SMTPSettings = .FaxConfiguration.SMTPServer
                FaxSettings.POPSettings = .FaxConfiguration.POPServer
                FaxSettings.SmtpSenderMailboxAddress = .FaxConfiguration.SMTPServer.GetSMTPSenderMailAddress()
                FaxLanguageFilter.Filters = .FaxConfiguration.LanguageFilter.Data
                FaxSkillFilter.Filters = .FaxConfiguration.SkillFilter.Data

                BannedContacts.Filters = .BannedNumbers

                DatabaseLBL.Text = Localizer.Localize("DatabaseName") + " " + .DatabaseName + " :: " + Localizer.Localize("DatabaseServer") + " " + .DatabaseServer
                UseBestCB.Checked = .UseBest
                BreakReaktivateCB.Checked = .BreakReactivate

                ' A missing master or standby name falls back to the current server. If both are
                ' missing, both fields show the same host.
                If .MasterServer Is Nothing Then .MasterServer = AdminAPI.ServerName
                If .StandbyServer Is Nothing Then .StandbyServer = AdminAPI.ServerName
                MasterEB.EditValue = .MasterServer
                StandbyEB.EditValue = .StandbyServer

                ' The sync group is enabled only when HostsEqual returns exactly TriState.False.
                ' Equal hosts and any undetermined result keep it disabled.
                SyncGroupBox.Enabled = HostsEqual(MasterEB.EditValue, StandbyEB.EditValue) = TriState.False
                MasterExternalAddress.EditValue = .MasterServerAlternativeAddress
                StandbyExternalAddress.EditValue = .StandbyServerAlternativeAddress

                Text = Localizer.Localize("ServerConfig") + ": " + AdminAPI.ServerName

                ' A Nothing script is shown as an empty editor.
                DefaultScriptEdit.Text = If(.DefaultScript Is Nothing, "", .DefaultScript)

                VersionLabel.Text = Localizer.Localize("Version") + ": " + .Version + " " + Localizer.Localize("Serialnumber") + ": " + .SerialNumber

                ' The wrap-up limit is stored in seconds, so 90 becomes 00:01:30. Negative values
                ' are shown as zero.
                If .MaxManualWrapupTime >= 0 Then
                    MaxManulaWrapupTimeEB.EditTimeSpan = New TimeSpan(0, 0, .MaxManualWrapupTime)
                Else
                    MaxManulaWrapupTimeEB.EditTimeSpan = TimeSpan.Zero
                End If

                ServerStateLBL.Text = Localizer.Localize("ServerUptime") + ": " + .StartTime.ToString
                LoggedInAgents.Text = Localizer.Localize("AgentsLoggedin") + ": " + CStr(.LoggedinUsers)
                ConfiguredAgents.Text = Localizer.Localize("AgentsTotal") + ": " + CStr(.PBXUsers)

                ' The pause threshold is also in seconds. Zero or negative values are shown as
                ' TimeSpan.Zero.
                If .AgentReleaseAtPauseToLongThreshold > 0 Then
                    AgentReleaseAtPauseToLongValue.EditTimeSpan = New TimeSpan(0, 0, .AgentReleaseAtPauseToLongThreshold)
                Else
                    AgentReleaseAtPauseToLongValue.EditTimeSpan = TimeSpan.Zero
                End If

                UseAgentPauseAtNoPickCB.Checked = .UseAgentPauseAtNoPick
                UseAgentLogoutAtNoPickCB.Checked = .UseAgentLogoutAtNoPick
                UseAgentReleaseAtPauseToLong.Checked = .UseAgentReleaseAtPauseToLong
                UseForceAgentLogoutAtNoActivityCB.Checked = .UseForceAgentLogoutAtNoActivity
                If .UseAgentLogoutAtNoPick Then
                    AgentPauseNoPickThresholdValue.Text = .AgentNoPickThreshold.ToString
                Else
                    AgentPauseNoPickThresholdValue.Text = .AgentNoPickThreshold.ToString
                End If

                PowerDialerUseWindowsAccount.Checked = .PowerDialerConnectAsWindowsUser
                ' Logon details are visible only while the Windows-account option is unchecked.
                LogonInfoGB.Visible = PowerDialerUseWindowsAccount.Checked = False
                PowerDialerPasswordValue.Text = .PowerDialerPassword
                LogonToWrapupCB.Checked = .LogonToWrapup
                HistogramCumulationPointsValue.Text = MakeCumulationPointString(.HistogramBins)

                ' A statistics length of zero or less is shown as a 12-hour default.
                If .StatisticsMaxTotalWidth.TotalSeconds > 0 Then
                    HistogramLengthValue.EditTimeSpan = .StatisticsMaxTotalWidth
                Else
                    HistogramLengthValue.EditTimeSpan = New TimeSpan(12, 0, 0)
                End If
                ' An entry width of zero or less is shown as a 15-minute default.
                If .StatisticsEntryWidth.TotalSeconds > 0 Then
                    HistogramWidthValue.EditTimeSpan = .StatisticsEntryWidth
                Else
                    HistogramWidthValue.EditTimeSpan = New TimeSpan(0, 15, 0)
                End If

                ' ClusterTableUpdateAllowed stays False while the table is rebuilt and is set back
                ' to True only after the agent list is loaded.
                ClusterTableUpdateAllowed = False
                ' The table is cleared first, so a configuration with no cluster members leaves
                ' the grid empty instead of keeping old rows.
                ClusterTable.Rows.Clear()
                If Not .PBXClusterMembers Is Nothing AndAlso .PBXClusterMembers.Count > 0 Then
                    For Each Member In .PBXClusterMembers
                        ' Each cluster member becomes one row, with its columns copied field by
                        ' field.
                        Dim R As DataRow = ClusterTable.NewRow
                        R.Item("Offset") = Member.Offset
                        R.Item("PBXServer") = Member.PBXServer
                        R.Item("PBXStandby") = Member.PBXStandby
                        R.Item("PBXUsername") = Member.PBXUsername
                        R.Item("PBXPassword") = Member.PBXPassword
                        R.Item("PBXType") = Member.PBXType
                        R.Item("UseForDialer") = Member.UseForDialer
                        R.Item("DTMFMode") = Member.DTMFMode
                        ClusterTable.Rows.Add(R)
                        ' The focus request looks up the row by its PBXServer value, not by row
                        ' index. If two members share a server name, FindRowByValue finds the same
                        ' row for both.
                        BeginInvokeIfRequired(Me, Sub()
                                                      ClusterView.FocusedRowHandle = ClusterView.DataController.FindRowByValue(ClusterView.Columns("PBXServer"), R.Item("PBXServer"))
                                                  End Sub)
                    Next
                    ' AcceptChanges marks the loaded rows as Unchanged, so they do not appear as
                    ' added rows.
                    ClusterTable.AcceptChanges()
                End If
                ' The grid is refreshed in both cases, so an emptied table is shown as well.
                PBXClusterServerGrid.RefreshDataSource()

                For Each Col As GridColumn In ClusterView.Columns
                    ' Only the PBXPassword column gets a masked editor, which shows each character
                    ' as '*'.
                    If Col.FieldName = "PBXPassword" Then Col.ColumnEdit = New RepositoryItemTextEdit() With {.PasswordChar = "*"c}
                Next
            End With

            SC = Nothing
            ' Clearing the dropdown ignores any error, so a failure here does not stop the agent
            ' load below.
            Try : PowerDialerUser.Properties.Items.Clear() : Catch : End Try
            Try
                ' Agents are added only when AdminAPI and its Agents collection exist and are
                ' non-empty. Errors are swallowed.
                If AdminAPI IsNot Nothing AndAlso AdminAPI.Agents IsNot Nothing AndAlso AdminAPI.Agents.Count > 0 Then
                    PowerDialerUser.Properties.Items.AddRange(AdminAPI.Agents)
                End If
            Catch : End Try

            Try
                ' Save is enabled before the selection, so it stays enabled even if the lookup
                ' below throws.
                BTNSave.Enabled = True
                ' The dropdown selects the first agent whose Name equals the configured
                ' PowerDialerUser. If none matches, FirstOrDefault gives Nothing and the selection
                ' is cleared.
                PowerDialerUser.SelectedItem = AdminAPI.Agents.Values.Where(Function(A) A.Name = AdminAPI.ServerConfiguration.PowerDialerUser).FirstOrDefault
            Catch
            End Try


            ClusterTableUpdateAllowed = True
            ' The change flag is cleared only after every control has been filled, so the form
            ' starts out unmodified.
            _hasChanges = False

            ' These follow-up updates run only after all controls are filled and
            ' ClusterTableUpdateAllowed is True again.
            ApplyProfile()
            UpdateCheckedData()
            UpdateOnActivities()
            UpdateLogonToActivityVisibility()
            InitSpecialActivitiesGrid()
        Catch Ex As Exception
            ' An error outside the first block is logged and ends the method; ViewUpdated stays
            ' True.
            AdminTrace.Error(Ex)
        End Try
    End Sub
End Class
