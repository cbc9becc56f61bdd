' Hosts a print preview for a stored report, with a ribbon whose captions and tooltips are
' localized and a calendar view that can replace the document view. Assigning API checks the
' logged-in administrator's permission profile and resets the view to the document with the
' calendar hidden. Assigning Report trims its name and description, then bindReport loads the
' saved layout bytes into a new myccReport, points its SQL data source at the configured database,
' fills its parameters on the UI thread and shows it in the viewer. bindReport reads
' API.ReportDesigns and API.ServerConfiguration, so API has to be assigned before it runs.
Imports System.IO
Imports VellaTo.ControlExtensions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions
Imports wellevex.Localization
Imports myCCControls

Partial Public Class ReportPrintPreviewControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    Friend WithEvents DocumentViewer As DevExpress.XtraPrinting.Preview.DocumentViewer
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents SaveReportRibbonPageGroup As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents NavigationRibbonPageGroup As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents ZoomRibbonPageGroup As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents BackgroundRibbonPageGroup As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup7 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup8 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents RibbonStatusBar1 As DevExpress.XtraBars.Ribbon.RibbonStatusBar
    Friend WithEvents RenderScheduler As myCCControls.CalendarControl_ReportRendering
    Friend WithEvents SchedulerBarCheckItem As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents PrintPreviewRibbonPage As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPage
    Friend WithEvents PrintPreviewRibbonPageGroup2 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup3 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents PrintPreviewRibbonPageGroup4 As DevExpress.XtraPrinting.Preview.PrintPreviewRibbonPageGroup
    Friend WithEvents SaveReportAsBarButtonItem As DevExpress.XtraBars.BarButtonItem

    ''' <summary>
    ''' Shared by every catch block in the class, so a failure is logged and the control keeps
    ''' running instead of throwing.
    ''' </summary>
    Public Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AdminTraceFacility, wellevex.Tracing.TraceSwitches.AdminTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' Starts True and is cleared once a non-Nothing report is assigned; assigning Nothing later
    ''' does not set it back.
    ''' </summary>
    Dim isNew As Boolean = True

    Public Sub New()
        InitializeComponent()
        ' The calendar control takes the UI culture of the thread that builds the control, before
        ' setUI localizes the ribbon.
        Me.RenderScheduler.Culture = System.Threading.Thread.CurrentThread.CurrentUICulture
        setUI()
    End Sub

    ''' <summary>
    ''' Resource keys are built from each ribbon item's command name, so captions follow the command
    ''' rather than the designer text. Designer items read from LocalizationReportDesigner and
    ''' preview items from LocalizationDataPrinting.
    ''' </summary>
    Private Sub setUI()
        Me.SchedulerBarCheckItem.Caption = Localizer.Localize("Calendar")
        Try
            For Each itm As Object In Me.RibbonControl1.Items
                ' Each item has its own Try, so one failed lookup is logged and the loop goes on
                ' to the next item.
                Try
                    If TypeOf itm Is DevExpress.XtraReports.UserDesigner.CommandBarItem Then
                        ' For a command named Zoom the key is
                        ' ReportStringId.RibbonXRDesign_Zoom_Caption; if ResourceManager has no
                        ' entry, GetString returns Nothing and the caption is set to that.
                        CType(itm, DevExpress.XtraReports.UserDesigner.CommandBarItem).Caption = Global.ReportDesigner.My.Resources.LocalizationReportDesigner.ResourceManager.GetString($"ReportStringId.RibbonXRDesign_{CType(itm, DevExpress.XtraReports.UserDesigner.CommandBarItem).Command.ToString()}_Caption")

                        ' The tooltip is built new from a title entry (_STipTitle) and a content
                        ' entry (_STipContent) and replaces any SuperTip the designer set.
                        Dim superTooltip = New DevExpress.Utils.SuperToolTip()
                        Dim superToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
                        superToolTipTitleItem.Text = Global.ReportDesigner.My.Resources.LocalizationReportDesigner.ResourceManager.GetString($"ReportStringId.RibbonXRDesign_{CType(itm, DevExpress.XtraReports.UserDesigner.CommandBarItem).Command.ToString()}_STipTitle")
                        Dim toolTipItem = New DevExpress.Utils.ToolTipItem()
                        toolTipItem.Text = Global.ReportDesigner.My.Resources.LocalizationReportDesigner.ResourceManager.GetString($"ReportStringId.RibbonXRDesign_{CType(itm, DevExpress.XtraReports.UserDesigner.CommandBarItem).Command.ToString()}_STipContent")

                        superTooltip.Items.Add(superToolTipTitleItem)
                        superTooltip.Items.Add(toolTipItem)

                        CType(itm, DevExpress.XtraReports.UserDesigner.CommandBarItem).SuperTip = superTooltip
                    End If

                    ' Checked separately from the designer case, so an item that matched both
                    ' types would get both sets of text, the preview text last.
                    If TypeOf itm Is DevExpress.XtraPrinting.Preview.PrintPreviewBarItem Then
                        CType(itm, DevExpress.XtraPrinting.Preview.PrintPreviewBarItem).Caption = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString($"PreviewStringId.RibbonPreview_{CType(itm, DevExpress.XtraPrinting.Preview.PrintPreviewBarItem).Command.ToString()}_Caption")

                        Dim superTooltip = New DevExpress.Utils.SuperToolTip()
                        Dim superToolTipTitleItem = New DevExpress.Utils.ToolTipTitleItem()
                        superToolTipTitleItem.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString($"PreviewStringId.RibbonPreview_{CType(itm, DevExpress.XtraPrinting.Preview.PrintPreviewBarItem).Command.ToString()}_STipTitle")
                        Dim toolTipItem = New DevExpress.Utils.ToolTipItem()
                        toolTipItem.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString($"PreviewStringId.RibbonPreview_{CType(itm, DevExpress.XtraPrinting.Preview.PrintPreviewBarItem).Command.ToString()}_STipContent")

                        superTooltip.Items.Add(superToolTipTitleItem)
                        superTooltip.Items.Add(toolTipItem)

                        CType(itm, DevExpress.XtraPrinting.Preview.PrintPreviewBarItem).SuperTip = superTooltip
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Next


            ' Group and page titles take fixed keys instead of command-derived ones; the outer Try
            ' means a failure here skips every title after it.
            Me.SaveReportRibbonPageGroup.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_Document")

            Me.PrintPreviewRibbonPageGroup2.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_Print")

            Me.PrintPreviewRibbonPageGroup3.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_PageSetup_STipTitle")

            Me.PrintPreviewRibbonPageGroup4.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Navigation")

            Me.ZoomRibbonPageGroup.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Zoom")

            Me.BackgroundRibbonPageGroup.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Background")

            Me.PrintPreviewRibbonPageGroup8.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Close")

            Me.PrintPreviewRibbonPageGroup7.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Export")

            Me.PrintPreviewRibbonPage.Text = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.RibbonPreview_PageGroup_Document")

            Me.SaveReportAsBarButtonItem.Caption = Global.ReportDesigner.My.Resources.LocalizationDataPrinting.ResourceManager.GetString("PreviewStringId.SaveDlg_Title")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#Region "API"

    Private WithEvents myccReport As myccReport
    Private WithEvents _API As wellevex.AdminAPI
    ''' <summary>
    ''' Setting API also passes it on to the current myccReport and, on the UI thread, applies the
    ''' permission profile and resets the view.
    ''' </summary>
    Public Property API As wellevex.AdminAPI
        Get
            Return _API
        End Get
        Set(value As wellevex.AdminAPI)
            _API = value
            myccReport.API = API
            InvokeIfRequired(Me, Sub()
                                     applyProfile()
                                     RenderScheduler.Dock = DockStyle.Fill
                                     DocumentViewer.Dock = DockStyle.Fill
                                     ' The view always restarts on the document: the calendar
                                     ' toggle is unchecked and the scheduler hidden, whatever was
                                     ' shown before.
                                     SchedulerBarCheckItem.Checked = False
                                     RenderScheduler.Visible = False
                                     DocumentViewer.Visible = True
                                     RenderScheduler.Dock = DockStyle.Fill
                                     DocumentViewer.Dock = DockStyle.Fill

                                     ' Compares the public permission field, not the profile: with
                                     ' Read, the calendar toggle and the save group are hidden for
                                     ' good, so a read-only user can neither edit schedules nor
                                     ' save the report.
                                     If permission = VellaTo.Permissions.Base.Permission.Read Then
                                         SchedulerBarCheckItem.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                                         RenderScheduler.Visible = False
                                         SaveReportRibbonPageGroup.Visible = False
                                     End If
                                 End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Set from outside the class; applyProfile and the API setter read it but never write it.
    ''' </summary>
    Public permission As VellaTo.Permissions.Base.Permission
    ''' <summary>
    ''' The profile only decides whether the scheduler's permissions are assigned; in both branches
    ''' the value handed over wraps the permission field. If neither the ACD nor the Campaign report
    ''' permission is Full or Read, nothing is changed.
    ''' </summary>
    Private Sub applyProfile()
        Try
            ' Or evaluates both profile lookups every time, so Full in either area is enough for
            ' the first branch.
            If _
                API.LoggedinAdministrator.PermissionProfile.BestACDPermission(VellaTo.Permissions.Base.ACD_PermissionElement.Report) = VellaTo.Permissions.Base.Permission.Full Or _
                    API.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(VellaTo.Permissions.Base.Campaign_PermissionElement.Report) = VellaTo.Permissions.Base.Permission.Full Then
                Me.RenderScheduler.Permissions = New VellaTo.Permissions.Permission() With {.Permission = permission}
            ElseIf _
                API.LoggedinAdministrator.PermissionProfile.BestACDPermission(VellaTo.Permissions.Base.ACD_PermissionElement.Report) = VellaTo.Permissions.Base.Permission.Read Or _
                    API.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(VellaTo.Permissions.Base.Campaign_PermissionElement.Report) = VellaTo.Permissions.Base.Permission.Read Then
                ' In the Read case the scheduler is first put into its Full control state and then
                ' given the permission field, the same as the Full case.
                CTRHelpers.SetControlState(Me.RenderScheduler, VellaTo.Permissions.Base.Permission.Full)
                Me.RenderScheduler.Permissions = New VellaTo.Permissions.Permission() With {.Permission = permission}
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region


#Region "Struct_Report"
    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so the report is set only at
    ''' run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Report As Struct_Report
        Get
            Return _Report
        End Get
        Set(value As Struct_Report)
            _Report = value
            ' A name of "  Sales  " becomes "Sales"; an empty or Nothing name becomes the
            ' localized "NewReport". An empty description becomes String.Empty.
            If value IsNot Nothing Then
                isNew = False
                Report.Name = If(Not String.IsNullOrEmpty(Report.Name), Report.Name.Trim(), Localizer.Localize("NewReport"))
                Report.Description = If(Not String.IsNullOrEmpty(Report.Description), Report.Description.Trim(), String.Empty)
            End If
            ' bindReport runs on every assignment of a report and builds a fresh myccReport each
            ' time; Nothing only clears the property.
            If value IsNot Nothing Then bindReport()
        End Set
    End Property

    Private _Report As Struct_Report
    ''' <summary>
    ''' Replaces the previous myccReport, so parameters and data source are rebuilt from the stored
    ''' design on every call.
    ''' </summary>
    Private Sub bindReport()
        myccReport = New myccReport()
        ' The design is found by the report's DesignID turned into a string and holds the layout
        ' as a byte array.
        Dim design As Struct_ReportDesign = API.ReportDesigns.TryGetValue(Report.DesignID.ToString)
        Dim streamData() As Byte = design.Design
        Dim micro As New System.IO.MemoryStream(streamData) 'convert byte to MemoryStream 

        ' Rewinds the stream so LoadLayout reads the layout from its first byte.
        micro.Position = 0
        Me.myccReport.LoadLayout(micro)

        ' The loaded layout's data source is used as a SqlDataSource; its connection is replaced
        ' with the configured server and database, using SQL Server authentication, whatever
        ' connection was saved in the layout.
        Dim sqlDataSourceMain As DevExpress.DataAccess.Sql.SqlDataSource = myccReport.DataSource
        sqlDataSourceMain.ConnectionParameters = New DevExpress.DataAccess.ConnectionParameters.MsSqlConnectionParameters(
          API.ServerConfiguration.DatabaseServer, API.ServerConfiguration.DatabaseName, "myContactCenterReport",
          "<database-password>", DevExpress.DataAccess.ConnectionParameters.MsSqlAuthorizationType.SqlServer)

        ' The parameter presets run on the UI thread and in this order, presetParameters first;
        ' the caption then shows the localized word Report and the report's name.
        InvokeIfRequired(Me, Sub()
                                 myccReport.presetParameters()
                                 myccReport.setSkillParameters()
                                 myccReport.setLanguageParameters()
                                 myccReport.setAgentParameters()
                                 myccReport.setConversationTypeParameters()
                                 myccReport.setTimeGroupBaseParameters()
                                 myccReport.setCultureParameters()
                                 Me.Text = Localizer.Localize("Report") & ": " & myccReport.Name
                             End Sub)
        ' Runs after the presets and before the viewer gets the report, so the document is built
        ' with those parameter values.
        loadParameters()
        Me.DocumentViewer.DocumentSource = myccReport
        ' The calendar is given the report's auto-run schedule last, after the document is in the
        ' viewer.
        Me.RenderScheduler.Schedule = Report.AutoRunCalendar
    End Sub

#End Region

End Class
