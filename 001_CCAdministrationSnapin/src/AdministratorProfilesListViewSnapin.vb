' Shows the administrator profiles in a grid inside a management console snap-in and lets the user
' open, add or delete them, depending on the logged-in administrator's permission for profile
' configuration. On the first show, the grid is bound to AdminAPI.AdministratorProfiles and
' subscribes to the collection's events so rows are repainted when profiles change; shutdown
' removes those handlers. A right-click or the Delete key first fills
' ContextMenu_SelectedAdministratorProfiles, and executeMenuClick then acts on each entry by menu
' tag. Forms and dialogs are queued through SnapIn.BeginInvokeIfRequired rather than opened
' directly in the handlers.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared
Imports wellevex.Localization
Imports IconManager
Imports VellaTo.GeneralTrace


Public Class AdministratorProfilesListViewSnapin
    Inherits ListViewSnapin

    Private _disposed As Boolean = False

    ''' <summary>
    ''' Profiles the next menu action applies to; the popup handler and the Delete key handler clear
    ''' it and fill it again, and executeMenuClick reads it, so a new selection never mixes with an
    ''' older one.
    ''' </summary>
    Dim ContextMenu_SelectedAdministratorProfiles As New List(Of Struct_AdministratorProfile)
    ''' <summary>
    ''' Profile under the pointer at the last right-click on a row; while it is not Nothing, the
    ''' popup handler adds menu entries.
    ''' </summary>
    Dim AdministratorProfileFiredContext As Struct_AdministratorProfile = Nothing

    ' The Menu_New menu item object used when the user right-clicks the namespace pane.
    Private WithEvents Menu_New As New BarStaticItem

    'Release pointers
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The _disposed flag makes repeated Dispose calls release Menu_New only once, and the
        ' Finally block runs the base Dispose even if the release throws.
        Try
            If (Not _disposed) Then
                If (disposing) Then
                    ' Release managed resources here.
                    If (Menu_New IsNot Nothing) Then
                        Menu_New.Dispose()
                        Menu_New = Nothing
                    End If
                End If
                ' Release unmanaged resources here.
                _disposed = True
            End If
        Catch ex As Exception
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            ' The grid's list source index is used directly as the position in
            ' AdministratorProfiles, because that collection is the grid's DataSource; the unbound
            ' column shows the profile's small icon. On an error the exception is traced and this
            ' call sets no value.
            Dim profile As Struct_AdministratorProfile = AdminAPI.AdministratorProfiles(e.ListSourceRowIndex)
            e.Value = SharedFunctions.BitmapManager.GetImage(profile, IconManager.IconSize.Small)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)
        ' The tag is the string given to AddContextMenuEntry, such as "PROPERTY", "DELETE" or
        ' "ADD".
        executeMenuClick(CType(sender, DXMenuItem).Tag.ToString())
    End Sub

    Private Sub executeMenuClick(Tag As String)
        ' PROPERTY and DELETE run once for each collected profile, so with three rows selected,
        ' Delete queues three separate confirmations. In VB each For Each pass has its own profile
        ' variable, so each queued lambda keeps its own profile.
        For Each profile In ContextMenu_SelectedAdministratorProfiles
            Select Case Tag
                Case "PROPERTY".ToUpper
                    SnapIn.BeginInvokeIfRequired(Sub()
                                                     Try
                                                         Dim f As New AdministratorProfileForm(AdminAPI)
                                                         f.IsNew = False
                                                         f.AdministratorProfile = profile
                                                         SharedFunctions.ShowForm(f)
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)

                Case "DELETE".ToUpper
                    SnapIn.BeginInvokeIfRequired(Sub()
                                                     Try
                                                         Dim f As New SaveForm(AdminAPI)
                                                         f.InfoText.Text = Localizer.Localize("AdministratorProfileDelete") & Environment.NewLine & profile.Name
                                                         f.Text = Localizer.Localize("AdministratorProfileDelete")
                                                         ' Only OK sends the delete request for this profile;
                                                         ' any other result skips just this one, and
                                                         ' confirmations already queued for other profiles
                                                         ' still appear.
                                                         Dim dialogresault As DialogResult = SharedFunctions.ShowDialog(f)
                                                         If dialogresault = DialogResult.OK Then
                                                             AdminAPI.Request_Admin_Delete_AdministratorProfile(profile)
                                                         Else

                                                             ' Exit Sub leaves only this lambda, not
                                                             ' executeMenuClick.
                                                             Exit Sub
                                                         End If
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
            End Select
        Next
        ' ADD is checked after the loop, so one new-profile form opens however many profiles are
        ' selected, even when the list is empty.
        If Tag = "ADD".ToUpper Then
            InvokeAdd()
        End If
    End Sub

    ''' <summary>
    ''' Opens an empty profile form (IsNew True); both the context menu's ADD entry and Menu_New
    ''' lead here.
    ''' </summary>
    Private Sub InvokeAdd()
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim f As New AdministratorProfileForm(AdminAPI)
                                                 f.IsNew = True
                                                 SharedFunctions.ShowForm(f)
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception
        End Try
    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
    End Sub


    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            ' The hit test decides whether the click landed on a row; menu entries are built only
            ' in that case.
            Dim hi As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)

            ContextMenu_SelectedAdministratorProfiles.Clear()

            ContextMenu = e.Menu
            ' Selecting the clicked row makes the profile under the pointer part of
            ' GetSelectedRows as well.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If hi.InRow Then
                If Not ContextMenu Is Nothing Then
                    CType(ContextMenu, DXSubMenuItem).Items.Clear()
                End If
                Try
                    ' The clicked profile goes in first, then the other selected rows, skipping
                    ' duplicates with Contains. Example: rows 1 and 2 selected, right-click on row
                    ' 2 gives [profile 2, profile 1].
                    AdministratorProfileFiredContext = AdminAPI.AdministratorProfiles.Item(ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
                    ContextMenu_SelectedAdministratorProfiles.Add(AdministratorProfileFiredContext)
                    For Each idx As Integer In ListViewControl.GetSelectedRows()
                        Dim g As Struct_AdministratorProfile = AdminAPI.AdministratorProfiles.Item(ListViewControl.GetDataSourceRowIndex(idx))
                        If Not ContextMenu_SelectedAdministratorProfiles.Contains(g) Then ContextMenu_SelectedAdministratorProfiles.Add(g)
                    Next

                Catch ex As Exception
                    SharedFunctions.AdminTrace.Error(ex)
                End Try
                If Not AdministratorProfileFiredContext Is Nothing Then
                    ' Full permission adds Properties and Delete; Read adds only Show, which uses
                    ' the same PROPERTY tag and so opens the same form. Any other permission level
                    ' adds no entry for the profile itself.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permission.Full Then
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Properties, ControlState.GREEN, IconSize.Small))
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, ControlState.GRAY, IconSize.Small))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permission.Read Then
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Properties, ControlState.GRAY, IconSize.Small))
                    End If

                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permission.Full Then
                        ' The Add entry is also limited to Full permission and leads to InvokeAdd
                        ' through the ADD tag.
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.AdministratorProfiles))
                    End If
                End If
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        Try
            ' A left double-click opens the clicked profile's form; the row handle is converted to
            ' a data source index first, because sorting or filtering can make the two differ.
            If e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left Then

                Dim idx As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim APK As Struct_AdministratorProfile = AdminAPI.AdministratorProfiles(idx)

                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim f As New AdministratorProfileForm(AdminAPI)
                                                     f.IsNew = False
                                                     f.AdministratorProfile = APK
                                                     SharedFunctions.ShowForm(f)
                                                 Catch ex As Exception
                                                     Trace.Error(ex)
                                                 End Try
                                             End Sub)
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus) 'Occurs when the snap-in is initialized.

    End Sub 

    Protected Friend Overrides Sub On_Show()
        ' Binding and subscribing happen only when no DataSource is set yet, so showing the view
        ' again does not attach the handlers twice and repaint twice per event.
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.AdministratorProfiles
            ' Reset, add and remove change the row count and repaint the whole grid; a changed
            ' value repaints only its own row through Refresh.
            AddHandler AdminAPI.AdministratorProfiles.Reset, AddressOf CountChanged
            AddHandler AdminAPI.AdministratorProfiles.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.AdministratorProfiles.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.AdministratorProfiles.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.AdministratorProfiles.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.AdministratorProfiles.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.AdministratorProfiles.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.AdministratorProfiles.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' In the Finally block, the base shutdown runs even if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of Struct_AdministratorProfile))
        ' A profile that is no longer in the collection is ignored; otherwise its collection index
        ' is turned into a row handle, only that row is repainted, and UIRefreshWaiter is set.
        If AdminAPI.AdministratorProfiles.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.AdministratorProfiles.IndexOf(e.Value)))

            UIRefreshWaiter.Set()
        End If
    End Sub

    Private Sub CountChanged(sender As Object, e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub
    Protected Friend Overrides Sub OnConnected()
    End Sub
    Protected Friend Overrides Sub OnConnectionLost()
        ' Clearing the bound collection when the connection is lost removes profiles of the lost
        ' session from the grid.
        AdminAPI.AdministratorProfiles.Clear()
    End Sub
    Protected Friend Overrides Sub SetHeadLine()

    End Sub


    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)

    End Sub
    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs)


    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' Menu_New is added to the popup only for Full permission; its caption and its Name both
        ' get the localized "Add" text.
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permission.Full Then
            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph =  SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.AdministratorProfiles) 
            AddContextMenuItem(Menu_New)
        End If
    End Sub

    Private Sub Menu_New_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        InvokeAdd()
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As RowFilterEventArgs)

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    Public Sub New()
        MyBase.New()
        ' Name and Description are the profile fields this view passes to the base ListViewSnapin
        ' as supported.
        SupportedFields = New String() {"Name", "Description"}
    End Sub


    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles MyBase.DelPressed

        Try
            ' The Delete key rebuilds the list from every selected row; unlike a right-click there
            ' is no clicked profile, so with nothing selected nothing happens.
            ContextMenu_SelectedAdministratorProfiles.Clear()
            For Each rowhandle In GetSelectedRowHandles()
                Dim AssignedPermissionProfile = AdminAPI.AdministratorProfiles(ListViewControl.GetDataSourceRowIndex(rowhandle))
                ContextMenu_SelectedAdministratorProfiles.Add(AssignedPermissionProfile)
            Next

            ' Deletion needs Full permission, the same level that offers Delete in the context
            ' menu; each profile still gets its own confirmation in executeMenuClick.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration) = Permission.Full Then
                executeMenuClick("DELETE")
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
