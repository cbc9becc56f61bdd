' Shows the administration API's language groups in a grid and offers the actions on them:
' properties, delete, add, and copy or paste of one group's configuration onto others, each gated
' by the logged-in administrator's Language_GroupConfiguration permission. Opening the context
' menu records the clicked row and every other selected row in ContextMenu_SelectedLanguageGroups
' and builds the entries; a click comes back through ContextMenuClicked into executeMenuClick,
' which works on that list. The Delete key fills the same list and calls the same routine. On_Show
' binds the grid to AdminAPI.LanguageGroups and subscribes to its change events, and OnShutdown
' removes those handlers. Forms and dialogs are opened through SnapIn.BeginInvokeIfRequired.
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.Utils.Menu
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraEditors
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports wellevex.Localization
Imports IconManager

Public Class LanguageGroupsListViewSnapin
    Inherits ListViewSnapin
    ''' <summary>
    ''' Holds the copy source from one menu opening to a later one. While it is set, the menu offers
    ''' Paste instead of Copy, and a paste sets it back to Nothing.
    ''' </summary>
    Private CopyFromLanguageGroup As Struct_LanguageGroup = Nothing

    ''' <summary>
    ''' Rebuilt on every menu popup and on every Delete key press. The clicked row comes first,
    ''' followed by the other selected rows without duplicates.
    ''' </summary>
    Private ContextMenu_SelectedLanguageGroups As New List(Of Struct_LanguageGroup)
    ''' <summary>
    ''' The group under the pointer when the menu opened. COPYPROPERTIES takes this group as its
    ''' source, not the whole selection.
    ''' </summary>
    Private LanguageGroupFiredContext As Struct_LanguageGroup = Nothing

    ''' <summary>
    ''' The grid is bound directly to AdminAPI.LanguageGroups, so ListSourceRowIndex indexes that
    ''' collection and the unbound column gets that group's image.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim LanguageGroup As Struct_LanguageGroup = AdminAPI.LanguageGroups.Item(e.ListSourceRowIndex)
            e.Value = BitmapManager.GetImage(LanguageGroup)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)
        ' The tag is upper-cased so that it matches the upper-case Case labels in
        ' executeMenuClick.
        executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString.ToUpper)
    End Sub

    Private Sub executeMenuClick(Tag As String)
        Try
            ' Per-item actions run once for each selected group. With three groups selected,
            ' Delete opens three confirmation dialogs, one per name. Paste sends a single request
            ' with all IDs on the first pass, then clears CopyFromLanguageGroup, so the later
            ' passes skip it.
            For Each LanguageGroup As Struct_LanguageGroup In ContextMenu_SelectedLanguageGroups

                Select Case Tag
                    Case "PROPERTY".ToUpper
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim frm As New LanguageGroupForm(AdminAPI)
                                                             frm.IsNew = False
                                                             frm.LanguageGroup = LanguageGroup
                                                             ShowForm(frm)
                                                         Catch ex As Exception
                                                             VellaTo.GeneralTrace.Trace.Error(ex)
                                                         End Try
                                                     End Sub)

                    Case "DELETE".ToUpper
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim f As New SaveForm(AdminAPI)
                                                             f.InfoText.Text = Localizer.Localize("LanguageGroupDelete") & Environment.NewLine & LanguageGroup.Name
                                                             f.Text = Localizer.Localize("LanguageGroupDelete")
                                                             ' Only an OK result sends the delete request; any
                                                             ' other result ends this group's handling.
                                                             Dim res As System.Windows.Forms.DialogResult = ShowDialog(f)
                                                             If res <> Windows.Forms.DialogResult.OK Then
                                                                 Return
                                                             Else
                                                                 AdminAPI.Request_Admin_Delete_LanguageGroup(LanguageGroup)
                                                             End If
                                                         Catch ex As Exception
                                                             VellaTo.GeneralTrace.Trace.Error(ex)
                                                         End Try
                                                     End Sub)


                    Case "COPYPROPERTIES"
                        CopyFromLanguageGroup = LanguageGroupFiredContext

                    Case "PASTEPROPERTIES"
                        If CopyFromLanguageGroup IsNot Nothing Then
                            ' Sends the source ID and the IDs of every selected group in one
                            ' request; the source itself can be among the targets.
                            AdminAPI.Request_Admin_Copy_LanguageGroupSettings(CopyFromLanguageGroup.ID, VellaTo.GeneralFunctions.ToIDs(ContextMenu_SelectedLanguageGroups))
                            CopyFromLanguageGroup = Nothing
                        End If
                End Select
            Next

            ' ADD sits outside the loop, so it opens one new-group form however many groups are
            ' selected.
            If Tag = "ADD".ToUpper Then Menu_New_ItemClick(Me, Nothing)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            Dim hi As GridHitInfo
            ' The hit test uses the popup point, while the row selection below uses the event's
            ' own hit info.
            hi = ListViewControl.CalcHitInfo(e.Point)
            ' Cleared first so that a popup outside any row leaves the list empty, and per-item
            ' actions then have nothing to act on.
            ContextMenu_SelectedLanguageGroups.Clear()
            ContextMenu = e.Menu
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If hi.InRow Then
                ' Existing items are removed only when the popup is on a row; otherwise the menu
                ' is left as it came.
                If ContextMenu IsNot Nothing Then DirectCast(ContextMenu, DXSubMenuItem).Items.Clear()
                Try
                    ' The row handle is converted to a data-source index because the grid's
                    ' sorting and filtering can change row order, while the collection is indexed
                    ' by source position.
                    LanguageGroupFiredContext = AdminAPI.LanguageGroups.Item(ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
                    ContextMenu_SelectedLanguageGroups.Add(LanguageGroupFiredContext)
                    For Each row As Integer In ListViewControl.GetSelectedRows
                        Dim LanguageGroup As Struct_LanguageGroup = AdminAPI.LanguageGroups.Item(ListViewControl.GetDataSourceRowIndex(row))
                        ' The clicked row was just selected, so it also appears in
                        ' GetSelectedRows; this check keeps it from being added twice.
                        If Not ContextMenu_SelectedLanguageGroups.Contains(LanguageGroup) Then
                            ContextMenu_SelectedLanguageGroups.Add(LanguageGroup)
                        End If
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                If LanguageGroupFiredContext IsNot Nothing Then
                    ' Full permission gives Properties and Delete. Read permission gives only a
                    ' grey Show entry, which carries the same PROPERTY tag and so opens the same
                    ' form.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Properties))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Show"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Properties, ControlState.GRAY))
                    End If
                End If

                ' Add and Copy/Paste are offered only with Full permission.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Full Then
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.LanguageGroups))
                    ' Only one of Copy or Paste is shown at a time. The Paste caption replaces %A%
                    ' with the source group's name.
                    If CopyFromLanguageGroup Is Nothing Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("CopyConfiguration"), "COPYPROPERTIES", True, BitmapManager.GetImage(ControlTypes.Properties))
                    Else
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("PasteConfiguration").Replace("%A%", CopyFromLanguageGroup.Name), "PASTEPROPERTIES", True, BitmapManager.GetImage(ControlTypes.Properties, ControlState.GREEN))
                    End If
                End If

            End If


        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' Only a left double-click opens the properties form.
            If e.Clicks = 2 And e.Button = MouseButtons.Left Then
                ' The row handle is mapped to a source index here for the same reason as in the
                ' popup handler.
                Dim row As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim PartnerGroup As Struct_LanguageGroup = AdminAPI.LanguageGroups(row)
                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim frm As New LanguageGroupForm(AdminAPI)
                                                     frm.IsNew = False
                                                     frm.LanguageGroup = PartnerGroup
                                                     ShowForm(frm)
                                                 Catch ex As Exception
                                                     VellaTo.GeneralTrace.Trace.Error(ex)
                                                 End Try
                                             End Sub)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub On_Initialize(status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    Protected Friend Overrides Sub On_Show()
        ' Binding and subscribing happen only while DataSource is still unset. Each later On_Show
        ' therefore adds no duplicate handlers, which would make every change repaint more than
        ' once.
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.LanguageGroups
            AddHandler AdminAPI.LanguageGroups.Reset, AddressOf CountChanged
            AddHandler AdminAPI.LanguageGroups.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.LanguageGroups.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.LanguageGroups.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.LanguageGroups.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.LanguageGroups.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.LanguageGroups.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.LanguageGroups.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Runs in Finally, so the base shutdown still happens if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub
    ''' <summary>
    ''' Repaints only the changed row, and only if the group is still in the collection. IndexOf
    ''' gives its source position, which GetRowHandle turns into the grid row before UIRefreshWaiter
    ''' is signalled.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of Struct_LanguageGroup))
        If AdminAPI.LanguageGroups.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.LanguageGroups.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub

    ''' <summary>
    ''' Adding, removing or resetting can shift every row's position, so the whole grid is
    ''' repainted.
    ''' </summary>
    Private Sub CountChanged(sender As Object, e As System.EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the shared collection that the grid is bound to once the connection is lost.
        AdminAPI.LanguageGroups.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()
        SnapIn.BeginInvokeIfRequired(Sub()
                                         Try
                                             ' Counts only groups that have both CalendarOpen and
                                             ' Active set. With five groups, three of them active
                                             ' and two of those with an open calendar, the bar
                                             ' reads the localized label followed by ": 2".
                                             DescriptionBarText = String.Format("{0}: {1}", Localizer.Localize("LanguageGroup"), (From LanguageGroup As Struct_LanguageGroup In AdminAPI.LanguageGroups.Values Where LanguageGroup.CalendarOpen And LanguageGroup.Active).Count())
                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)

    End Sub


    Public Sub New()
        ' These four field names are the ones this view declares as supported.
        SupportedFields = New String() {"Name", "Description", "Active", "CalendarOpen"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
    End Sub
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
    ''' <summary>
    ''' The same Menu_New instance is reused on every popup. Its caption, name and glyph are set
    ''' again each time, and it is added only with Full permission.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Full Then
            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.LanguageGroups)
            AddContextMenuItem(Menu_New)
        End If
    End Sub
    ''' <summary>
    ''' Also called from executeMenuClick with Nothing as the event arguments, which this handler
    ''' never reads. The form opens in new mode with no group assigned.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim frm As New LanguageGroupForm(AdminAPI)
                                                 frm.IsNew = True
                                                 ShowForm(frm)
                                             Catch ex As Exception
                                                 VellaTo.GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)

        Catch ex As Exception
        End Try
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)
    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub

    ''' <summary>
    ''' The Delete key skips the context menu, so the selection is collected here from the grid and
    ''' the Full permission check is repeated. Without Full permission, the key does nothing.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            ContextMenu_SelectedLanguageGroups.Clear()
            For Each rowHandle In GetSelectedRowHandles()
                Dim LanguageGroup As Struct_LanguageGroup = AdminAPI.LanguageGroups(ListViewControl.GetDataSourceRowIndex(rowHandle))
                ContextMenu_SelectedLanguageGroups.Add(LanguageGroup)
            Next
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Language_GroupConfiguration) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
