' Shows the routing groups held by AdminAPI in a grid-based list view and lets the administrator
' open, add or delete them through context menus, a double-click or the Delete key. The grid is
' bound to AdminAPI.RoutingGroups on first show, and the collection's events trigger repaints
' until shutdown removes the handlers. The popup handler and the Delete-key handler fill
' ContextMenu_SelectedRoutingGroups, and executeMenuClick then acts on that list. For this reason
' one of them must run before executeMenuClick. The logged-in administrator's RoutingGroups
' permission decides which entries are offered: Full allows edit, add and delete, and Read allows
' only viewing.
Imports VellaTo
Imports VellaTo.GeneralTrace
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared
Imports wellevex.Localization

Public Class RoutingGroupsListViewSnapin
    Inherits ListViewSnapin
#Region "General and table specific functions and properties"

    Private _disposed As Boolean = False

    ''' <summary>
    ''' Holds the groups that the next menu command acts on. The popup handler and the Delete-key
    ''' handler clear it and fill it again, and executeMenuClick reads it.
    ''' </summary>
    Private ContextMenu_SelectedRoutingGroups As New List(Of struct_RoutingGroup)
    ''' <summary>
    ''' The group under the mouse when the last context menu opened. It is not reset when the next
    ''' popup starts.
    ''' </summary>
    Private RoutingGroupFiredContext As struct_RoutingGroup = Nothing

    ''' <summary>
    ''' Only the first call does any work. Menu_New is disposed only when called with disposing set,
    ''' and the Finally block calls the base Dispose even if the local cleanup throws.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not _disposed Then
                If disposing Then
                    'Make sure we dispose our own components
                    If Menu_New IsNot Nothing Then
                        Menu_New.Dispose()
                        Menu_New = Nothing
                    End If
                End If

                'Note that this is not thread safe.
                ' Replace it here - if it is put somewhere else -
                ' the instance that disposed will get the false.
                _disposed = True
            End If
        Catch ex As Exception
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            ' Uses e.ListSourceRowIndex as the index into AdminAPI.RoutingGroups, because On_Show
            ' binds the grid to that same collection.
            Dim _rw As struct_RoutingGroup = AdminAPI.RoutingGroups(e.ListSourceRowIndex)
            e.Value = SharedFunctions.BitmapManager.GetImage(_rw, IconManager.IconSize.Small)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        ' Upper-cases the menu item's Tag so that it matches the Case labels in executeMenuClick.
        Me.executeMenuClick(DirectCast(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString().ToUpper())
    End Sub

    ''' <summary>
    ''' Runs a command on every group in ContextMenu_SelectedRoutingGroups. Each form or dialog is
    ''' scheduled through BeginInvokeIfRequired, so with three groups selected, PROPERTY opens three
    ''' forms and DELETE asks three separate confirmations.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try
            For Each item As struct_RoutingGroup In Me.ContextMenu_SelectedRoutingGroups
                Select Case Tag
                    Case "PROPERTY".ToUpper

                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim frm As New RoutingGroupForm(AdminAPI) With {.RoutingGroup = item}
                                                             SharedFunctions.ShowForm(frm)
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)

                    Case "DELETE".ToUpper

                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             ' The delete confirmation names the group, and only
                                                             ' a DialogResult of OK leads to the delete request.
                                                             ' Any other result leaves that group untouched.
                                                             Dim frm As New SaveForm(AdminAPI)


                                                             frm.InfoText.Text = Localizer.Localize("RoutingGroupDelete") & Environment.NewLine & item.Name
                                                             frm.Text = Localizer.Localize("RoutingGroupDelete")
                                                             Dim result As DialogResult = SharedFunctions.ShowDialog(frm)
                                                             If result <> Windows.Forms.DialogResult.OK Then Return
                                                             AdminAPI.Request_Delete_RoutingGroup(item)
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                End Select
            Next

            ' No Case handles ADD, so the loop does nothing for it. A single new-group form opens
            ' here, no matter how many rows are selected.
            If Tag = "ADD".ToUpper Then Menu_New_ItemClick(Me, Nothing)

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
    End Sub

    ''' <summary>
    ''' Builds the row context menu. The list is filled with the clicked group first, then any other
    ''' selected groups not already in it. For example, right-clicking group C while A and C are
    ''' selected gives [C, A].
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            ' remember the hit point...
            Dim hit As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = ListViewControl.CalcHitInfo(e.Point)

            ' Cleared first so that a click outside any row leaves no stale targets for
            ' executeMenuClick.
            Me.ContextMenu_SelectedRoutingGroups.Clear()

            Me.ContextMenu = e.Menu
            ' Adds the right-clicked row to the grid selection, so it is counted among
            ' GetSelectedRows below.
            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If hit.InRow Then
                If Me.ContextMenu IsNot Nothing Then
                    ' Existing entries are removed so that each popup starts from an empty menu
                    ' before the permission checks add entries.
                    CType(Me.ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Clear()
                End If
                Try
                    Me.RoutingGroupFiredContext = Me.AdminAPI.RoutingGroups(Me.ListViewControl.GetDataSourceRowIndex(hit.RowHandle))
                    Me.ContextMenu_SelectedRoutingGroups.Add(Me.RoutingGroupFiredContext)

                    For Each selectedRowHandle In Me.ListViewControl.GetSelectedRows()
                        Dim R2 As struct_RoutingGroup = Me.AdminAPI.RoutingGroups(Me.ListViewControl.GetDataSourceRowIndex(selectedRowHandle))
                        ' The Contains check keeps the clicked group from being listed twice,
                        ' because it is usually also in the selection.
                        If Not Me.ContextMenu_SelectedRoutingGroups.Contains(R2) Then Me.ContextMenu_SelectedRoutingGroups.Add(R2)
                    Next

                Catch ex As Exception
                    SharedFunctions.AdminTrace.Error(ex)
                End Try

                If Me.RoutingGroupFiredContext IsNot Nothing Then

                    ' Full permission labels the entry "Properties" and Read labels it "Show".
                    ' Both use the PROPERTY tag, so both open the same RoutingGroupForm.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Full Or
                   AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Full Then
                        AddContextMenuEntry(DirectCast(Me.ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem), Localizer.Localize("Properties"), "PROPERTY",
                                                                       SharedFunctions.BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Read Or
                   AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Read Then

                        AddContextMenuEntry(DirectCast(Me.ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem), Localizer.Localize("Show"), "PROPERTY",
                                                                       SharedFunctions.BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.GRAY, IconManager.IconSize.Small))


                    End If


                End If

                ' Add is offered only with Full permission, and only when the click landed on a
                ' row.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Full Then
                    AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Add"), "ADD",
                                                                   SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.KIARQ, IconManager.ElementSelectionState.Unselected))
                End If

            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' Only a left-button double-click opens the form, and it opens for the clicked row
            ' alone, not for the whole selection.
            If DirectCast(e, MouseEventArgs).Clicks = 2 And DirectCast(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                Dim _row As struct_RoutingGroup = Me.AdminAPI.RoutingGroups(Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle))
                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim frm As New RoutingGroupForm(AdminAPI) With {.RoutingGroup = _row}
                                                     SharedFunctions.ShowForm(frm)
                                                 Catch ex As Exception
                                                     Trace.Error(ex)
                                                 End Try
                                             End Sub)

            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is loaded here. Binding to the data happens on first show in On_Show.
    ''' </summary>
    Protected Friend Overrides Sub On_Initialize(status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    ''' <summary>
    ''' The DataSource check makes the binding and the handler registration happen once, so showing
    ''' the view again does not attach the handlers twice.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.RoutingGroups
            AddHandler AdminAPI.RoutingGroups.Reset, AddressOf CountChanged
            AddHandler AdminAPI.RoutingGroups.ValueAdded, AddressOf CountChanged
            ' A changed value repaints only its own row through Refresh. Reset, add and remove
            ' repaint the whole grid through CountChanged.
            AddHandler AdminAPI.RoutingGroups.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.RoutingGroups.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.RoutingGroups.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.RoutingGroups.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.RoutingGroups.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.RoutingGroups.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Placed in Finally so the base shutdown runs even if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' The Contains check runs before IndexOf so that a group already gone from the collection is
    ''' skipped instead of being looked up. The collection index is then mapped to a grid row handle
    ''' for the repaint.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of struct_RoutingGroup))
        If AdminAPI.RoutingGroups.Contains(e.Value) = True Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.RoutingGroups.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub

    Private Sub CountChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the shared collection when the connection is lost, so the view shows no stale
        ' groups.
        AdminAPI.RoutingGroups.Clear()
    End Sub

    ''' <summary>
    ''' Sets the description bar to a colon followed by the group count. For example, four groups
    ''' give ": 4". The update is marshalled through BeginInvokeIfRequired.
    ''' </summary>
    Protected Friend Overrides Sub SetHeadLine()
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try


                                                 DescriptionBarText = ": " & AdminAPI.RoutingGroups.Count

                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub New()
        ' Passes the field names Name and Description to the base class.
        Me.SupportedFields = {"Name", "Description"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Created with the instance, reused on every popup and disposed in Dispose.
    ''' </summary>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem

    ''' <summary>
    ''' Configures the shared Menu_New item and adds it to the popup only for an administrator with
    ''' Full permission. Caption and Name both use the localized "Add".
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Full Then
            Me.Menu_New.Caption = Localizer.Localize("Add")
            Me.Menu_New.Name = Localizer.Localize("Add")
            Me.Menu_New.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.KIARQ, IconManager.ElementSelectionState.Unselected)
            Me.AddContextMenuItem(Menu_New)
        End If
    End Sub

    ''' <summary>
    ''' Handles clicks on Menu_New and is also called by executeMenuClick with a Nothing argument,
    ''' which this method does not read. It opens RoutingGroupForm on a new group with ID -1 and the
    ''' localized name "New".
    ''' </summary>
    Private Sub Menu_New_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try

            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim frm As New RoutingGroupForm(AdminAPI) With {.RoutingGroup = New struct_RoutingGroup With {
                                                                                                .ID = -1,
                                                                                                .Name = Localizer.Localize("New")}
                                                         }

                                                 Call SharedFunctions.ShowForm(frm)
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)


        Catch ex As Exception

        End Try
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub

    ''' <summary>
    ''' Rebuilds the target list from the current grid selection without deduplicating it. Only with
    ''' Full permission does it run DELETE, which still asks for confirmation for each group.
    ''' Without Full permission the key does nothing.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            Me.ContextMenu_SelectedRoutingGroups.Clear()
            For Each item In Me.GetSelectedRowHandles
                Dim R As struct_RoutingGroup = Me.AdminAPI.RoutingGroups(Me.ListViewControl.GetDataSourceRowIndex(item))
                Me.ContextMenu_SelectedRoutingGroups.Add(R)
            Next
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.RoutingGroups) = Permission.Full Then
                Me.executeMenuClick("DELETE")
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
