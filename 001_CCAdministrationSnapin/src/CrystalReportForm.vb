' Edits one Crystal report definition in a Windows form: it shows the definition's name,
' description, render calendar, theme and culture, imports an .rpt file, previews or renders the
' report through the Reporting control, and sends the edited definition to the admin API on save.
' When the form is shown, it localizes the labels, applies the administrator's permissions and
' fills the culture and skin lists. If a definition was assigned beforehand, it then copies that
' definition into the controls and prepares a preview. The crystalReport property is the shared
' state: the combo box handlers write theme and culture into it as soon as they change, and
' SaveReport copies the remaining controls and any rendered file into it. UI work goes through
' BeginInvokeIfRequired wrappers that call underscore-prefixed worker methods.
Imports CCAdministrationShared.SharedFunctions
Imports CrystalDecisions.CrystalReports.Engine
Imports DevExpress.Skins
Imports VellaTo
Imports myCCControls.CTRHelpers
Imports OEMSettings.ProjectSpecifics

Public Class CrystalReportForm

    Public IsNew As Boolean
    ''' <summary>
    ''' Backing field for crystalReport. It is Nothing until the caller assigns a definition or
    ''' ImportBTN_Click creates one, which is why most handlers check it before use.
    ''' </summary>
    Private m_crystalReport As GeneralDefinitions.Struct_CrystalReport
    ''' <summary>
    ''' Assigned once in the constructor and set to Nothing in FormClosing, so it is only usable
    ''' while the form is open.
    ''' </summary>
    Private WithEvents AdminAPI As wellevex.AdminAPI
    Public Event ReportChanged(ByVal Report As GeneralDefinitions.Struct_CrystalReport)
    Public Event ReportAdded(ByVal Report As GeneralDefinitions.Struct_CrystalReport)
    Dim ReportDocument As ReportDocument

    Private Const ColumnCount As Integer = 1

    ''' <summary>
    ''' Applies a profile to the current instance based on user permissions.
    ''' </summary>
    Private Sub ApplyProfile()
        Try
            ' The outer Try catches a failure of the marshalling call itself. The inner Try
            ' catches failures of the worker, which may run later on the UI thread. Each wrapper
            ' in this class follows the same pattern.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _ApplyProfile()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Internal method that applies a profile based on user permissions.
    ''' </summary>
    Private Sub _ApplyProfile()
        Try
            ' Full on either the ACD or the campaign report permission is checked first and wins.
            ' For example, an administrator with Full on campaigns and Read on ACDs gets the Full
            ' branch. If neither permission is Full or Read, neither branch runs and the controls
            ' keep their designer state.
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(Permissions.Base.ACD_PermissionElement.Report) = Permissions.Base.Permission.Full Or Me.AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Permissions.Base.Campaign_PermissionElement.Report) = Permissions.Base.Permission.Full Then
                OpenHoursCalendar.Permissions = New Permissions.Permission With {.Permission = Permissions.Base.Permission.Full}
            ElseIf Me.AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(Permissions.Base.ACD_PermissionElement.Report) = Permissions.Base.Permission.Read Or Me.AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Permissions.Base.Campaign_PermissionElement.Report) = Permissions.Base.Permission.Read Then
                ' Read-only access disables import and save but keeps Cancel enabled, so the user
                ' can still leave the form.
                ImportBTN.Enabled = False
                BTNSave.Enabled = False
                BTNCancel.Enabled = True

                SetControlState(OpenHoursCalendar, Permissions.Base.Permission.Full)

                OpenHoursCalendar.Permissions = New Permissions.Permission With {.Permission = Permissions.Base.Permission.Read}
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the help request for the current instance.
    ''' </summary>
    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            ' The help location returned by the admin API is opened with the shell's default
            ' handler; a failure to start it is only logged.
            Process.Start(Me.AdminAPI.GetHelpLocation())
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The setter stores the value before calling FillColorScheme, so _FillColorScheme reads the
    ''' new Theme when it chooses the selected skin.
    ''' </summary>
    Property crystalReport() As GeneralDefinitions.Struct_CrystalReport
        Get
            Return m_crystalReport
        End Get
        Set(ByVal Value As GeneralDefinitions.Struct_CrystalReport)
            m_crystalReport = Value
            Try
                FillColorScheme()
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The calendar gets the current culture and the API right after the designer creates it. An
    ''' exception is only logged, so construction still returns a form.
    ''' </summary>
    Sub New(ByVal AdminAPI As wellevex.AdminAPI)
        Try
            Me.AdminAPI = AdminAPI

            InitializeComponent()
            Me.OpenHoursCalendar.Culture = GeneralFunctions.CurrentCulture
            Me.OpenHoursCalendar.API = Me.AdminAPI
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub FillColorScheme()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _FillColorScheme()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    'Fills a ComboBox (ColorschemeCB) with color scheme options with error handling, sorting, and optional selection.

    Private Sub _FillColorScheme()
        Try
            ' Clearing first keeps the list free of duplicates, because both the crystalReport
            ' setter and the Shown handler call this method.
            Me.ColorschemeCB.Properties.Items.Clear()

            ' With Sorted set, the "-" and "BlackAndWhite" entries are placed by sort order, not
            ' at the positions in which they are added.
            Me.ColorschemeCB.Properties.Sorted = True
            Me.ColorschemeCB.Properties.Items.Add("-")
            For Each Skin As SkinContainer In DevExpress.Skins.SkinManager.Default.Skins
                Me.ColorschemeCB.Properties.Items.Add(Skin.SkinName)
            Next
            Me.ColorschemeCB.Properties.Items.Add("BlackAndWhite")
            If crystalReport IsNot Nothing Then
                ' In VB, a Theme of Nothing compares equal to String.Empty, so both Nothing and ""
                ' leave the freshly cleared combo with no selection.
                If crystalReport.Theme <> String.Empty Then
                    Me.ColorschemeCB.SelectedItem = crystalReport.Theme
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    'Saves a report by updating its properties, reading the rendered report file and deleting that file.
    'Saves the report using the Admin API 
    'Handles any exceptions that occur during the save process 

    Private Sub SaveReport()
        Try
            ' SaveReport needs a definition and a culture selection. If crystalReport or
            ' CultureCB.SelectedItem is Nothing, an assignment here throws; the exception is
            ' logged and rethrown, so BTNSave_Click skips Close.
            With crystalReport
                .Name = Me.NameValue.Text
                .Description = Me.DescriptionValue.Text
                .RenderCalendar = OpenHoursCalendar.Schedule
                .Theme = Me.ColorschemeCB.SelectedItem
                .Culture = CType(Me.CultureCB.SelectedItem, CultureInfoItem).Name.ToString
                ' A file at Reporting.GetFileName replaces the serialized report bytes and is then
                ' deleted, so a later save cannot pick it up again. If no such file exists, the
                ' bytes already held (for example, from an import) are kept.
                Dim filename As String = Reporting.GetFileName
                If My.Computer.FileSystem.FileExists(filename) Then
                    .SerializedReportFile = My.Computer.FileSystem.ReadAllBytes(filename)
                    My.Computer.FileSystem.DeleteFile(filename)
                End If
            End With
            ' The definition is sent only after every field has been copied from the controls.
            AdminAPI.Request_Admin_Save_CrystalReport(crystalReport)

        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    'Summary:
    'Handles the click event for the Import button, updating the UI Buttons and importing a report from a file.
    'Imports a report from a file and updates its properties 
    'Hides the create and import buttons and shows the report tab 
    'Handles any errors that occur during the import process. 

    Private Sub ImportBTN_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImportBTN.Click
        Try
            Dim OpenFileDialog As New System.Windows.Forms.OpenFileDialog()
            OpenFileDialog.Filter = "*.rpt|"
            If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Both buttons are hidden and the flags are cleared, so ReportTAB_VisibleChanged
                ' cannot re-show the create button until Reporting_ReportPrepared sets
                ' CreateBTNVisible again.
                Me.BTNCreateReport.Visible = False
                ImportBTN.Visible = False
                CreateBTNVisible = False
                ImportBTNVisible = False
                TabControl.SelectedTabPage = ReportTAB
                ' Assigning through the property also runs FillColorScheme for the new, empty
                ' definition.
                If crystalReport Is Nothing Then
                    crystalReport = New GeneralDefinitions.Struct_CrystalReport
                End If
                ' The whole .rpt file is read into memory and stored on the definition; SaveReport
                ' later sends these bytes unless a rendered file replaces them.
                crystalReport.SerializedReportFile = My.Computer.FileSystem.ReadAllBytes(OpenFileDialog.FileName)
                ' The name defaults to the full path of the chosen file, but only when the user
                ' has not typed one.
                If Me.NameValue.Text = String.Empty Then
                    Me.NameValue.Text = OpenFileDialog.FileName
                End If

                ' The same Reporting setup appears in ReportForm_Shown and BTNCreateReport_Click.
                ' Here the preview is prepared with True, while ReportForm_Shown passes False.
                With Me.Reporting
                    .SkinSearchPath = Path()
                    .AllowedACDs = AdminAPI.AllowedACDs(Permissions.Base.ACD_PermissionElement.Report, True, True)
                    .AllowedAgents = AdminAPI.AllowedAgents
                    .AllowedCampaigns = AdminAPI.AllowedCampaigns(True, True)
                    .AllowedLanguages = AdminAPI.AllowedLanguages(True, True)
                    .ReportCulture = New System.Globalization.CultureInfo(CType(Me.CultureCB.SelectedItem, CultureInfoItem).Name.ToString)
                    .DatabaseServer = AdminAPI.ServerConfiguration.DatabaseServer
                    .DatabaseName = AdminAPI.ServerConfiguration.DatabaseName
                    .Report = crystalReport
                    .PrepareReportPreview(True)
                End With
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ReportForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Because AdminAPI is declared WithEvents, setting it to Nothing also detaches the
        ' handlers bound to its events.
        AdminAPI = Nothing
    End Sub

    ''' <summary>
    ''' CreateBTNVisible remembers whether the create button belongs on the Report tab, so
    ''' ReportTAB_VisibleChanged can restore it when the tab becomes visible.
    ''' </summary>
    Dim CreateBTNVisible As Boolean
    Dim ImportBTNVisible As Boolean
    Private Sub ReportForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' The culture loops below depend on CultureFinder having filled CultureCB first.
            SetUI()
            ApplyProfile()
            CultureFinder()

            ' The create button stays hidden until Reporting_ReportPrepared decides whether a
            ' report is available.
            Me.BTNCreateReport.Visible = False
            FillColorScheme()

            With Reporting.CrystalReportViewer
                .ShowGroupTreeButton = True
                .Zoom(1)
                .ShowRefreshButton = False
            End With
            If crystalReport IsNot Nothing Then
                With crystalReport
                    Me.NameValue.Text = .Name
                    Me.DescriptionValue.Text = .Description
                    ' Only the ACD report permission is tested here. An administrator with Full
                    ' only on campaign reports sees the calendar without the stored schedule
                    ' loaded.
                    If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(Permissions.Base.ACD_PermissionElement.Report) = Permissions.Base.Permission.Full Then
                        OpenHoursCalendar.Culture = GeneralFunctions.CurrentCulture
                        OpenHoursCalendar.Schedule = .RenderCalendar
                    End If
                    ' The stored culture is matched by name. If nothing matches, no item is
                    ' selected and the preview below falls back to "en".
                    For Each cultureItem As CultureInfoItem In Me.CultureCB.Properties.Items
                        If cultureItem.Name = .Culture Then
                            Me.CultureCB.SelectedItem = cultureItem
                            Exit For
                        End If
                    Next
                End With
                With Reporting
                    .SkinSearchPath = Path()
                    .AllowedACDs = AdminAPI.AllowedACDs(Permissions.Base.ACD_PermissionElement.Report, True, True)
                    .AllowedAgents = AdminAPI.AllowedAgents
                    .AllowedCampaigns = AdminAPI.AllowedCampaigns(True, True)
                    .AllowedLanguages = AdminAPI.AllowedLanguages(True, True)
                    If CultureCB.SelectedItem IsNot Nothing Then
                        .ReportCulture = New System.Globalization.CultureInfo(CType(Me.CultureCB.SelectedItem, CultureInfoItem).Name.ToString)
                    Else
                        ' Fallback when the stored culture is not among the supported languages.
                        .ReportCulture = New System.Globalization.CultureInfo("en")
                    End If
                    .DatabaseServer = AdminAPI.ServerConfiguration.DatabaseServer
                    .DatabaseName = AdminAPI.ServerConfiguration.DatabaseName
                    .Report = crystalReport
                    .PrepareReportPreview(False)
                End With
            Else
                ' A new definition defaults to "en". If "en" is not supported, nothing is
                ' selected, and SaveReport will throw until the user picks a culture.
                For Each cultureItem As CultureInfoItem In Me.CultureCB.Properties.Items
                    If cultureItem.Name = "en" Then
                        Me.CultureCB.SelectedItem = cultureItem
                        Exit For
                    End If
                Next
            End If
            If crystalReport IsNot Nothing Then
                ' The title shows the report name only when a definition exists.
                Me.Text = wellevex.Localization.Localizer.Localize("Reports") + " " + crystalReport.Name
            Else
                Me.Text = wellevex.Localization.Localizer.Localize("Reports")
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub SetUI()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _SetUI()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    'Sets user interface texts based on localized strings and handles any errors that may occur during the process.

    Private Sub _SetUI()
        Try
            ColorSchemeLBL.Text = wellevex.Localization.Localizer.Localize("ColorScheme")
            CultureLBL.Text = wellevex.Localization.Localizer.Localize("Language")
            NameLBL.Text = wellevex.Localization.Localizer.Localize("ReportName")
            DescriptionLBL.Text = wellevex.Localization.Localizer.Localize("Description")
            BaseDataTAB.Text = wellevex.Localization.Localizer.Localize("BasicData")
            ReportTAB.Text = wellevex.Localization.Localizer.Localize("Report")
            AutoCreateTAB.Text = wellevex.Localization.Localizer.Localize("AutomaticReportCreation")
            BTNCreateReport.Text = wellevex.Localization.Localizer.Localize("CreateReport")
            ' Cancel and Save are localized from the control itself rather than from a text key.
            BTNCancel.Text = wellevex.Localization.Localizer.Localize(Me.BTNCancel)
            BTNSave.Text = wellevex.Localization.Localizer.Localize(Me.BTNSave)
            ImportBTN.Text = wellevex.Localization.Localizer.Localize("ImportReport")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    'Renders the report with the current settings and properties and handles any errors that occur during the process.

    Private Sub BTNCreateReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCreateReport.Click
        Try

            ' BTNCreateReport is made visible only by Reporting_ReportPrepared when
            ' Reporting.Report is set, so a definition normally exists here. Unlike in
            ' ReportForm_Shown, a missing culture selection falls back to the thread's UI culture,
            ' not "en".
            With Reporting
                .SkinSearchPath = Path()
                .AllowedACDs = AdminAPI.AllowedACDs(Permissions.Base.ACD_PermissionElement.Report, True, True)
                .AllowedAgents = AdminAPI.AllowedAgents
                .AllowedCampaigns = AdminAPI.AllowedCampaigns(True, True)
                .AllowedLanguages = AdminAPI.AllowedLanguages(True, True)
                If CultureCB.SelectedItem IsNot Nothing Then
                    .ReportCulture = New System.Globalization.CultureInfo(CType(Me.CultureCB.SelectedItem, CultureInfoItem).Name.ToString)
                Else
                    .ReportCulture = System.Threading.Thread.CurrentThread.CurrentUICulture
                End If
                .DatabaseServer = AdminAPI.ServerConfiguration.DatabaseServer
                .DatabaseName = AdminAPI.ServerConfiguration.DatabaseName
                .Report = crystalReport
                .RenderReport()
            End With

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub CultureFinder()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _CultureFinder()
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds the culture list from ProjectConstants.SupportedLanguages. Each entry is tried
    ''' separately, so an invalid name is logged and skipped without ending the loop. Items that
    ''' report IsInvariant are left out.
    ''' </summary>
    Private Sub _CultureFinder()
        Try

            Me.CultureCB.Properties.Items.Clear()

            For Each ci As String In ProjectConstants.SupportedLanguages

                Try
                    Dim cci As New CultureInfoItem(ci)
                    If Not cci.IsInvariant Then
                        Me.CultureCB.Properties.Items.Add(cci)
                    End If
                Catch ex As Exception
                    AdminTrace.Error(ci, " not a valid culture", ex)
                End Try

            Next

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Close runs only if SaveReport returns normally. Because SaveReport rethrows, a failed save
    ''' leaves the form open with the user's input intact.
    ''' </summary>
    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try
            SaveReport()
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub BTNCancel_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Closing does not undo the theme and culture that the combo box handlers already wrote
        ' into the crystalReport object.
        Me.Close()
    End Sub

    ''' <summary>
    ''' The culture is written into the definition immediately. If the selection becomes Nothing,
    ''' the Name access throws and the exception is only logged.
    ''' </summary>
    Private Sub CultureCB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CultureCB.SelectedIndexChanged
        Try
            If crystalReport IsNot Nothing Then
                crystalReport.Culture = CType(Me.CultureCB.SelectedItem, CultureInfoItem).Name
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ReportTAB_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReportTAB.VisibleChanged
        Try
            ' The create button shows only when a prepared report exists and the Report tab is the
            ' selected page.
            Me.BTNCreateReport.Visible = CreateBTNVisible AndAlso Me.TabControl.SelectedTabPage Is ReportTAB
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ColorschemeCB_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorschemeCB.SelectedIndexChanged
        Try
            If crystalReport IsNot Nothing Then
                ' The theme is written into the definition as soon as the selection changes,
                ' before any save.
                crystalReport.Theme = Me.ColorschemeCB.SelectedItem
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Reporting_ReportPrepared() Handles Reporting.ReportPrepared
        Try
            ' The create button's visibility follows whether Reporting holds a report, and it is
            ' stored in CreateBTNVisible for later tab switches. The import button, hidden during
            ' an import, is shown again.
            Me.BTNCreateReport.Visible = Not Me.Reporting.Report Is Nothing
            CreateBTNVisible = Me.BTNCreateReport.Visible
            ImportBTNVisible = False
            ImportBTN.Visible = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
End Class
