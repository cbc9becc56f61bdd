' Shows the administration API's report collection in a management console grid and lets the
' administrator open, copy or delete reports. The grid is bound to AdminAPI.Reports once, in
' On_Show, and collection events repaint one row or the whole grid until OnShutdown detaches them.
' A right-click and the Delete key each fill ContextMenu_SelectedReports first, and
' executeMenuClick then applies the chosen action to every report in that list. The logged-in
' administrator's best ACD and campaign report permissions decide which menu entries appear and
' whether the report form opens editable or read-only.
Imports CCAdministrationShared
Imports wellevex.Client.GeneralDefinitions
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports VellaTo.Permissions.Base
Imports wellevex.Localization
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging.MessageBase
Imports VellaTo.ACD.Reactions
Imports VellaTo.Scheduler

Public Class ReportListViewSnapin
    Inherits ListViewSnapin

#Region " Private Properties "

    ''' <summary>
    ''' Reports the next menu action applies to; the popup handler and the Delete-key handler
    ''' rebuild it before executeMenuClick reads it.
    ''' </summary>
    Private ContextMenu_SelectedReports As New List(Of Struct_Report)
    ''' <summary>
    ''' Report under the mouse at the last right-click; menu entries are added only when this is
    ''' set.
    ''' </summary>
    Private ReportFiredContext As Struct_Report = Nothing

    ''' <summary>
    ''' e.ListSourceRowIndex already indexes the data source, so it is used on AdminAPI.Reports
    ''' directly, without the row-handle conversion the other handlers need.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim theReport As Struct_Report = AdminAPI.Reports(e.ListSourceRowIndex)

            e.Value = SharedFunctions.BitmapManager.GetImage(theReport, IconManager.IconSize.Small)
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "ContextMenu"

    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' The menu item's Tag holds the action keyword given when the entry was added.
        Call executeMenuClick(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString)
    End Sub

    Private Sub executeMenuClick(ByVal Tag As String)
        Try

            ' Every listed report gets the same action, so deleting three selected reports shows
            ' three separate confirmation dialogs.
            For Each selReport As Struct_Report In Me.ContextMenu_SelectedReports
                Select Case Tag
                    ' The tags set in ListViewControl_PopupMenuShowing are already upper case, so
                    ' ToUpper leaves these literals unchanged.
                    Case "PROPERTY".ToUpper
                        showReport(selReport)
                    Case "DELETE".ToUpper
                        ' The dialog is marshalled to the snap-in's UI thread, and the delete
                        ' request is sent only when the user confirms with OK.
                        Me.SnapIn.BeginInvokeIfRequired(Sub()
                                                            Try
                                                                Dim saveForm As New SaveForm(AdminAPI)
                                                                saveForm.InfoText.Text = Localizer.Localize("ReportDelete") & Environment.NewLine & selReport.Name
                                                                saveForm.Text = Localizer.Localize("ReportDelete")

                                                                Dim Result As DialogResult = SharedFunctions.ShowDialog(saveForm)

                                                                If Result = DialogResult.OK Then
                                                                    AdminAPI.Request_Admin_Delete_Report(selReport.ID)
                                                                End If
                                                            Catch ex As Exception
                                                                VellaTo.GeneralTrace.Trace.Error(ex)
                                                            End Try
                                                        End Sub)
                    Case "COPY"
                        saveReportAsCopy(selReport)
                End Select

            Next


        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new report from the listed fields only, with no ID taken over, and asks the server
    ''' to save it; a report named Daily becomes "(Copy) Daily", with Copy in the localized wording.
    ''' </summary>
    Private Sub saveReportAsCopy(ByVal Design As Struct_Report)

        Dim newReport As New Struct_Report


        With newReport
            .Name = "(" & Localizer.Localize("Copy") & ") " & Design.Name
            .Description = Design.Description
            .AutoRunCalendar = Design.AutoRunCalendar
            .DesignID = Design.DesignID
            .Parameters = Design.Parameters
            .UserName = Design.UserName
        End With

        AdminAPI.Request_Admin_Save_Report(newReport)

    End Sub

    ''' <summary>
    ''' Runs the report form on its own thread with its own message loop, so the call returns at
    ''' once and the form does not block the console UI.
    ''' </summary>
    Private Sub showReport(ByVal Report As Struct_Report)
        Dim newForm As New Threading.Thread(
        Sub()
            Try
                Dim RF As New ReportForm(SharedFunctions.Path)
                With RF
                    ' Editable when either the ACD or the campaign report permission is Full; for
                    ' example ACD Read with campaign Full gives Full, and anything else gives
                    ' Read.
                    .Permission = If(AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Full Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Full, Permission.Full, Permission.Read)
                    .API = AdminAPI
                    .Report = Report

                End With

                Application.Run(RF)
            Catch ex As Exception
                VellaTo.GeneralTrace.Trace.Error(ex)
            End Try
        End Sub)

        ' Apartment state and culture must be set before Start; the culture comes from the
        ' administrator, so the form is formatted and localized for them rather than for the
        ' console process.
        newForm.SetApartmentState(ApartmentState.STA)
        newForm.CurrentCulture = New CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
        newForm.CurrentUICulture = New CultureInfo(AdminAPI.LoggedinAdministrator.Culture)
        newForm.Start()
    End Sub


#End Region


    ''' <summary>
    ''' Replaces raw values with readable text at draw time; the row handle is turned into a data
    ''' source index because sorting and filtering make the two differ.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        Try
            Dim Report As Struct_Report = AdminAPI.Reports(ListViewControl.GetDataSourceRowIndex(e.RowHandle))
            If Report IsNot Nothing Then

                Select Case e.Column.FieldName
                    Case "AutoRunState"
                        e.DisplayText = Localizer.Localize(CType(e.CellValue, AutoRunState))
                    Case "DesignID"
                        ' DesignID is looked up by its string form in the design dictionary, so
                        ' the cell shows the design's name.
                        e.DisplayText = AdminAPI.ReportDesigns.TryGetValue(Report.DesignID.ToString).Name
                    Case "UserName"
                        ' The owner name comes from the administrators or the agents, depending on
                        ' the report type; for any other type the cell keeps its original text.
                        If Report.ReportType = ReportType.Administrator Then
                            e.DisplayText = AdminAPI.Administrators.TryGetValue(Report.OwnerID).Name
                        ElseIf Report.ReportType = ReportType.Supervisor Then
                            e.DisplayText = CType(AdminAPI.Agents.TryGetValue(Report.OwnerID), Struct_Agent).Name
                        End If
                End Select
            End If
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

#Region "Listview"

    ''' <summary>
    ''' Rebuilds the menu on each right-click: the clicked row is selected and its report is listed
    ''' first, then the other selected rows are added once each.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            Dim HitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ContextMenu_SelectedReports.Clear()
            Me.ContextMenu = e.Menu
            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If HitInfo.InRow Then
                ' Entries from a previous popup are removed so they are not shown twice.
                If Me.ContextMenu IsNot Nothing Then CType(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Clear()

                Try
                    ReportFiredContext = AdminAPI.Reports(ListViewControl.GetDataSourceRowIndex(HitInfo.RowHandle))
                    ContextMenu_SelectedReports.Add(ReportFiredContext)
                    Dim RowHandles() As Integer = ListViewControl.GetSelectedRows()
                    For Each selRowHandle As Integer In RowHandles

                        Dim SelLocation As Struct_Report = AdminAPI.Reports(ListViewControl.GetDataSourceRowIndex(selRowHandle))

                        ' The clicked row is also among the selected rows, so Contains stops it
                        ' from being listed a second time.
                        If ContextMenu_SelectedReports.Contains(SelLocation) = False Then ContextMenu_SelectedReports.Add(SelLocation)
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                If ReportFiredContext IsNot Nothing Then
                    ' Full on either ACD or campaign reports gives Properties, Copy and Delete;
                    ' Read on either gives only Show, which opens the same form read-only;
                    ' otherwise no entries are added.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Full Or
                        AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Full Then

                        AddContextMenuEntry(CType(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem), Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Reporting, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Copy"), "COPY", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Copy, IconManager.ElementSelectionState.Unselected))
                        AddContextMenuEntry(CType(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem), Localizer.Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GRAY, IconManager.IconSize.Small))

                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Read Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Read Then
                        AddContextMenuEntry(CType(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem), Localizer.Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Reporting, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                    End If
                End If

            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Only a left double-click opens the report.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            If CType(e, MouseEventArgs).Clicks = 2 And CType(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then

                Dim selectedSourceRow As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim selectedReport As Struct_Report = AdminAPI.Reports(selectedSourceRow)
                showReport(selectedReport)

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Nothing is loaded here; the grid is bound on first show in On_Show.
    ''' </summary>
    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    ''' <summary>
    ''' The DataSource check limits binding and subscription to the first show, so showing the view
    ''' again does not attach the handlers a second time.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.Reports

            AddHandler AdminAPI.Reports.Reset, AddressOf CountChanged
            AddHandler AdminAPI.Reports.ValueAdded, AddressOf CountChanged
            ' A changed report repaints only its own row, while reset, add and remove repaint the
            ' whole grid because row positions can shift.
            AddHandler AdminAPI.Reports.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.Reports.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Reports.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Reports.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Reports.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Reports.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Finally lets the base shutdown run even if detaching a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub
    ''' <summary>
    ''' Reports no longer in the collection are ignored; the row handle is taken from the report's
    ''' index in the collection, and UIRefreshWaiter is signalled after the repaint.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of Struct_Report))
        If AdminAPI.Reports.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.Reports.IndexOf(e.Value)))

            UIRefreshWaiter.Set()
        End If
    End Sub
    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()

    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Emptying the collection on disconnect stops reports from the lost connection being shown
        ' or acted on.
        AdminAPI.Reports.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()
    End Sub

    Public Sub New()
        MyBase.New()

        ' Fields the list view shows as columns; DesignID, UserName and AutoRunState get their
        ' display text in GridView_CustomDrawCell.
        SupportedFields = New String() _
        {
            "Name",
            "Description",
            "DesignID",
            "Culture",
            "UserName",
            "AutoRunState"
        }

    End Sub


    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Rows are visible when the ACD or campaign report permission is Read; the row itself is not
    ''' examined, so the outcome is the same for every report.
    ''' </summary>
    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Read Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Read Then
            e.Visible = True
        Else
            e.Visible = False
        End If
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' The Delete key deletes every selected report with the same per-report confirmation as the
    ''' menu, but only for administrators with Full report permission; otherwise the key does
    ''' nothing.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DelPressed
        Try
            ' Cleared first so reports from an earlier right-click are not deleted along with the
            ' current selection.
            Me.ContextMenu_SelectedReports.Clear()

            For Each selectedrow As Integer In Me.GetSelectedRowHandles
                Dim report As Struct_Report = AdminAPI.Reports(ListViewControl.GetDataSourceRowIndex(selectedrow))
                Me.ContextMenu_SelectedReports.Add(report)
            Next

            If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Full Or
                AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Full Then
                Me.executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
    End Sub


End Class
