' Shows the VIP class filters held in AdminAPI.VIPClassFilters as a console list view with an icon
' column, a right-click menu, double-click editing and Delete-key removal. On_Show binds the grid
' to that collection and subscribes to its events so rows repaint as it changes, and OnShutdown
' removes those subscriptions. The right-click popup and the Delete key both fill
' ContextMenu_SelectedVIPClassFilters, which executeMenuClick then walks to open property forms or
' confirm deletions. Every form or dialog is dispatched through SnapIn.BeginInvokeIfRequired. The
' menu entries offered depend on the logged-in administrator's VIPClass_Filters permission.
Option Explicit On
Option Strict On
Imports Microsoft.ManagementConsole
Imports VellaTo
Imports CCAdministrationShared
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports wellevex.Localization

Public Class VIPClassFiltersListViewSnapin
    Inherits ListViewSnapin

    ''' <summary>
    ''' Filters the next menu action applies to. The popup handler and the Delete-key handler clear
    ''' and refill it, and executeMenuClick only reads it, so it always reflects the latest popup or
    ''' key press.
    ''' </summary>
    Private ContextMenu_SelectedVIPClassFilters As List(Of GeneralDefinitions.Struct_VIPClassFilter) = New List(Of GeneralDefinitions.Struct_VIPClassFilter)
    ''' <summary>
    ''' The filter under the pointer when the popup opened. It is set only when the popup is over a
    ''' row, and it decides whether the Properties, Delete or Show entries are offered.
    ''' </summary>
    Private VIPClassFilterFiredContext As GeneralDefinitions.Struct_VIPClassFilter = Nothing

    ''' <summary>
    ''' Bar item added to the list popup by PopupMenu_BeforePopup. Its click opens an empty filter
    ''' form.
    ''' </summary>
    Private WithEvents Menu_New As New BarStaticItem

    ''' <summary>
    ''' Fills the unbound icon column. The filter is looked up by ListSourceRowIndex, a data-source
    ''' index rather than a row handle, so it stays correct when the grid is sorted. If the lookup
    ''' fails, the error is logged and the cell keeps no value.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim VIPClassFilter As GeneralDefinitions.Struct_VIPClassFilter = AdminAPI.VIPClassFilters(e.ListSourceRowIndex)

            e.Value = SharedFunctions.BitmapManager.GetImage(VIPClassFilter, IconManager.IconSize.Small)

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As System.EventArgs)
        ' The tag is upper-cased before dispatch, so it matches the PROPERTY, DELETE and ADD tags
        ' given to the entries in ListViewControl_PopupMenuShowing.
        executeMenuClick(CType(sender, DXMenuItem).Tag.ToString.ToUpper)
    End Sub

    ''' <summary>
    ''' Runs PROPERTY and DELETE once per collected filter, so three selected filters give three
    ''' forms or three confirmations. ADD is handled after the loop and runs once, even if the list
    ''' is empty. An unknown tag does nothing.
    ''' </summary>
    Private Sub executeMenuClick(Tag As String)
        Try
            For Each VIPClassFilter As GeneralDefinitions.Struct_VIPClassFilter In ContextMenu_SelectedVIPClassFilters
                Select Case Tag
                    Case "PROPERTY".ToUpper
                        ' Each lambda captures that iteration's own loop variable, so every queued
                        ' form gets its own filter rather than the last one.
                        SnapIn.BeginInvokeIfRequired(New System.Action(Sub()
                                                                    Try
                                                                        Dim Form As VIPClassFilterForm = New VIPClassFilterForm(AdminAPI) With {.IsNew = False, .VIPClassFilter = VIPClassFilter}
                                                                        SharedFunctions.ShowForm(Form)
                                                                    Catch ex As Exception
                                                                        GeneralTrace.Trace.Error(ex)
                                                                    End Try
                                                                End Sub))

                    Case "DELETE".ToUpper
                        SnapIn.BeginInvokeIfRequired(New System.Action(Sub()
                                                                    Try
                                                                        Dim SaveForm As SaveForm = New SaveForm(AdminAPI)
                                                                        SaveForm.InfoText.Text = Localizer.Localize("VIPClassFilterDelete") & Environment.NewLine & VIPClassFilter.Name
                                                                        SaveForm.Text = Localizer.Localize("VIPClassFilterDelete")
                                                                        ' The delete request is sent only when the dialog
                                                                        ' returns OK. Any other result leaves the filter
                                                                        ' untouched.
                                                                        Select Case SharedFunctions.ShowDialog(SaveForm)
                                                                            Case DialogResult.OK
                                                                                AdminAPI.Request_Admin_Delete_VIPClassFilter(VIPClassFilter)
                                                                            Case Else
                                                                                Exit Sub
                                                                        End Select
                                                                    Catch ex As Exception
                                                                        GeneralTrace.Trace.Error(ex)
                                                                    End Try
                                                                End Sub))
                End Select
            Next
            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)

    End Sub

    ''' <summary>
    ''' Rebuilds the popup for a right-click, recording the affected filters for executeMenuClick.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            Dim hi As GridHitInfo = Me.ListViewControl.CalcHitInfo(e.Point)
            ' Cleared first, so a click outside the rows leaves nothing for an earlier selection
            ' to act on.
            ContextMenu_SelectedVIPClassFilters.Clear()
            Me.ContextMenu = e.Menu
            ' Selects the row under the pointer, so a right-click on an unselected row also marks
            ' it as selected.
            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle)

            ' Entries are rebuilt only over a row. Elsewhere the menu passed in by the grid is
            ' left as it came.
            If hi.InRow = True Then
                If Me.ContextMenu IsNot Nothing Then
                    CType(Me.ContextMenu, DXSubMenuItem).Items.Clear()
                End If

                Try
                    ' The right-clicked filter goes in first, then the other selected rows, with
                    ' Contains preventing a duplicate. For example, right-clicking row 2 while
                    ' rows 1 and 2 are selected gives the list [row 2, row 1].
                    VIPClassFilterFiredContext = AdminAPI.VIPClassFilters(Me.ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
                    ContextMenu_SelectedVIPClassFilters.Add(VIPClassFilterFiredContext)

                    For Each rowhndl In Me.ListViewControl.GetSelectedRows
                        Dim VIPClassFilter As GeneralDefinitions.Struct_VIPClassFilter = AdminAPI.VIPClassFilters(Me.ListViewControl.GetDataSourceRowIndex(rowhndl))
                        If ContextMenu_SelectedVIPClassFilters.Contains(VIPClassFilter) = False Then
                            ContextMenu_SelectedVIPClassFilters.Add(VIPClassFilter)
                        End If
                    Next

                Catch ex As Exception
                    SharedFunctions.AdminTrace.Error(ex)
                End Try

                If VIPClassFilterFiredContext IsNot Nothing Then
                    ' Full permission offers Properties and Delete. Read offers only Show, which
                    ' uses the same PROPERTY tag, so the same form opens. Any other level adds no
                    ' entries for the row.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.VIPClass_Filters) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.VIPClassFilter, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), (Localizer.Localize("Delete")), "DELETE", (SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GRAY, IconManager.IconSize.Small)))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.VIPClass_Filters) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), (Localizer.Localize("Show")), "PROPERTY", (SharedFunctions.BitmapManager.GetImage(ControlTypes.VIPClassFilter, IconManager.ControlState.GRAY, IconManager.IconSize.Small)))
                    End If
                End If

                ' Add is offered only with Full permission and does not depend on which row was
                ' clicked.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.VIPClass_Filters) = Permissions.Base.Permission.Full Then
                    AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.VIPFilter, IconManager.ElementSelectionState.Unselected))
                End If
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the property form only on a left double-click. Both the click count and the button are
    ''' checked.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        Try
            If CType(e, System.Windows.Forms.MouseEventArgs).Clicks = 2 And CType(e, System.Windows.Forms.MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                Dim rowindex = Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim VIPClassFilter As GeneralDefinitions.Struct_VIPClassFilter = AdminAPI.VIPClassFilters(rowindex)
                SnapIn.BeginInvokeIfRequired(New System.Action(Sub()
                                                            Try
                                                                Dim Form As VIPClassFilterForm = New VIPClassFilterForm(AdminAPI) With {.IsNew = False, .VIPClassFilter = VIPClassFilter}
                                                                SharedFunctions.ShowForm(Form)
                                                            Catch ex As Exception
                                                                GeneralTrace.Trace.Error(ex)
                                                            End Try
                                                        End Sub))
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub On_Initialize(ByVal status As AsyncStatus)

    End Sub

    Protected Friend Overrides Sub On_Show()
        ' The Nothing check binds the grid and subscribes the handlers only on the first show, so
        ' repeated shows never attach the handlers twice.
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.VIPClassFilters

            ' Adds, removes and resets change the row count, so they repaint the whole grid.
            ' ValueChanged repaints only the affected row, through Refresh.
            AddHandler AdminAPI.VIPClassFilters.Reset, AddressOf CountChanged
            AddHandler AdminAPI.VIPClassFilters.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.VIPClassFilters.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.VIPClassFilters.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.VIPClassFilters.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.VIPClassFilters.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.VIPClassFilters.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.VIPClassFilters.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' The base shutdown runs even if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints one changed filter's row. IndexOf gives its data-source index, which GetRowHandle
    ''' converts to the grid's row handle. Nothing happens if the filter is no longer in the
    ''' collection.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of GeneralDefinitions.Struct_VIPClassFilter))
        If AdminAPI.VIPClassFilters.Contains(e.Value) Then
            Me.ListViewControl.RepaintRow(Me.ListViewControl.GetRowHandle(AdminAPI.VIPClassFilters.IndexOf(e.Value)))
            ' Signals UIRefreshWaiter only after a row was actually repainted.
            UIRefreshWaiter.[Set]()
        End If
    End Sub

    Private Sub CountChanged(sender As Object, e As EventArgs)
        Me.ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()

    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the shared collection when the connection drops, so the bound grid no longer
        ' shows data from the lost session.
        AdminAPI.VIPClassFilters.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()

    End Sub

    Public Sub New()
        ' The three fields this list view declares as supported.
        Me.SupportedFields = {"Name", "Description", "RegExpression"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' Adds the Add item to the list's bar popup only when the administrator has Full permission on
    ''' VIP class filters.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.VIPClass_Filters) = Permissions.Base.Permission.Full Then
            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.VIPFilter, IconManager.ElementSelectionState.Unselected)
            AddContextMenuItem(Menu_New)
        End If
    End Sub

    ''' <summary>
    ''' Opens a form for a new filter. executeMenuClick also calls it directly, with Nothing as its
    ''' event arguments. An exception raised while queuing the form is swallowed.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(New System.Action(Sub()
                                                        Try
                                                            Dim Form As VIPClassFilterForm = New VIPClassFilterForm(AdminAPI) With {.IsNew = True}
                                                            SharedFunctions.ShowForm(Form)
                                                        Catch ex As Exception
                                                            GeneralTrace.Trace.Error(ex)
                                                        End Try
                                                    End Sub))
        Catch ex As Exception
        End Try
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' Collects every selected row into the shared list and then reuses the DELETE path, so each
    ''' filter gets its own confirmation. Without Full permission the list is filled, but nothing is
    ''' deleted.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles MyBase.DelPressed
        Try
            ContextMenu_SelectedVIPClassFilters.Clear()
            For Each rowhndl In GetSelectedRowHandles()
                Dim VIPClassFilter As GeneralDefinitions.Struct_VIPClassFilter = AdminAPI.VIPClassFilters(Me.ListViewControl.GetDataSourceRowIndex(rowhndl))
                ContextMenu_SelectedVIPClassFilters.Add(VIPClassFilter)
            Next
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.VIPClass_Filters) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
