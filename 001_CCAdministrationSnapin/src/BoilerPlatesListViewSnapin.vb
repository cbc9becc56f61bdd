' Shows the boiler plates held in AdminAPI.BoilerPlates in a grid inside a management console
' snap-in, and lets an administrator view, add and delete them according to the
' BoilerPlate_Configuration permission. On_Show binds the grid to that collection and subscribes
' to its change events, which repaint one row or the whole grid; OnShutdown removes those
' subscriptions. A right-click or the Delete key first fills ContextMenu_SelectedBoilerPlates, and
' executeMenuClick then walks that list to open forms or ask for deletions. All form work is
' queued through SnapIn.BeginInvokeIfRequired, so the menu handlers can return before any form
' appears.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralTrace
Imports wellevex.Localization
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports AdminAPI
Imports CCAdministrationShared
Imports DevExpress.XtraEditors
Imports DevExpress.Utils.Menu
Imports Microsoft.ManagementConsole
Imports DevExpress.XtraBars
Imports System.ComponentModel

Public Class BoilerPlatesListViewSnapin
    Inherits ListViewSnapin

    ''' <summary>
    ''' The only unbound value supplied is an icon. e.ListSourceRowIndex is already a data source
    ''' index, so it indexes AdminAPI.BoilerPlates directly without converting a row handle. Any
    ''' failure, such as an index past the end of the list, is traced and e.Value is left unset.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim ds As Struct_BoilerPlate = AdminAPI.BoilerPlates(e.ListSourceRowIndex)

            e.Value = SharedFunctions.BitmapManager.GetImage(ds, IconManager.IconSize.Small)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Items the next menu command acts on. PopupMenuShowing and DelPressed rebuild it, so
    ''' executeMenuClick depends on one of them having run first.
    ''' </summary>
    Private ContextMenu_SelectedBoilerPlates As New List(Of Struct_BoilerPlate)
    ''' <summary>
    ''' Item under the right-click. When it is not Nothing, the item entries (Properties, Delete or
    ''' Show) are offered.
    ''' </summary>
    Private TextTemplateFiredContext As Struct_BoilerPlate = Nothing
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The tag is upper-cased so the comparisons in executeMenuClick match however the tag was
        ' written. Sender must be a DXMenuItem with a Tag, otherwise the cast or ToString throws
        ' here, outside executeMenuClick's handler.
        executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString().ToUpper())
    End Sub
    ''' <summary>
    ''' PROPERTY and DELETE run once for each collected item, and each is queued separately. For
    ''' example, with three items and DELETE, three confirmation dialogs are queued, one per name.
    ''' The inner Try keeps one failing item from stopping the rest.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try
            For Each bp As Struct_BoilerPlate In ContextMenu_SelectedBoilerPlates

                Try
                    Select Case Tag
                        Case "PROPERTY".ToUpper()
                            ' The lambda captures bp. A For Each variable is new on each
                            ' iteration, so each queued form gets its own item.
                            SnapIn.BeginInvokeIfRequired(
                                DirectCast(
                                    Sub()
                                        Try
                                            Dim pf As New BoilerPlateForm(AdminAPI)
                                            pf.BoilerPlate = bp
                                            SharedFunctions.ShowForm(pf)
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub,
                                    System.Action))
                        Case "DELETE".ToUpper()
                            SnapIn.BeginInvokeIfRequired(
                                DirectCast(
                                    Sub()
                                        Try
                                            ' SaveForm serves as the confirmation. Only
                                            ' DialogResult.OK sends the delete request, and any
                                            ' other result does nothing.
                                            Dim qf As New SaveForm(AdminAPI)
                                            qf.InfoText.Text = Localizer.Localize("TextTemplateDelete") & Environment.NewLine & bp.Name
                                            qf.Text = Localizer.Localize("TextTemplateDelete")
                                            Dim Result As DialogResult = SharedFunctions.ShowDialog(qf)

                                            Select Case Result
                                                Case DialogResult.OK
                                                    ' The grid is not changed here. It repaints through
                                                    ' CountChanged if the collection raises
                                                    ' ValueRemoved.
                                                    AdminAPI.Request_Delete_BoilerPlate(bp)
                                            End Select
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub,
                                    System.Action))
                    End Select
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Next

            ' ADD is checked outside the loop, so it opens exactly one empty form however many
            ' items were collected.
            Select Case Tag
                Case "ADD".ToUpper()
                    Menu_New_ItemClick(Me, Nothing)
            End Select

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' No custom drawing is done, so cells draw with the grid's defaults.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs)

    End Sub
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            Dim hitInfo As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ' Cleared first so a command never acts on items from an earlier popup. A click
            ' outside any row leaves the list empty.
            ContextMenu_SelectedBoilerPlates.Clear()

            ContextMenu = e.Menu

            ' Selecting the clicked row makes it part of what GetSelectedRows returns below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            ' Outside a row, the menu is left as the grid built it.
            If hitInfo.InRow Then

                If ContextMenu IsNot Nothing Then
                    ContextMenu.Items.Clear()
                End If

                Try
                    ' The clicked item goes first, and the Contains check stops it being added
                    ' twice. For example, right-clicking row 2 while rows 1 and 2 are selected
                    ' gives the list [row 2, row 1].
                    TextTemplateFiredContext = AdminAPI.BoilerPlates(ListViewControl.GetDataSourceRowIndex(hitInfo.RowHandle))
                    ContextMenu_SelectedBoilerPlates.Add(TextTemplateFiredContext)
                    For Each rowhandle As Integer In ListViewControl.GetSelectedRows()
                        Dim bp_selected As Struct_BoilerPlate = AdminAPI.BoilerPlates(ListViewControl.GetDataSourceRowIndex(rowhandle))

                        If Not ContextMenu_SelectedBoilerPlates.Contains(bp_selected) Then
                            ContextMenu_SelectedBoilerPlates.Add(bp_selected)
                        End If
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                If TextTemplateFiredContext IsNot Nothing Then
                    ' Full permission offers Properties and Delete. Read permission offers Show,
                    ' which uses the same PROPERTY tag and so opens the same form. Any other level
                    ' offers no item entries.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Full Then
                        ' Permission is write.
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Button, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                    Else
                        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Read Then
                            ' Permission is read.
                            AddContextMenuEntry(ContextMenu, Localizer.Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Button, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                        End If
                    End If
                End If

                ' Add needs Full permission and is offered on any row click, apart from the item
                ' entries above.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Full Then
                    ' Permission is write.
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.BoilerPlates, IconManager.ElementSelectionState.Unselected))
                End If

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' Only a left double-click acts. The value held in rowhandle is a data source index,
            ' not a handle. Exactly one form opens, for this row, whatever else is selected.
            If e.Clicks = 2 And e.Button = System.Windows.Forms.MouseButtons.Left Then
                Dim rowhandle As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)

                Dim bp As Struct_BoilerPlate = Nothing

                bp = AdminAPI.BoilerPlates(rowhandle)
                SnapIn.BeginInvokeIfRequired(
                                    DirectCast(
                                        Sub()
                                            Try
                                                Dim pf As New BoilerPlateForm(AdminAPI)
                                                pf.BoilerPlate = bp
                                                SharedFunctions.ShowForm(pf)
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub,
                                        System.Action))
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub
    Protected Friend Overrides Sub On_Show()
        Try
            ' DataSource is Nothing only on the first show, so the binding and the four
            ' subscriptions happen once per view and a later On_Show adds no duplicate handlers.
            If ListViewControl.DataSource Is Nothing Then
                ListViewControl.DataSource = AdminAPI.BoilerPlates
                AddHandler AdminAPI.BoilerPlates.ValueAdded, AddressOf CountChanged
                ' A changed item repaints only its own row; additions, removals and resets repaint
                ' everything.
                AddHandler AdminAPI.BoilerPlates.ValueChanged, AddressOf Refresh
                AddHandler AdminAPI.BoilerPlates.ValueRemoved, AddressOf CountChanged
                AddHandler AdminAPI.BoilerPlates.Reset, AddressOf CountChanged
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.BoilerPlates.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.BoilerPlates.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.BoilerPlates.ValueRemoved, AddressOf CountChanged
            RemoveHandler AdminAPI.BoilerPlates.Reset, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' The base shutdown is in Finally so it runs even when removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub
    Private Sub Refresh(sender As Object, e As VellaTo.ValueEventArgs(Of Struct_BoilerPlate))
        ' Changes for items no longer in the collection are ignored. The collection index is
        ' turned into a row handle before repainting because the grid's row handles need not equal
        ' collection indexes.
        If Not AdminAPI.BoilerPlates.Contains(e.Value) Then Return
        ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.BoilerPlates.IndexOf(e.Value)))
        UIRefreshWaiter.Set()
    End Sub
    Private Sub CountChanged(sender As Object, e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub
    Protected Friend Overrides Sub OnConnected()

    End Sub
    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the local collection when the connection drops, leaving the bound grid with no
        ' rows.
        AdminAPI.BoilerPlates.Clear()
    End Sub
    Protected Friend Overrides Sub SetHeadLine()

    End Sub
    Public Sub New()
        SupportedFields = {"Name", "Description"}
    End Sub
    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)

    End Sub

    ''' <summary>
    ''' One item is reused for every popup. WithEvents lets Menu_New_ItemClick handle its clicks.
    ''' </summary>
    Private WithEvents Menu_New As New BarStaticItem

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
        Try
            ' Caption, name and glyph are set again on every popup, and the item is added only
            ' with Full permission.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Full Then
                Menu_New.Caption = Localizer.Localize("Add")
                Menu_New.Name = Localizer.Localize("Add")
                Menu_New.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.BoilerPlates, IconManager.ElementSelectionState.Unselected)

                AddContextMenuItem(Menu_New)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' executeMenuClick also calls this with Nothing arguments, which is harmless since neither
    ''' argument is read. It opens a form with no BoilerPlate set.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(
                                DirectCast(
                                    Sub()
                                        Try
                                            SharedFunctions.ShowForm(New BoilerPlateForm(AdminAPI))
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub,
                                    System.Action))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As RowFilterEventArgs)

    End Sub
    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub
    Private Sub ListViewSnapin_DelPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.DelPressed
        Try
            ' The list is rebuilt from the selected rows alone, since there is no clicked row
            ' here. Without Full permission the key does nothing; with it, each item gets its own
            ' confirmation.
            ContextMenu_SelectedBoilerPlates.Clear()
            For Each rowhandle As Integer In GetSelectedRowHandles()
                Dim bp As Struct_BoilerPlate = AdminAPI.BoilerPlates(ListViewControl.GetDataSourceRowIndex(rowhandle))
                ContextMenu_SelectedBoilerPlates.Add(bp)
            Next

            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.BoilerPlate_Configuration) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
