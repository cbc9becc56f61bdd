' Lists the activities held in AdminAPI.Activities in a DevExpress grid and lets an administrator
' open, add or delete them, depending on the Activity_Configuration permission. On_Show binds the
' grid to that collection once and subscribes to its change events: a changed value repaints one
' row, and any other change repaints the whole grid. OnShutdown removes those handlers. The row
' context menu, the Delete key and the Menu_New item all lead to executeMenuClick or InvokeAdd.
' The context menu and the Delete key first fill ContextMenu_SelectedActivitys, which
' executeMenuClick then walks. Forms and dialogs are opened inside lambdas passed to
' SnapIn.BeginInvokeIfRequired, and each lambda logs its own errors.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports VellaTo
Imports DevExpress.Utils.Menu
Imports System.Windows.Forms.Control
Imports System.Collections.Generic
Imports System.ComponentModel
Imports CCAdministrationShared
Imports wellevex.Localization

Public Class ActivitiesListViewSnapin

    Inherits CCAdministrationSnapin.ListViewSnapin

    ''' <summary>
    ''' Guards Dispose so that Menu_New is disposed at most once, even if Dispose is called again.
    ''' </summary>
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Activities that the next action applies to. It is rebuilt by the row context menu and by the
    ''' Delete key, and read by executeMenuClick.
    ''' </summary>
    Private ContextMenu_SelectedActivitys As New System.Collections.Generic.List(Of VellaTo.GeneralDefinitions.Struct_Activity)

    ''' <summary>
    ''' Activity under the pointer at the last row popup; when it is not Nothing, the Properties,
    ''' Delete or Show entries can be offered.
    ''' </summary>
    Private ActivityFiredContext As VellaTo.GeneralDefinitions.Struct_Activity = Nothing

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Menu_New is released only on the first call with disposing True. The base Dispose in
            ' Finally runs on every call, and the empty Catch lets any cleanup exception pass
            ' without stopping it.
            If Not _disposed Then
                If disposing Then
                    If Me.Menu_New IsNot Nothing Then
                        Menu_New.Dispose()
                        Menu_New = Nothing
                    End If
                End If
                _disposed = True
            End If
        Catch
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Overloads Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData

        Try
            ' The list source index maps straight into AdminAPI.Activities because that collection
            ' is the grid's data source (see On_Show). The handler does not check the column, so
            ' every unbound column gets the activity's small icon. A failed lookup is only logged.
            Dim s As GeneralDefinitions.Struct_Activity = AdminAPI.Activities(e.ListSourceRowIndex)
            e.Value = SharedFunctions.BitmapManager.GetImage(s, IconManager.IconSize.Small)

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The clicked item's Tag is turned into the action key that executeMenuClick compares with
        ' PROPERTY, DELETE and ADD.
        executeMenuClick(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString)
    End Sub

    Private Sub executeMenuClick(ByVal Tag As String)

        ' PROPERTY and DELETE act once for each collected activity. With three activities
        ' collected, three forms or three confirmation dialogs are queued.
        For Each Activity As GeneralDefinitions.Struct_Activity In ContextMenu_SelectedActivitys

            Select Case Tag
                Case "PROPERTY".ToUpper
                    SnapIn.BeginInvokeIfRequired( _
                      Sub()
                          Try
                              Dim Form As New ActivityForm(AdminAPI)
                              Form.IsNew = False
                              Form.Activity = Activity
                              SharedFunctions.ShowForm(Form)
                          Catch ex As Exception
                              VellaTo.GeneralTrace.Trace.Error(ex)
                          End Try
                      End Sub)
                Case "DELETE".ToUpper
                    SnapIn.BeginInvokeIfRequired( _
                      Sub()
                          Try
                              Dim dialog As New SaveForm(AdminAPI)
                              dialog.InfoText.Text = Localizer.Localize("ActivityDelete") & System.Environment.NewLine & Activity.Name
                              dialog.Text = Localizer.Localize("ActivityDelete")

                              Dim Ret As DialogResult = SharedFunctions.ShowDialog(dialog)
                              ' The delete request is sent only when this activity's dialog
                              ' returns OK. Any other result skips just this activity, because the
                              ' dialogs for the others were queued separately.
                              If Ret <> Windows.Forms.DialogResult.OK Then Return

                              AdminAPI.Request_Admin_Delete_Activity(Activity)
                          Catch ex As Exception
                              VellaTo.GeneralTrace.Trace.Error(ex)
                          End Try
                      End Sub)
            End Select
        Next
        ' ADD is checked after the loop, so it runs once, even when no activities were collected.
        If Tag = "ADD".ToUpper Then
            InvokeAdd()
        End If

    End Sub

    Private Sub InvokeAdd()

        Try
            ' The outer Try logs failures while queuing the call; the inner one logs failures
            ' while building or showing the form.
            SnapIn.BeginInvokeIfRequired(Sub()

                                             Try
                                                 Dim AddForm As New ActivityForm(AdminAPI) With {.IsNew = True}
                                                 SharedFunctions.ShowForm(AddForm)
                                             Catch ex As Exception
                                                 VellaTo.GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)

        Try

            ' Hit info is computed from the popup point, while the row to select comes from
            ' e.HitInfo. The row is selected before the InRow check, so this also happens for
            ' popups outside a row.
            Dim _HitInfo As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ContextMenu_SelectedActivitys.Clear()
            ContextMenu = e.Menu
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If _HitInfo.InRow Then
                'hier wird nur in die row geklickt
                If ContextMenu IsNot Nothing Then ContextMenu.Items.Clear()
                Try
                    ' The clicked activity goes first, then every other selected row, and Contains
                    ' keeps the clicked one from being listed twice. Example: a right-click on row
                    ' 3 while rows 1 and 3 are selected gives [row 3's activity, row 1's
                    ' activity].
                    ActivityFiredContext = Me.AdminAPI.Activities(ListViewControl.GetDataSourceRowIndex(_HitInfo.RowHandle))
                    ContextMenu_SelectedActivitys.Add(ActivityFiredContext)
                    For Each rowhandle As Integer In ListViewControl.GetSelectedRows
                        Dim Activity As VellaTo.GeneralDefinitions.Struct_Activity = Me.AdminAPI.Activities(ListViewControl.GetDataSourceRowIndex(rowhandle))
                        If Not ContextMenu_SelectedActivitys.Contains(Activity) Then ContextMenu_SelectedActivitys.Add(Activity)
                    Next
                Catch ex As Exception
                    SharedFunctions.AdminTrace.Error(ex)
                End Try
                ' Full access offers Properties and Delete. Read access offers Show, which uses
                ' the same PROPERTY key and so opens the same ActivityForm. Any other permission
                ' adds no per-activity entry.
                If ActivityFiredContext IsNot Nothing Then
                    If AdminAPI.LoggedinAdministrator.PermissionProfile(Permissions.Base.General_PermissionElement.Activity_Configuration) = Permissions.Base.Permission.Full Then
                        MyBase.AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        MyBase.AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(ControlTypes.OK, Nothing, IconManager.IconSize.Small))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile(Permissions.Base.General_PermissionElement.Activity_Configuration) = Permissions.Base.Permission.Read Then
                        MyBase.AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                    End If
                End If
                ' Add depends only on Full permission, not on whether an activity was found under
                ' the pointer.
                If AdminAPI.LoggedinAdministrator.PermissionProfile(Permissions.Base.General_PermissionElement.Activity_Configuration) = Permissions.Base.Permission.Full Then
                    MyBase.AddContextMenuEntry(Me.ContextMenu, Localizer.Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Activities, IconManager.ElementSelectionState.Unselected))
                End If
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Created with the instance and disposed in Dispose; PopupMenu_BeforePopup sets its caption,
    ''' name and glyph before adding it.
    ''' </summary>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
    Private Sub Menu_New_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick

        InvokeAdd()

    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)

        Try

            ' Only a left double-click opens the activity. It follows the same path as the
            ' PROPERTY menu action: an ActivityForm with IsNew False and the clicked activity
            ' assigned.
            If e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left Then
                Dim Selected_Id As Integer = Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim Activity As GeneralDefinitions.Struct_Activity = Me.AdminAPI.Activities(Selected_Id)

                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim Form As New ActivityForm(AdminAPI)
                                                     Form.IsNew = False
                                                     Form.Activity = Activity
                                                     SharedFunctions.ShowForm(Form)
                                                 Catch ex As Exception
                                                     VellaTo.GeneralTrace.Trace.Error(ex)
                                                 End Try
                                             End Sub)
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub

    Protected Friend Overrides Sub On_Show()

        ' The DataSource check makes binding and subscribing happen only once, so repeated On_Show
        ' calls do not add duplicate handlers.
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.Activities
            AddHandler AdminAPI.Activities.Reset, AddressOf CountChanged
            AddHandler AdminAPI.Activities.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.Activities.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.Activities.ValueRemoved, AddressOf CountChanged
        End If

    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Activities.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Activities.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Activities.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Activities.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub Refresh(ByVal sender As Object, ByVal e As VellaTo.ValueEventArgs(Of GeneralDefinitions.Struct_Activity))

        ' A changed activity that is no longer in the collection is ignored. Otherwise its
        ' collection index is turned into a grid row handle so that only that row repaints, and
        ' UIRefreshWaiter is then signalled.
        If AdminAPI.Activities.Contains(e.Value) Then
            Me.ListViewControl.RepaintRow(Me.ListViewControl.GetRowHandle(AdminAPI.Activities.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If

    End Sub

    Private Sub CountChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Adds, removes and resets can shift row positions, so all rows are repainted rather than
        ' one.
        Me.ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()


    End Sub

    Protected Friend Overrides Sub OnConnectionLost()

        ' The grid stays bound to this shared collection, so clearing it on disconnect leaves the
        ' view with no rows.
        AdminAPI.Activities.Clear()

    End Sub

    Protected Friend Overrides Sub SetHeadLine()

    End Sub

    Public Sub New()
        ' Field names handed to the base class as SupportedFields.
        SupportedFields = New String() {"Name", _
                                        "Description", _
                                        "DurationTimeSpan", _
                                        "IsBusyTime", _
                                        "AllowCalls", _
                                        "AnswerBySupervisor", _
                                        "AutomaticRelease", _
                                        "SkipInEscalation"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)

    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)


        ' Menu_New is added to the popup only with Full permission, and its caption, name and
        ' glyph are set again each time before it is added.
        If Me.AdminAPI.LoggedinAdministrator.PermissionProfile(Permissions.Base.General_PermissionElement.Activity_Configuration) = Permissions.Base.Permission.Full Then
            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Activities, IconManager.ElementSelectionState.Unselected)
            MyBase.AddContextMenuItem(Me.Menu_New)
        End If
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub


    Private Sub ListViewSnapin_DelPressed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DelPressed
        Try

            ' The Delete key replaces the collected activities with all selected rows. Without
            ' Full permission they are collected but nothing is deleted. With it, each activity
            ' still gets its own confirmation dialog.
            ContextMenu_SelectedActivitys.Clear()

            For Each Row As Integer In GetSelectedRowHandles()

                Dim Activity As GeneralDefinitions.Struct_Activity = AdminAPI.Activities(ListViewControl.GetDataSourceRowIndex(Row))
                ContextMenu_SelectedActivitys.Add(Activity)
            Next
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile(Permissions.Base.General_PermissionElement.Activity_Configuration) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
