' Shows the administrator's Crystal Reports in a grid list view that is bound directly to the
' AdminAPI report collection. Reports can be opened, deleted and added through the right-click
' menu, a double click and the Delete key. The popup and Delete key handlers fill
' ContextMenu_SelectedReports, and executeMenuClick then acts on that list by tag, so the list
' must be filled before a tag runs. Which menu entries appear depends on the logged-in
' administrator's best ACD or campaign report permission. On_Show binds the grid once and
' subscribes to collection events that repaint rows, and OnShutdown removes those subscriptions.
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports Microsoft.ManagementConsole
Imports wellevex.Localization
Imports wellevex.Localization.Localizer
Imports IconManager
Imports wellevex.AdminAPI.AdminAPIExtensions

Public Class CrystalReportsListViewSnapin
    Inherits ListViewSnapin

    Sub New()
        MyBase.New()
        ' Only Name and Description are offered as supported fields for this view.
        SupportedFields = New String() {"Name", "Description"}
    End Sub


#Region ":: CONTEXT MENU HANDLER"
    ''' <summary>
    ''' Holds the reports the next menu command acts on. It is rebuilt on each row popup and on each
    ''' Delete key press, and the popup path adds no duplicates.
    ''' </summary>
    Private ContextMenu_SelectedReports As New List(Of Struct_CrystalReport)
    ''' <summary>
    ''' Holds the report of the row the menu was last opened on; the Properties, Delete and Show
    ''' entries are added only when it is set.
    ''' </summary>
    Private ReportFiredContext As Struct_CrystalReport = Nothing

#Region ":: POPUP MENU LOGIC"
    ''' <summary>
    ''' Fills the unbound icon column. e.ListSourceRowIndex indexes the report collection directly
    ''' because On_Show binds the grid to that same collection. A failed lookup is traced, and the
    ''' cell then gets no icon.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        ' https://www.devexpress.com/WindowsForms/Documentation/ComponentsAndLibraries/XtraGrid/FindingExamples/CellContent/UnboundColumns/IconsinaGridDataCell.xml?v=20.1
        Try
            Dim R As Struct_CrystalReport = AdminAPI.CrystalReports(e.ListSourceRowIndex)
            e.Value = BitmapManager.GetImage(R, IconSize.Small)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The tag is upper-cased, so a tag such as "property" still matches the upper-case cases
        ' in executeMenuClick.
        executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString.ToUpper)
    End Sub
    ''' <summary>
    ''' Runs the command named by Tag once for each report in ContextMenu_SelectedReports. PROPERTY
    ''' and DELETE are each handed to SnapIn.BeginInvokeIfRequired per report, so three selected
    ''' reports give three forms or three separate confirmation dialogs. ADD is handled once after
    ''' the loop, whatever the selection is, and it also runs when the list is empty.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        ':: OPEN DIALOG
        Try
            For Each R In ContextMenu_SelectedReports
                Select Case Tag
                    Case "PROPERTY".ToUpper
                        MyBase.SnapIn.BeginInvokeIfRequired(Sub()
                                                                Try
                                                                    Dim f As New CrystalReportForm(AdminAPI)
                                                                    f.IsNew = False
                                                                    f.crystalReport = R
                                                                    ShowForm(f)

                                                                Catch ex As Exception
                                                                    GeneralTrace.Trace.Error(ex)
                                                                End Try
                                                            End Sub)
                    Case "DELETE".ToUpper
                        MyBase.SnapIn.BeginInvokeIfRequired(Sub()
                                                                Try
                                                                    Dim dialog As New SaveForm(AdminAPI)
                                                                    dialog.InfoText.Text = Localize("ReportDelete") & Environment.NewLine & R.Name
                                                                    dialog.Text = Localize("ReportDelete")
                                                                    ' Only an OK result sends the delete request.
                                                                    ' Cancelling skips this report alone, and the
                                                                    ' remaining reports still get their own dialogs.
                                                                    Dim res As DialogResult = ShowDialog(dialog)
                                                                    If res <> DialogResult.OK Then Return
                                                                    AdminAPI.Request_Admin_Delete_CrystalReport(R)
                                                                Catch ex As Exception
                                                                    GeneralTrace.Trace.Error(ex)
                                                                End Try
                                                            End Sub)
                End Select
            Next
            ':: ADD ITEM
            If Tag = "ADD".ToUpper Then Menu_New_ItemClick(Me, Nothing)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Left empty, so cells are drawn with the grid's default painting.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs)
        'https://www.devexpress.com/WindowsForms/Documentation/ComponentsAndLibraries/XtraGrid/FindingExamples/HowToCreateThumbnailsUsingCustomDrawingOfATableView.xml?v=18.1
    End Sub

    ''' <summary>
    ''' Rebuilds the right-click menu. Full report permission on ACD or campaign gives Properties,
    ''' Delete and Add, while Read gives only Show, which opens the same form as Properties. Full is
    ''' tested first, so an administrator with Full on one side and Read on the other gets the Full
    ''' entries.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            Dim hInfo As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ' The list is cleared before the hit test is used, so a click outside any row leaves
            ' no reports for a later command.
            ContextMenu_SelectedReports.Clear()
            ContextMenu = e.Menu

            ':: SELECT ROW -> REPAIR RIGHTMOUSE CLICKED BEFORE LEFT CLICK
            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle)

            ' Menu entries are replaced only when the click lands on a row; anywhere else the menu
            ' from e.Menu is left unchanged.
            If hInfo.InRow Then
                If Not ContextMenu Is Nothing Then ContextMenu.Items.Clear()
                '::::: SELECTED ROWS :::::
                Try
                    ' Row handles are converted to data source indexes because sorting or
                    ' filtering can make the visible order differ from the collection order. The
                    ' clicked row goes first in the list, followed by the other selected rows that
                    ' are not already in it.
                    ReportFiredContext = AdminAPI.CrystalReports(Me.ListViewControl.GetDataSourceRowIndex(hInfo.RowHandle))
                    ContextMenu_SelectedReports.Add(ReportFiredContext)
                    Dim selection As Integer() = Me.ListViewControl.GetSelectedRows
                    For Each SR In selection
                        Dim R As Struct_CrystalReport = AdminAPI.CrystalReports(Me.ListViewControl.GetDataSourceRowIndex(SR))
                        If Not ContextMenu_SelectedReports.Contains(R) Then ContextMenu_SelectedReports.Add(R)
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                If Not ReportFiredContext Is Nothing Then
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Full Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Edit, ControlState.GRAY, IconSize.Small))
                        AddContextMenuEntry(ContextMenu, Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Agents, ControlState.RED, IconSize.Small))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Read Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Read Then
                        AddContextMenuEntry(ContextMenu, Localize("Show"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Edit, ControlState.GREENyellow, IconSize.Small))
                    End If
                End If

                ''::::: ADMIN MENÜ -> NEW ITEM :::::
                If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Full Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Full Then
                    ' The Add entry needs no particular report, so it appears whenever the click
                    ' was on a row and Full permission exists.
                    AddContextMenuEntry(ContextMenu, Localize("Add"), "ADD", True, SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.Reports, ElementSelectionState.Unselected))
                End If

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A double left click opens the clicked row's report in edit mode (IsNew = False); all other
    ''' clicks are ignored.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        Try
            If e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left Then
                Dim ind As Integer = Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim S As Struct_CrystalReport = AdminAPI.CrystalReports(ind)
                MyBase.SnapIn.BeginInvokeIfRequired(Sub()
                                                        Try
                                                            Dim f As New CrystalReportForm(AdminAPI)
                                                            f.IsNew = False
                                                            f.crystalReport = S
                                                            ShowForm(f)

                                                        Catch ex As Exception
                                                            GeneralTrace.Trace.Error(ex)
                                                        End Try
                                                    End Sub)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region
#End Region


#Region ":: OVERRIDE BASE CLASS"
    Protected Friend Overloads Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    ''' <summary>
    ''' Binds the grid only on the first show, so the four collection handlers are attached once
    ''' even when the view is shown repeatedly. Reset, add and remove repaint the whole grid, while
    ''' a changed value repaints just its own row.
    ''' </summary>
    Protected Friend Overloads Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.CrystalReports
            AddHandler AdminAPI.CrystalReports.Reset, AddressOf CountChanged
            AddHandler AdminAPI.CrystalReports.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.CrystalReports.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.CrystalReports.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.CrystalReports.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.CrystalReports.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.CrystalReports.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.CrystalReports.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Ignores a changed report that is no longer in the collection. Otherwise its collection index
    ''' is mapped to a row handle, only that row is repainted, and then UIRefreshWaiter is
    ''' signalled.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of Struct_CrystalReport))
        If AdminAPI.CrystalReports.Contains(e.Value) Then
            Me.ListViewControl.RepaintRow(Me.ListViewControl.GetRowHandle(AdminAPI.CrystalReports.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub
    Private Sub CountChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overloads Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the shared report collection the grid is bound to, so no reports from the lost
        ' connection stay listed.
        AdminAPI.CrystalReports.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As System.EventArgs)

    End Sub

#End Region
#Region ":: CONTEXT MENÜ:: ITEMS"
    WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
    ''' <summary>
    ''' Adds the Add item to the view's popup menu only for administrators with Full report
    ''' permission on ACD or campaign; both Caption and Name get the localized text.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Full Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Full Then
            Menu_New.Caption = Localize("Add")
            Menu_New.Name = Localize("Add")
            Menu_New.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.Reports, ElementSelectionState.Unselected)
            AddContextMenuItem(Menu_New)
        End If
    End Sub
    ''' <summary>
    ''' Opens an empty report form (IsNew = True). executeMenuClick also calls this method, passing
    ''' Nothing as the event args, which this handler does not read. An exception thrown by the
    ''' queue call itself is caught and not traced.
    ''' </summary>
    Private Sub Menu_New_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            MyBase.SnapIn.BeginInvokeIfRequired(Sub()
                                                    Try
                                                        Dim f As New CrystalReportForm(AdminAPI) With {.IsNew = True}
                                                        ShowForm(f)

                                                    Catch ex As Exception
                                                        GeneralTrace.Trace.Error(ex)
                                                    End Try
                                                End Sub)
        Catch ex As Exception
        End Try
    End Sub
#End Region
#Region ":: FILTEREVENTS"
    ''' <summary>
    ''' The decision depends on the administrator and not on the row: every row is visible exactly
    ''' when the best ACD or campaign report permission equals Read.
    ''' </summary>
    Protected Friend Overloads Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As RowFilterEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Read Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Read Then
            e.Visible = True
        Else
            e.Visible = False
        End If
    End Sub
    Protected Friend Overloads Overrides Sub OnColumnFilterChanged()

    End Sub
#End Region
#Region ":: HOTKEY HANDLING"
    ''' <summary>
    ''' On the Delete key, collects the report of every selected row and then reuses the DELETE path
    ''' of executeMenuClick, so each report still gets its own confirmation. Without Full report
    ''' permission the key does nothing.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As System.Object, e As System.EventArgs) Handles Me.DelPressed
        Try
            ContextMenu_SelectedReports.Clear()
            '::::: SELECTED ROWS :::::
            For Each SR In Me.GetSelectedRowHandles
                Dim R As Struct_CrystalReport = AdminAPI.CrystalReports(Me.ListViewControl.GetDataSourceRowIndex(SR))
                ContextMenu_SelectedReports.Add(R)
            Next
            '::::: CALL CONTEXTMENU PROCEDURE :::::
            If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACD_PermissionElement.Report) = Permission.Full Or AdminAPI.LoggedinAdministrator.PermissionProfile.BestCampaignPermission(Campaign_PermissionElement.Report) = Permission.Full Then
                executeMenuClick("DELETE")
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
