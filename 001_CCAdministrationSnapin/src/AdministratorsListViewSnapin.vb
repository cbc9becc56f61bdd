' Administrators are shown in a management-console list view bound directly to
' AdminAPI.Administrators, with per-row icons and culture names drawn in, and the grid is
' repainted when that collection raises its events. Right-click, double-click and the Delete key
' open administrator forms or confirm deletions, and the entries offered depend on the logged-in
' administrator's permission level. The popup handler and the Delete-key handler fill
' ContextMenu_SelectedAdministrators, and executeMenuClick later acts on it, so that list must be
' filled before a menu command runs. Form work is always queued through
' SnapIn.BeginInvokeIfRequired.
Imports VellaTo
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.XtraEditors
Imports Microsoft.ManagementConsole
Imports CCAdministrationShared
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex.Localization
Imports wellevex.Localization.Localizer

Public Class AdministratorsListViewSnapin
    Inherits ListViewSnapin

    ''' <summary>
    ''' Administrators a pending menu command acts on, filled by the popup or Delete-key handler and
    ''' read by executeMenuClick; it is cleared before each refill.
    ''' </summary>
    Private ContextMenu_SelectedAdministrators As List(Of GeneralDefinitions.Struct_Administrator) = New List(Of GeneralDefinitions.Struct_Administrator)
    ''' <summary>
    ''' Administrator under the mouse at the last right-click; it gates the row-specific menu
    ''' entries and is placed first in the selection list.
    ''' </summary>
    Private AdministratorFiredContext As GeneralDefinitions.Struct_Administrator = Nothing

    ''' <summary>
    ''' Fills the unbound column with an icon for each administrator. ListSourceRowIndex is already
    ''' an index into the bound collection, so it needs no row-handle conversion.
    ''' </summary>
    Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim Admin As GeneralDefinitions.Struct_Administrator = AdminAPI.Administrators(e.ListSourceRowIndex)
            e.Value = BitmapManager.GetImage(Admin)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The Tag string given to AddContextMenuEntry is used as the command name.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As System.EventArgs)
        executeMenuClick(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString)
    End Sub

    ''' <summary>
    ''' Row commands run once per selected administrator, so deleting three rows queues three
    ''' separate confirmation dialogs. The add commands are outside the loop and run once, whatever
    ''' the selection.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        For Each Admin As GeneralDefinitions.Struct_Administrator In ContextMenu_SelectedAdministrators
            Select Case Tag
                Case "PROPERTY".ToUpper
                    ' The form gets the administrator's own Active Directory flag, so it opens in
                    ' the matching mode.
                    SnapIn.BeginInvokeIfRequired(Sub()
                                                     Try
                                                         Dim AdministratorForm As New AdministratorForm(AdminAPI, Admin.IsActiveDirectoryUser)
                                                         AdministratorForm.Administrator = Admin
                                                         ShowForm(AdministratorForm)
                                                     Catch ex As Exception
                                                         GeneralTrace.Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                Case "DELETE".ToUpper

                    ' A deletion is requested only when the confirmation dialog returns OK. Any
                    ' other result leaves this lambda, and the remaining queued dialogs still
                    ' appear.
                    SnapIn.BeginInvokeIfRequired(Sub()
                                                     Try
                                                         Dim SaveForm As New SaveForm(AdminAPI)
                                                         SaveForm.InfoText.Text = Localize("AdministratorDelete") & Environment.NewLine & Admin.Name
                                                         SaveForm.Text = Localize("AdministratorDelete")
                                                         Select Case ShowDialog(SaveForm)
                                                             Case System.Windows.Forms.DialogResult.OK
                                                                 'OK
                                                             Case Else
                                                                 'Nothing else required - work already done
                                                                 Exit Sub
                                                         End Select
                                                         AdminAPI.RequestDeleteAdministrator(Admin)
                                                     Catch ex As Exception
                                                         GeneralTrace.Trace.Error(ex)
                                                     End Try
                                                 End Sub)
            End Select
        Next
        Select Case Tag
            Case "ADD".ToUpper
                InvokeAdd()
            Case "ADDFROMAD"
                InvokeAddFromAD()
        End Select

    End Sub

    ''' <summary>
    ''' A form opened without an Administrator assigned is used to create a new local (non–Active
    ''' Directory) administrator.
    ''' </summary>
    Private Sub InvokeAdd()
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim AdministratorForm As New AdministratorForm(AdminAPI, False)
                                                 ShowForm(AdministratorForm)
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same as InvokeAdd, but the form is created in Active Directory mode.
    ''' </summary>
    Private Sub InvokeAddFromAD()
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim AdministratorForm As New AdministratorForm(AdminAPI, True)
                                                 ShowForm(AdministratorForm)
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Cells of the Culture column show CultureInfoItem's long name instead of the raw stored
    ''' value. Every other column keeps its default text.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        Try
            If e.Column.FieldName.ToUpper = "Culture".ToUpper Then
                Dim CultureInfoItem As New CultureInfoItem(e.CellValue)
                If CultureInfoItem IsNot Nothing Then
                    e.DisplayText = CultureInfoItem.LongName
                Else
                    e.DisplayText = String.Empty
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the grid's right-click menu for the current click, and records which administrators
    ''' later commands apply to.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            Dim gridHintInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ContextMenu_SelectedAdministrators.Clear()

            Me.ContextMenu = e.Menu
            ' Selects the row under the pointer first, so a right-click on an unselected row still
            ' acts on that row.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)


            ' Clicks outside a row add no entries of this class at all, not even the add commands.
            If gridHintInfo.InRow Then
                If ContextMenu IsNot Nothing Then
                    ContextMenu.Items.Clear()
                End If
                Try
                    ' Converts the visual row handle to a collection index, because sorting or
                    ' filtering in the grid can change the order.
                    AdministratorFiredContext = AdminAPI.Administrators(ListViewControl.GetDataSourceRowIndex(gridHintInfo.RowHandle))
                    ContextMenu_SelectedAdministrators.Add(AdministratorFiredContext)
                    Dim selectedRows As Integer() = ListViewControl.GetSelectedRows
                    ' Adds the rest of the selection after the clicked administrator and skips
                    ' duplicates, so no administrator is processed twice.
                    For Each selectedRow As Integer In selectedRows
                        Dim admin As GeneralDefinitions.Struct_Administrator = AdminAPI.Administrators(ListViewControl.GetDataSourceRowIndex(selectedRow))
                        If Not ContextMenu_SelectedAdministrators.Contains(admin) Then
                            ContextMenu_SelectedAdministrators.Add(admin)
                        End If
                    Next

                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try
                If AdministratorFiredContext IsNot Nothing Then
                    ' Full configuration permission offers Properties and Delete. Read permission
                    ' offers only Show, with a gray icon, which uses the same PROPERTY command and
                    ' opens the same form.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localize("Properties"), "PROPERTY", BitmapManager.GetImage(ControlTypes.AssociatedContextMenu))
                        AddContextMenuEntry(ContextMenu, Localize("Delete"), "DELETE", BitmapManager.GetImage(ControlTypes.Delete))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(ContextMenu, Localize("Show"), "PROPERTY", BitmapManager.GetImage(ControlTypes.AssociatedContextMenu, IconManager.ControlState.GRAY))
                    End If

                End If
                ' The add commands need full configuration permission but do not depend on a
                ' resolved row.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                    AddContextMenuEntry(ContextMenu, Localize("Add"), "ADD", True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.myCC))
                    AddContextMenuEntry(ContextMenu, Localize("AddFromAD"), "ADDFROMAD", True, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.myCC))
                End If
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A left double-click on a row opens that administrator's form. This matches the Properties
    ''' command but does not check permissions here.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' The event arguments are cast to MouseEventArgs to read the click count and the
            ' button.
            If CType(e, MouseEventArgs).Clicks = 2 And CType(e, MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then

                Dim rowHandle As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)

                Dim Admin As GeneralDefinitions.Struct_Administrator = Nothing
                Admin = AdminAPI.Administrators(rowHandle)

                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try

                                                     Dim AdministratorForm As New AdministratorForm(AdminAPI, Admin.IsActiveDirectoryUser)
                                                     AdministratorForm.Administrator = Admin
                                                     ShowForm(AdministratorForm)
                                                 Catch ex As Exception
                                                     GeneralTrace.Trace.Error(ex)
                                                 End Try
                                             End Sub)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub On_Initialize(status As AsyncStatus)

    End Sub

    ''' <summary>
    ''' Binds the grid and subscribes to the collection only the first time the view is shown, so
    ''' later showings do not attach the handlers twice.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If Me.ListViewControl.DataSource Is Nothing Then


            Me.ListViewControl.DataSource = AdminAPI.Administrators
            ' Resets, additions and removals change the row count and repaint every row. A changed
            ' value repaints only its own row, in Refresh.
            AddHandler AdminAPI.Administrators.Reset, AddressOf CountChanged
            AddHandler AdminAPI.Administrators.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.Administrators.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.Administrators.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Administrators.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Administrators.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Administrators.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Administrators.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Runs in Finally, so the base shutdown still happens when removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints the row of a changed administrator. The Contains check skips values no longer in
    ''' the collection, so IndexOf never returns -1.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of GeneralDefinitions.Struct_Administrator))
        If AdminAPI.Administrators.Contains(e.Value) Then

            ' The collection index is mapped back to a visual row handle. For example, index 4 can
            ' be at a different visible position after sorting.
            Dim RowHandle As Integer = ListViewControl.GetRowHandle(AdminAPI.Administrators.IndexOf(e.Value))

            ListViewControl.RepaintRow(RowHandle)

            ' Signals UIRefreshWaiter after the repaint.
            UIRefreshWaiter.Set()
        End If

    End Sub

    Private Sub CountChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()

    End Sub

    ''' <summary>
    ''' Empties the shared collection after a lost connection, so the view does not keep stale
    ''' administrators.
    ''' </summary>
    Protected Friend Overrides Sub OnConnectionLost()

        AdminAPI.Administrators.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()
        SnapIn.BeginInvokeIfRequired(Sub()
                                         Try
                                             ' Counts administrators whose LoginTime differs from
                                             ' the default value. For example, if two of five have
                                             ' a login time, the bar shows the localized "Active"
                                             ' label followed by ": 2".
                                             DescriptionBarText = String.Format("{0}: {1}", Localize("Active"), (From Admin As GeneralDefinitions.Struct_Administrator In AdminAPI.Administrators.Values Where Admin.LoginTime <> Nothing).Count)
                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
    End Sub

    Public Sub New()
        MyBase.New()
        ' The base class shows these fields as columns. Culture is redrawn in
        ' GridView_CustomDrawCell.
        Me.SupportedFields = {"Name", "Domain", "Description", "IsRootAdmin", "IsLoginAllowed", "LoginTime", "LoginDeviceIPAddress", "Culture"}

    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As System.EventArgs)

    End Sub
    ''' <summary>
    ''' Background-menu items are kept as WithEvents fields, so their clicks reach the handlers
    ''' below directly.
    ''' </summary>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem
    Private WithEvents Menu_NewFromAD As New DevExpress.XtraBars.BarStaticItem

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' These items depend on the License permission, not on Admin_Configuration as in the grid
        ' popup.
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.License) = Permissions.Base.Permission.Full Then
            Menu_New.Caption = Localize("Add")
            Menu_New.Name = Localize("Add")
            ' The Tag set here is not read, because ItemClick calls InvokeAdd directly and does
            ' not go through executeMenuClick.
            Menu_New.Tag = "Add"
            Menu_New.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.myCC)
            AddContextMenuItem(Menu_New)
            Menu_NewFromAD.Caption = Localize("ADDFROMAD")
            Menu_NewFromAD.Name = Localize("ADDFROMAD")
            Menu_NewFromAD.Tag = "ADDFROMAD"
            Menu_NewFromAD.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.myCC)
            AddContextMenuItem(Menu_NewFromAD)

        End If

    End Sub

    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        InvokeAdd()
    End Sub
    Private Sub Menu_NewFromAD_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_NewFromAD.ItemClick
        InvokeAddFromAD()
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' The Delete key collects every selected administrator and reuses the DELETE command path.
    ''' Each one still gets its own confirmation.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles MyBase.DelPressed
        Try
            ContextMenu_SelectedAdministrators.Clear()
            For Each RowHandle As Integer In GetSelectedRowHandles()
                Dim Admin = AdminAPI.Administrators(ListViewControl.GetDataSourceRowIndex(RowHandle))
                ContextMenu_SelectedAdministrators.Add(Admin)
            Next
            ' Without full configuration permission, the key press only fills the selection list
            ' and nothing is deleted.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                executeMenuClick("DELETE")
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub


End Class
