' Writes the server settings edited on this form back to the administration API, and keeps a few
' dependent controls in step. The constructor stores the AdminAPI, builds the designer controls
' and then hands the API to the trace, e-mail, fax and maintenance-calendar editors. BTNSave_Click
' may ask the user to confirm merging master and standby, clears CancelClicked and calls SaveData.
' SaveData reads each editor into the server configuration, rebuilds the special-activity and PBX
' cluster lists from their tables, and sends everything in a single request. The no-pick pause and
' logout boxes exclude each other and show or hide their threshold editors through
' UpdateCheckedData, while AddLicenceBTN_Click opens a LicenseManager on the same API.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex
Imports System.Math
Imports System.Text.RegularExpressions
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Agent
Imports System.Net.Sockets
Imports VellaTo.SNMP
Imports CCAdministrationSnapin.GeneralControlFunctions
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports myCCControls
Imports VellaTo
Imports wellevex.Licensing


Partial Public Class ServerDataForm


    ''' <summary>
    ''' SaveData reads the Activity, SkipInEscalation and Use columns of every row here; the field
    ''' is ReadOnly, so the rows may change but the table object itself is never replaced.
    ''' </summary>
    Private ReadOnly SpecialActivitiesTable As New DataTable

    ''' <summary>
    ''' Grid cell editors for PBX type, DTMF mode and dialer use; WithEvents lets Handles clauses
    ''' attach to their events.
    ''' </summary>
    Private WithEvents PbxTypeEdit As New RepositoryItemComboBox
    Private WithEvents DTMFEdit As New RepositoryItemComboBox
    Private WithEvents UseForDialerEdit As New RepositoryItemCheckEdit

    ''' <summary>
    ''' The state flags are set before InitializeComponent, so handlers that run while the controls
    ''' are being built already see CancelClicked False, FillingColorScheme True and cluster-table
    ''' updates blocked.
    ''' </summary>
    Public Sub New(API As wellevex.AdminAPI)
        CancelClicked = False
        FillingColorScheme = True
        ClusterTableUpdateAllowed = False
        ViewUpdated = False
        ShowCount = 0
        ScriptCompiler = New wellevex.Agent.ScriptCompiler()

        ' AdminAPI is assigned before InitForm, and each sub-control gets the API only after
        ' InitializeComponent has created it; any exception is logged and swallowed, so a failure
        ' leaves the form partly set up instead of stopping construction.
        Try
            ClusterTableUpdateAllowed = False
            AdminAPI = API
            InitializeComponent()
            Me.TraceSettingsControl.Server = API
            InitForm()
            EMailSettings.API = API
            EMailSettings.isMainSetting = True
            FaxSettings.API = API
            FaxSettings.isMainSetting = True
            MaintenanceCalendar.Culture = GeneralFunctions.CurrentCulture
            MaintenanceCalendar.API = AdminAPI
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies every control value into the server configuration and sends it with
    ''' Request_Admin_Set_ServerData. When CancelClicked is set, nothing is written or sent, but
    ''' _hasChanges is still reset. Errors are logged and passed on, so the caller keeps the
    ''' form open with its edits.
    ''' </summary>
    Private Sub SaveData()
        ' Filled only inside the branch that runs when the form was not cancelled.
        Dim ServerConfiguration As Struct_ServerConfiguration

        Try
            If Not CancelClicked Then

                ' Every assignment below goes into this configuration, and nothing reaches the
                ' server until the single request at the end of the branch.
                ServerConfiguration = AdminAPI.ServerConfiguration

                'SAVE MediaData
                ServerConfiguration.RecordingFileLocation = RecordingFileLocationTextEdit.Text
                ServerConfiguration.RecordingFileNameTemplate = RecordingFileTemplateTextEdit.Text
                ServerConfiguration.ReportFileNameTemplate = ReportExportFileTemplateTextEdit.Text
                ' Each channel (web chat, e-mail, fax) gets the mapping from its own auto-answer
                ' control.
                ServerConfiguration.Templates.AddChannelMapping(ChannelType.WebChat, WebChatAutoAnswereBoilerPlateMappingControl.Mapping)
                ServerConfiguration.Templates.AddChannelMapping(ChannelType.EMail, EMailAutoAnswereBoilerPlateMappingControl.Mapping)
                ServerConfiguration.Templates.AddChannelMapping(ChannelType.FAX, FaxAutoAnswereBoilerPlateMappingControl.Mapping)

                ServerConfiguration.ReportLocation = ReportLocationTextEdit.Text
                ServerConfiguration.SnmpId = SNMPIDEB.Text

                ServerConfiguration.EMailPreviewSize = EMailPreviewSizeTextEdit.Text
                ' A null or empty tag is replaced by MYCC with a warning, so the stored ticket tag
                ' is never empty.
                If String.IsNullOrEmpty(TicketTAGTextEdit.Text) Then
                    VellaTo.GeneralTrace.Trace.Warning("Ticket Tag is an empty string. Default tag (MYCC) will be used!")
                    ServerConfiguration.TicketTAG = "MYCC"
                Else
                    ServerConfiguration.TicketTAG = TicketTAGTextEdit.Text
                End If
                ServerConfiguration.RejectOutboundCallOnPreviewTimeout = RejectOutboundCallOnPreviewTimeoutCheckEdit.Checked

                ServerConfiguration.MasterServerAlternativeAddress = MasterExternalAddress.EditValue
                ServerConfiguration.StandbyServerAlternativeAddress = StandbyExternalAddress.EditValue


                ' The handling list is cleared and then rebuilt from the table; SkipInEscalation
                ' is written onto each activity before it is added, and the Use column becomes the
                ' value stored with it.
                ServerConfiguration.SpecialActivitiesHandling.Clear()
                For Each SpecialData As DataRow In SpecialActivitiesTable.Rows
                    Dim Act As Struct_Activity = CType(SpecialData("Activity"), Struct_Activity)
                    Act.SkipInEscalation = CBool(SpecialData("SkipInEscalation"))
                    ServerConfiguration.SpecialActivitiesHandling.TryAdd(Act, CBool(SpecialData("Use")))
                Next

                ' Integer.TryParse writes 0 into the target when the text is not a whole number,
                ' so invalid input stores 0 rather than the previous value; the same holds for the
                ' other TryParse calls below.
                Integer.TryParse(WebChatMaxTemplateSizeEB.Text, ServerConfiguration.WebChatMaxTemplateSize)

                ServerConfiguration.WebChatDefaultLanguage = WebChatDefaultLanguageCombo.SelectedItem
                ServerConfiguration.WebChatDefaultSkill = WebChatDefaultSkillCombo.SelectedItem

                Integer.TryParse(MaxMailSizeEB.EditValue, ServerConfiguration.MaxMailSize)
                ServerConfiguration.MaxPrivateQueueTime = MaxPrivateQueueTimeEdit.EditTimeSpan
                ServerConfiguration.AlarmEMailBody = AlarmEMailRichEdit.HtmlText
                ServerConfiguration.AlarmEMailSubject = AlarmEMailSubjectEditControl.EditValue
                ServerConfiguration.SNMPContact = SNMPContactEB.EditValue
                ServerConfiguration.SNMPLocation = SNMPLocationEB.EditValue
                ' An empty community falls back to public and an empty port to 162, the standard
                ' SNMP trap port.
                ServerConfiguration.SNMPComunity = IIf(String.IsNullOrEmpty(SNMPCommunityEB.Text), "public", SNMPCommunityEB.Text).ToString
                ServerConfiguration.SNMPPort = IIf(String.IsNullOrEmpty(SNMPPortEB.Text), "162", SNMPPortEB.Text)
                ServerConfiguration.SNMPServer = SNMPServerEB.Text
                ' When no version is selected, SNMPVersion.V2 is stored.
                ServerConfiguration.SNMPVersion = IIf(SNMPVersionCB.SelectedItem IsNot Nothing, SNMPVersionCB.SelectedItem, SNMPVersion.V2)

                'SAVE Tracelevel and masks
                ServerConfiguration.TraceSettings = TraceSettingsControl.TraceSettings

                Integer.TryParse(CAPSEB.EditValue, ServerConfiguration.MaxCallGenerationRate)
                ServerConfiguration.DataBaseMaintenanceTime = MaintenanceCalendar.Schedule

                Integer.TryParse(FaxMaxTemplateSizeEB.EditValue, ServerConfiguration.FaxMaxTemplateSize)
                Integer.TryParse(EMailMaxTemplateSizeEB.EditValue, ServerConfiguration.EMailMaxTemplateSize)

                'Limitierung



                If ServerConfiguration.FaxMaxTemplateSize <= 1000 Then
                    ServerConfiguration.FaxMaxTemplateSize = 100000
                End If
                If ServerConfiguration.EMailMaxTemplateSize <= 1000 Then
                    ServerConfiguration.EMailMaxTemplateSize = 100000
                End If

                'Admin Update Time ERROR >> WARNING >> INFO
                ServerConfiguration.AdminSeverityUpdateTime.Error = AdminErrorUpdateTimerErrorTimeSpanEdit.EditTimeSpan
                ServerConfiguration.AdminSeverityUpdateTime.Warning = AdminErrorUpdateTimerWarningTimeSpanEdit.EditTimeSpan
                ServerConfiguration.AdminSeverityUpdateTime.Info = AdminErrorUpdateTimerInfoTimeSpanEdit.EditTimeSpan

                ' Reset to None first, so an option unchecked since the last save is dropped.
                ServerConfiguration.RegOptions = RegexOptions.None

                Try
                    ' Each RegexOptions member is looked up as a check box named RegOption plus
                    ' the member name, for example RegOptionIgnoreCase, and checked ones are ORed
                    ' in. If a control is missing, the lookup gives Nothing and the Checked access
                    ' throws; the error is logged, the loop stops there, and the options gathered
                    ' so far are kept.
                    For Each Opt As RegexOptions In [Enum].GetValues(GetType(RegexOptions))
                        Dim RegOption As CheckEdit = RegularExpressionTAB.Controls("RegOption" & Opt.ToString)
                        If RegOption.Checked Then
                            ServerConfiguration.RegOptions = (ServerConfiguration.RegOptions Or Opt)
                        End If
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                ' Guarantees PBXClusterMembers is a list rather than Nothing before the cluster
                ' rows are collected.
                If ServerConfiguration.PBXClusterMembers Is Nothing Then ServerConfiguration.PBXClusterMembers = New List(Of Struct_PBXClusterMember)

                ServerConfiguration.EMailConfiguration.AttachedDataFilter.Data = EMailAttachedDataFilter.Filters
                ServerConfiguration.FaxConfiguration.AttachedDataFilter.Data = FAXAttachedDataFilter.Filters
                ServerConfiguration.EMailConfiguration.HeaderAttachedDataFilter = EMailAttachedHeaderData.AttachedHeaderData
                ServerConfiguration.FaxConfiguration.HeaderAttachedDataFilter = FaxAttachedHeaderData.AttachedHeaderData

                ' A default language or skill is stored only when the combo holds an item of the
                ' expected structure type; no selection, or an item of any other type, sets that
                ' default to Nothing.
                If EMailDefaultLanguageCombo.SelectedItem IsNot Nothing AndAlso TypeOf EMailDefaultLanguageCombo.SelectedItem Is Struct_Language Then
                    ServerConfiguration.DefaultLanguageEMail = EMailDefaultLanguageCombo.SelectedItem
                Else
                    ServerConfiguration.DefaultLanguageEMail = Nothing
                End If
                If FaxDefaultLanguageCombo.SelectedItem IsNot Nothing AndAlso TypeOf FaxDefaultLanguageCombo.SelectedItem Is Struct_Language Then
                    ServerConfiguration.DefaultLanguageFAX = FaxDefaultLanguageCombo.SelectedItem
                Else
                    ServerConfiguration.DefaultLanguageFAX = Nothing
                End If
                If EMailDefaultSkillCombo.SelectedItem IsNot Nothing AndAlso TypeOf EMailDefaultSkillCombo.SelectedItem Is Struct_Skill Then
                    ServerConfiguration.DefaultSkillEMail = EMailDefaultSkillCombo.SelectedItem
                Else
                    ServerConfiguration.DefaultSkillEMail = Nothing
                End If
                If FaxDefaultSkillCombo.SelectedItem IsNot Nothing AndAlso TypeOf FaxDefaultSkillCombo.SelectedItem Is Struct_Skill Then
                    ServerConfiguration.DefaultSkillFAX = FaxDefaultSkillCombo.SelectedItem
                Else
                    ServerConfiguration.DefaultSkillFAX = Nothing
                End If

                ' The member list is rebuilt from ClusterTable on every save. Rows marked Deleted
                ' or Detached are skipped, and a row whose PBXServer is null adds no member.
                AdminAPI.ServerConfiguration.PBXClusterMembers.Clear()
                For Each ClusterEntry As DataRow In ClusterTable.Rows

                    If Not ClusterEntry.RowState = DataRowState.Deleted And Not ClusterEntry.RowState = DataRowState.Detached Then
                        Dim Member As New Struct_PBXClusterMember()
                        With Member

                            ' Offset is converted with CLng before any null check, so every live
                            ' row must carry a value in this column.
                            .Offset = CLng(ClusterEntry("Offset"))

                            If Not IsDBNull(ClusterEntry("PBXServer")) Then
                                .PBXServer = CStr(ClusterEntry("PBXServer"))
                                If Not IsDBNull(ClusterEntry("PBXStandby")) Then
                                    .PBXStandby = CStr(ClusterEntry("PBXStandby"))
                                    ' HostsEqual returns a TriState: True means the same host and
                                    ' UseDefault means a name could not be resolved. In both cases
                                    ' the standby is blanked, so a member never lists its own
                                    ' server as its standby, and the unresolved case is also
                                    ' logged.
                                    Dim ClusterHostIsTheSame = GeneralFunctions.HostsEqual(.PBXServer, .PBXStandby)
                                    If ClusterHostIsTheSame = TriState.True OrElse ClusterHostIsTheSame = TriState.UseDefault Then
                                        .PBXStandby = String.Empty
                                    End If
                                    If (ClusterHostIsTheSame = TriState.UseDefault) Then
                                        GeneralTrace.Trace.Warning("Can not resolve ", .PBXServer, " or ", CStr(ClusterEntry("PBXStandby")), " or both")
                                    End If
                                End If

                                If Not IsDBNull(ClusterEntry("PBXPassword")) Then
                                    .PBXPassword = ClusterEntry("PBXPassword")
                                End If

                                If Not IsDBNull(ClusterEntry("PBXUsername")) Then
                                    .PBXUsername = ClusterEntry("PBXUsername")
                                End If

                                ' Missing PBX type, dialer flag and DTMF mode fall back to Avaya,
                                ' False and RFC2833.
                                If Not IsDBNull(ClusterEntry("PBXType")) Then
                                    .PBXType = CInt(ClusterEntry("PBXType"))
                                Else
                                    .PBXType = PbxType.Avaya
                                End If

                                If Not IsDBNull(ClusterEntry("UseForDialer")) Then
                                    .UseForDialer = CBool(ClusterEntry("UseForDialer"))
                                Else
                                    .UseForDialer = False
                                End If

                                If Not IsDBNull(ClusterEntry("DTMFMode")) Then
                                    .DTMFMode = CInt(ClusterEntry("DTMFMode"))
                                Else
                                    .DTMFMode = DTMFMode.RFC2833
                                End If

                                AdminAPI.ServerConfiguration.PBXClusterMembers.Add(Member)
                            End If
                        End With
                    End If
                Next


                'BANNED NUMBERS
                ServerConfiguration.BannedNumbers = BannedContacts.Filters

                ' The SMTP settings object is assigned first, and then its sender name and address
                ' are overwritten from the mailbox address control; the CType requires that
                ' property to hold a MimeKit.MailboxAddress. The fax block below follows the same
                ' order.
                ServerConfiguration.EMailConfiguration.SMTPServer = EMailSettings.SMTPSettings
                ServerConfiguration.EMailConfiguration.SMTPServer.SenderDisplayName = CType(EMailSettings.SmtpSenderMailboxAddress, MimeKit.MailboxAddress).Name
                ServerConfiguration.EMailConfiguration.SMTPServer.SenderEmail = EMailSettings.SmtpSenderMailboxAddress.Address
                ServerConfiguration.EMailConfiguration.POPServer = EMailSettings.POPSettings
                ServerConfiguration.EMailConfiguration.SkillFilter.Data = MailSkillFilter.Filters
                ServerConfiguration.EMailConfiguration.LanguageFilter.Data = MailLanguageFilter.Filters

                ServerConfiguration.FaxConfiguration.SMTPServer = FaxSettings.SMTPSettings
                ServerConfiguration.FaxConfiguration.SMTPServer.SenderDisplayName = CType(FaxSettings.SmtpSenderMailboxAddress, MimeKit.MailboxAddress).Name
                ServerConfiguration.FaxConfiguration.SMTPServer.SenderEmail = FaxSettings.SmtpSenderMailboxAddress.Address
                ServerConfiguration.FaxConfiguration.POPServer = FaxSettings.POPSettings
                ServerConfiguration.FaxConfiguration.SkillFilter.Data = FaxSkillFilter.Filters
                ServerConfiguration.FaxConfiguration.LanguageFilter.Data = FaxLanguageFilter.Filters

                ServerConfiguration.UseBest = UseBestCB.Checked
                ServerConfiguration.HistogramBins = GeneralFunctions.MakeCumulationPointField(HistogramCumulationPointsValue.Text)
                ' Histogram total length and bin width are both read as TimeSpans from their
                ' editors.
                ServerConfiguration.StatisticsMaxTotalWidth = HistogramLengthValue.EditTimeSpan
                ServerConfiguration.StatisticsEntryWidth = HistogramWidthValue.EditTimeSpan

                ServerConfiguration.LogonToWrapup = LogonToWrapupCB.Checked
                ' With no activity selected, LogonToActivity keeps its current value; otherwise
                ' only the activity ID is stored.
                If LogonToActivityComboBoxEdit.SelectedItem IsNot Nothing Then
                    ServerConfiguration.LogonToActivity = CType(LogonToActivityComboBoxEdit.SelectedItem, Struct_Activity).ID
                End If
                ServerConfiguration.BreakReactivate = BreakReaktivateCB.Checked

                ServerConfiguration.MasterServer = MasterEB.Text
                ServerConfiguration.StandbyServer = StandbyEB.Text
                ' When master and standby are the same host, or either name cannot be resolved,
                ' the standby is set to the master's text, so both fields name one server. The
                ' cluster rule above blanks the standby instead.
                Dim HostIsTheSame = GeneralFunctions.HostsEqual(ServerConfiguration.MasterServer, ServerConfiguration.StandbyServer)
                If HostIsTheSame = TriState.True Or HostIsTheSame = TriState.UseDefault Then ServerConfiguration.StandbyServer = ServerConfiguration.MasterServer

                ' The TimeSpan is stored as seconds; for example, an entry of 2 minutes 30 seconds
                ' becomes 150.
                ServerConfiguration.MaxManualWrapupTime = MaxManulaWrapupTimeEB.EditTimeSpan.TotalSeconds

                ServerConfiguration.DefaultScript = DefaultScriptEdit.Text

                ServerConfiguration.UseAgentPauseAtNoPick = UseAgentPauseAtNoPickCB.Checked
                ServerConfiguration.UseAgentLogoutAtNoPick = UseAgentLogoutAtNoPickCB.Checked
                If Not Integer.TryParse(AgentPauseNoPickThresholdValue.Text, ServerConfiguration.AgentLogoutAtPauseToLongThreshold) Then ServerConfiguration.AgentLogoutAtPauseToLongThreshold = 0

                ' A non-numeric entry leaves the threshold at 0.
                If Not Integer.TryParse(AgentPauseNoPickThresholdValue.Text, ServerConfiguration.AgentNoPickThreshold) Then ServerConfiguration.AgentNoPickThreshold = 0
                ServerConfiguration.UseAgentReleaseAtPauseToLong = UseAgentReleaseAtPauseToLong.Checked
                ' Stored as seconds, the same way as the wrapup time.
                ServerConfiguration.AgentReleaseAtPauseToLongThreshold = AgentReleaseAtPauseToLongValue.EditTimeSpan.TotalSeconds
                ServerConfiguration.UseForceAgentLogoutAtNoActivity = UseForceAgentLogoutAtNoActivityCB.Checked

                ' With the Windows account, user and password are emptied. Otherwise the password
                ' is taken only while a user is selected, and with no user both the account fields
                ' and the Windows flag are cleared.
                ServerConfiguration.PowerDialerConnectAsWindowsUser = PowerDialerUseWindowsAccount.Checked
                If Not PowerDialerUseWindowsAccount.Checked Then
                    If PowerDialerUser.SelectedItem IsNot Nothing Then
                        ServerConfiguration.PowerDialerPassword = PowerDialerPasswordValue.Text

                    Else
                        ServerConfiguration.PowerDialerConnectAsWindowsUser = False
                        ServerConfiguration.PowerDialerUser = ""
                        ServerConfiguration.PowerDialerPassword = ""
                    End If
                Else
                    ServerConfiguration.PowerDialerUser = ""
                    ServerConfiguration.PowerDialerPassword = ""
                End If

                ' Sends the configuration held by AdminAPI in one request. _hasChanges is cleared
                ' only after this returns, so a failed send leaves the form marked as changed.
                AdminAPI.Request_Admin_Set_ServerData(AdminAPI.ServerConfiguration)

            End If
            _hasChanges = False
        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' The prompt compares the saved configuration with the edited text. Only when the stored
    ''' master and standby are known to be different hosts and the edited ones are the same host
    ''' does the MasterStandbyDetach warning appear, and Cancel returns without saving. A UseDefault
    ''' result from an unresolved name skips the prompt.
    ''' </summary>
    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Me.InvokeIfRequired(Sub()
                                Try
                                    If GeneralFunctions.HostsEqual(AdminAPI.ServerConfiguration.MasterServer, AdminAPI.ServerConfiguration.StandbyServer) = TriState.False Then
                                        If GeneralFunctions.HostsEqual(MasterEB.Text, StandbyEB.Text) = TriState.True Then
                                            If XtraMessageBox.Show(wellevex.Localization.Localizer.Localize("MasterStandbyDetach"), wellevex.Localization.Localizer.Localize("Attention"), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                                                Return
                                            End If
                                        End If
                                    End If

                                    ' CancelClicked has to be False here, or SaveData skips
                                    ' everything. Close runs only after SaveData succeeded; a
                                    ' failed save keeps the form open.
                                    CancelClicked = False
                                    ' Marks the form as changed before saving; SaveData clears the
                                    ' flag only on success, so a failed save still counts as
                                    ' unsaved edits.
                                    _hasChanges = True
                                    SaveData()
                                    Me.Close()
                                Catch ex As Exception
                                    AdminTrace.Error(ex)
                                End Try
                            End Sub)
    End Sub

    ''' <summary>
    ''' Checking this box unchecks the logout box, which raises that box's own handler. That handler
    ''' sees its box unchecked and changes nothing further, so the two handlers cannot loop.
    ''' </summary>
    Private Sub UseAgentPauseAtNoPickCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseAgentPauseAtNoPickCB.CheckedChanged
        Try
            _hasChanges = True
            If UseAgentPauseAtNoPickCB.Checked Then
                UseAgentLogoutAtNoPickCB.Checked = False
            End If

            UpdateCheckedData()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Mirror of the pause handler: checking logout unchecks pause, and both paths mark the form
    ''' changed and refresh visibility.
    ''' </summary>
    Private Sub UseAgentLogoutAtNoPickCB_CheckedChanged(sender As Object, e As EventArgs) Handles UseAgentLogoutAtNoPickCB.CheckedChanged
        Try
            _hasChanges = True

            If UseAgentLogoutAtNoPickCB.Checked Then
                UseAgentPauseAtNoPickCB.Checked = False
            End If

            UpdateCheckedData()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs _UpdateCheckedData through BeginInvokeIfRequired, on the form's thread. Errors inside
    ''' the delegate are logged there, because the outer Try cannot catch them if the call is
    ''' queued.
    ''' </summary>
    Private Sub UpdateCheckedData()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _UpdateCheckedData()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _UpdateCheckedData()
        Try
            ' The threshold editor is shown while either no-pick option is on, whereas the
            ' release-threshold editor follows only its own box.
            If UseAgentPauseAtNoPickCB.Checked Or UseAgentLogoutAtNoPickCB.Checked Then
                AgentPauseNoPickThresholdLabel.Visible = True
                AgentPauseNoPickThresholdValue.Visible = True
            Else
                AgentPauseNoPickThresholdLabel.Visible = False
                AgentPauseNoPickThresholdValue.Visible = False
            End If
            AgentReleaseAtPauseToLongLabel.Visible = UseAgentReleaseAtPauseToLong.Checked
            AgentReleaseAtPauseToLongValue.Visible = UseAgentReleaseAtPauseToLong.Checked
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>To add license manager</summary>
    Private WithEvents LicensingManager As LicenseManager

    ''' <summary>
    ''' Each click creates a new LicenseManager and stores it in the WithEvents field; assigning
    ''' that field moves any Handles bindings from the previous instance to the new one.
    ''' </summary>
    Private Sub AddLicenceBTN_Click(sender As Object, e As EventArgs) Handles AddLicenceBTN.Click
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             LicensingManager = New LicenseManager(AdminAPI)
                                             ShowForm(LicensingManager)
                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try

                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
