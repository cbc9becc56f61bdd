' Shows the administration API's skill group collection in a grid list view inside a management
' console snap-in, and lets an administrator open, add, delete and copy settings between skill
' groups. The right-click handler records which groups the next action applies to (the clicked row
' first, then any other selected rows) in a shared list. It builds menu entries according to the
' administrator's permission on skill group configuration, and the menu click handler acts on that
' list by the item's tag. The Delete key fills the same list from the selection and runs the
' DELETE action. On_Show binds the grid once and subscribes to collection events that repaint
' rows, and OnShutdown removes those subscriptions.
Imports System.ComponentModel
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralTrace
Imports VellaTo.Permissions.Base
Imports Microsoft.ManagementConsole

Public Class SkillGroupsListViewSnapin
    Inherits ListViewSnapin

    ''' <summary>
    ''' Source group for copying settings: COPYPROPERTIES sets it and PASTEPROPERTIES uses it and
    ''' then clears it. Whether it is Nothing decides if the context menu offers Copy or Paste.
    ''' </summary>
    Private CopyFromSkillGroup As Struct_SkillGroup
    ''' <summary>
    ''' Groups the next menu action applies to. It is rebuilt each time the popup menu opens over a
    ''' row or Delete is pressed, and executeMenuClick reads it.
    ''' </summary>
    Private ContextMenu_SelectedSkillGroups As New List(Of Struct_SkillGroup)
    ''' <summary>
    ''' Group under the cursor when the context menu last opened over a row; it becomes the copy
    ''' source for COPYPROPERTIES.
    ''' </summary>
    Private SkillGroupFiredContext As Struct_SkillGroup = Nothing

#Region "Banded Grid View Event Sinks"
    ''' <summary>
    ''' Fills the unbound column with the small icon of the group at the row's data source index.
    ''' Exceptions are traced rather than passed back to the grid while it paints.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            ' Populate unbound fields
            Dim SkillGroup As Struct_SkillGroup = AdminAPI.SkillGroups(e.ListSourceRowIndex)
            e.Value = BitmapManager.GetImage(SkillGroup, IconManager.IconSize.Small)
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
#End Region
#Region "Snapin_EvenSinks"

    ''' <summary>
    ''' Menu items carry their action name in Tag; it is upper-cased to match the cases in
    ''' executeMenuClick.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs)
        'pop menu was clicked
        Dim MenuID As String = CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString().ToUpper

        executeMenuClick(MenuID)
    End Sub
    ''' <summary>
    ''' PROPERTY and DELETE run once per group in the list, so two selected groups open two forms or
    ''' two confirmation dialogs. If the list is empty, only ADD can run, because it is checked
    ''' after the loop.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try
            For Each S As Struct_SkillGroup In ContextMenu_SelectedSkillGroups
                Select Case Tag
                    Case "PROPERTY".ToUpper
                        ' The form is created and shown through BeginInvokeIfRequired, so it may
                        ' open after this method has returned.
                        SnapIn.BeginInvokeIfRequired(Sub()

                                                         Try
                                                             Dim smf As New SkillGroupForm(AdminAPI) With {.IsNew = False, .SkillGroup = S}
                                                             ShowForm(smf)
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try

                                                     End Sub)

                    Case "DELETE".ToUpper

                        ' Each group gets its own confirmation naming it; any result other than OK
                        ' skips the delete request for that group only.
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim sf As New SaveForm(AdminAPI)
                                                             sf.InfoText.Text = Localizer.Localize("SkillGroupDelete") & Environment.NewLine & S.Name
                                                             sf.Text = Localizer.Localize("SkillGroupDelete")
                                                             Dim resdialog As DialogResult = CCAdministrationShared.SharedFunctions.ShowDialog(sf)
                                                             If resdialog <> DialogResult.OK Then Exit Sub
                                                             AdminAPI.Request_Admin_Delete_SkillGroup(S)
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try

                                                     End Sub)
                    ' Assigns the same clicked group on every pass, so the selection size does not
                    ' matter for copying.
                    Case "COPYPROPERTIES"
                        CopyFromSkillGroup = SkillGroupFiredContext

                    ' A single request applies the source group's settings to all listed groups,
                    ' so the loop is left after the first pass. Clearing the source switches the
                    ' menu back to Copy.
                    Case "PASTEPROPERTIES"
                        AdminAPI.Request_Admin_Copy_SkillGroupSettings(CopyFromSkillGroup.ID, ToIDs(ContextMenu_SelectedSkillGroups))
                        CopyFromSkillGroup = Nothing
                        Exit For
                End Select
            Next

            ' ADD does not depend on the selection, so it runs once outside the loop, reusing the
            ' Add item's click handler.
            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)

    End Sub
    ''' <summary>
    ''' Clears the list first so groups from an earlier menu cannot leak into this action. Example:
    ''' right-clicking row 3 while rows 1 and 3 are selected stores row 3's group, then row 1's; row
    ''' 3 is not added twice because of the Contains check.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)

        Try
            Dim hi = ListViewControl.CalcHitInfo(e.Point)

            ContextMenu_SelectedSkillGroups.Clear()
            ContextMenu = e.Menu
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If hi.InRow Then

                ' Existing items are cleared only when the cursor is over a row; outside a row
                ' nothing is added or removed.
                If ContextMenu IsNot Nothing Then CType(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Clear()
                Try
                    SkillGroupFiredContext = AdminAPI.SkillGroups(ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
                    'determine context
                    ContextMenu_SelectedSkillGroups.Add(SkillGroupFiredContext)

                    'but then add all other selected rows if needed
                    For Each Selrowindex As Integer In ListViewControl.GetSelectedRows
                        Dim SelectedSkillGroup As Struct_SkillGroup = AdminAPI.SkillGroups(ListViewControl.GetDataSourceRowIndex(Selrowindex))
                        ' Rows whose index yields no group are skipped, so the list never holds
                        ' Nothing.
                        If SelectedSkillGroup Is Nothing Then Continue For
                        If ContextMenu_SelectedSkillGroups.Contains(SelectedSkillGroup) Then
                            ' Already added
                            Continue For
                        End If

                        ContextMenu_SelectedSkillGroups.Add(SelectedSkillGroup)
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                ' Full permission gets Properties and Delete; Read gets Show, which uses the same
                ' PROPERTY tag and form. Other levels get no per-group entries.
                If SkillGroupFiredContext IsNot Nothing Then
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GREEN, IconManager.IconSize.Small))

                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permission.Read Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Show"), "PROPERTY", BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREEN, IconManager.IconSize.Small))

                    End If
                End If
                ' Add and Copy/Paste are offered only with Full permission, whether or not a group
                ' was hit.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permission.Full Then
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD",
                                True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.SkillGroups,
                                 IconManager.ElementSelectionState.Unselected))
                    If CopyFromSkillGroup Is Nothing Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("CopyConfiguration"), "COPYPROPERTIES", True, BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                    Else
                        ' The %A% placeholder in the localized text is replaced with the source
                        ' group's name, and the gray icon marks a pending paste.
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("PasteConfiguration").Replace("%A%", CopyFromSkillGroup.Name), "PASTEPROPERTIES", True, BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                    End If
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left double-click opens the clicked group's properties form, the same as the PROPERTY menu
    ''' action.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)

        Try
            ' The row click arguments are read as mouse event arguments to get the click count and
            ' button.
            Dim mea As System.Windows.Forms.MouseEventArgs = e

            If mea.Clicks = 2 And mea.Button = Windows.Forms.MouseButtons.Left Then
                Dim SelIndex As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim SelSkillGroup As Struct_SkillGroup = AdminAPI.SkillGroups(SelIndex)
                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim smf As New SkillGroupForm(AdminAPI) With {.IsNew = False, .SkillGroup = SelSkillGroup}
                                                     ShowForm(smf)
                                                 Catch ex As Exception
                                                     Trace.Error(ex)
                                                 End Try

                                             End Sub)
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
#End Region


    Protected Friend Overrides Sub On_Initialize(ByVal status As AsyncStatus)

    End Sub
    ''' <summary>
    ''' Reset, add and remove change the row count, so the whole grid repaints, while a changed
    ''' value repaints only its own row.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then ' for some reason the Admin Interface gets shown as many time as we want, 
            ' So make sure that the list is only loaded once

            ListViewControl.DataSource = AdminAPI.SkillGroups
            AddHandler AdminAPI.SkillGroups.Reset, AddressOf CountChanged
            AddHandler AdminAPI.SkillGroups.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.SkillGroups.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.SkillGroups.ValueRemoved, AddressOf CountChanged
        End If

    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.SkillGroups.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.SkillGroups.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.SkillGroups.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.SkillGroups.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Finally makes sure the base shutdown runs even if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the group's position in the collection to a grid row handle and repaints only that row.
    ''' Groups no longer in the collection are ignored, and UIRefreshWaiter is signalled only after
    ''' a repaint.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of Struct_SkillGroup))
        If AdminAPI.SkillGroups.Contains(e.Value) Then
            ListViewControl.RepaintRow(Me.ListViewControl.GetRowHandle(AdminAPI.SkillGroups.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If

    End Sub
    ''' <summary>
    ''' Any change in membership repaints every row, since row positions may have moved.
    ''' </summary>
    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)

        ListViewControl.RepaintAll()
    End Sub
    Protected Friend Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Empties the shared collection on disconnect so the grid does not keep showing groups
        ' from the lost connection.
        AdminAPI.SkillGroups.Clear()
    End Sub
    Protected Friend Overrides Sub SetHeadLine()

        SnapIn.BeginInvokeIfRequired(Sub()

                                         Try
                                             ' Counts only groups that are both calendar-open and
                                             ' active. Example: five groups, three active, two of
                                             ' those open, gives the localized label followed by
                                             ' ": 2".
                                             Me.DescriptionBarText = String.Format("{0}: {1}", Localizer.Localize("SkillGroup"), (From SkillGroup As Struct_SkillGroup In AdminAPI.SkillGroups.Values
                Where SkillGroup.CalendarOpen And SkillGroup.Active).Count)
                                         Catch ex As Exception
                                             Trace.Error(ex)
                                         End Try

                                     End Sub)

    End Sub
    Public Sub New()
        ' Field names this list view declares as supported to its base class.
        SupportedFields = (New String() {"Name", "Description", "Active", "CalendarOpen"})
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)

    End Sub
    ''' <summary>
    ''' The popup menu's Add item. Its click handler also serves the context menu's ADD action,
    ''' which passes Nothing for the event arguments.
    ''' </summary>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' The Add item is added only for administrators with Full permission on skill group
        ' configuration.
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) = Permission.Full Then
            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.SkillGroups, IconManager.ElementSelectionState.Unselected)
            AddContextMenuItem(Me.Menu_New)
        End If

    End Sub

    ''' <summary>
    ''' Opens an empty form with IsNew set. Exceptions thrown while scheduling the form are caught
    ''' and dropped here.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try

            SnapIn.BeginInvokeIfRequired(Sub()

                                             Try
                                                 Dim smf As New SkillGroupForm(AdminAPI) With {.IsNew = True}
                                                 ShowForm(smf)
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
    ''' Requires Full permission. It refills the shared list from the current selection, overwriting
    ''' what the last context menu stored, then runs the DELETE path so each selected group is
    ''' confirmed separately.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Skill_GroupConfiguration) <> Permission.Full Then Exit Sub
            ContextMenu_SelectedSkillGroups.Clear()
            For Each SelectedHandle In GetSelectedRowHandles()
                Dim S As Struct_SkillGroup = AdminAPI.SkillGroups(ListViewControl.GetDataSourceRowIndex(SelectedHandle))
                ContextMenu_SelectedSkillGroups.Add(S)
            Next
            executeMenuClick("DELETE")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
