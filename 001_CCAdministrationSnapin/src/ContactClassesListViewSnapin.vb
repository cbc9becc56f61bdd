' Shows the conversation classes held in AdminAPI.ConversationClasses in a DevExpress grid, and
' lets an administrator open, add or delete them. On_Show binds the grid to that collection once
' and subscribes to its change events, and OnShutdown unsubscribes them. The right-click menu and
' the Delete key both fill ContextMenu_SelectedConversationClasses before calling
' executeMenuClick, which acts according to the menu tag. Forms and dialogs are opened through
' SnapIn.BeginInvokeIfRequired. The entries offered depend on the administrator's
' ContactClass_Configuration permission: Full gives Properties, Delete and Add, and Read gives
' only Show.
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralTrace
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports IconManager
Imports System.ComponentModel

Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraBars

Public Class ContactClassesListViewSnapin
    Inherits ListViewSnapin
    ''' <summary>
    ''' Guards against disposing Menu_New a second time when Dispose is called more than once.
    ''' </summary>
    Private _disposed As Boolean = False

    ''' <summary>
    ''' Exceptions here are swallowed, and the base Dispose still runs in Finally, so base cleanup
    ''' happens even if disposing the menu fails.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not _disposed Then
                If disposing Then
                    'Properties
                    If Not Menu_New Is Nothing Then Menu_New.Dispose() : Menu_New = Nothing
                End If
                _disposed = True
            End If
        Catch ex As Exception

        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "Listview event registration"
    ''' <summary>
    ''' Fills the unbound icon column. ListSourceRowIndex indexes AdminAPI.ConversationClasses
    ''' directly because the grid is bound to that collection. On error the cell value is left unset
    ''' and the error is traced.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim _current As Struct_ConversationClass = AdminAPI.ConversationClasses.Item(e.ListSourceRowIndex)
            e.Value = BitmapManager.GetImage(_current)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The tag is upper-cased so that it matches the "PROPERTY", "DELETE" and "ADD" cases in
    ''' executeMenuClick.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim MenuTag As String = CObj(CType(sender, DXMenuItem).Tag).ToString.ToUpper
        executeMenuClick(MenuTag)
    End Sub

    ''' <summary>
    ''' Shared by PopupMenuShowing, DelPressed and executeMenuClick. It must be filled with the
    ''' target classes before executeMenuClick runs, because that method acts only on this list.
    ''' </summary>
    Private ContextMenu_SelectedConversationClasses As New List(Of Struct_ConversationClass)
    ''' <summary>
    ''' For PROPERTY and DELETE, a separate UI action is queued for every class in the list.
    ''' Deleting three selected classes therefore shows three confirmation dialogs, one per class.
    ''' Outer exceptions are swallowed.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try
            'Operation to all selected classes
            For Each m_current As Struct_ConversationClass In ContextMenu_SelectedConversationClasses
                Select Case Tag
                    Case "PROPERTY".ToUpper
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim form As ContactClassForm = New ContactClassForm(AdminAPI)
                                                             form.IsNew = False
                                                             form.PhoneClass = m_current
                                                             ShowForm(form)
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                    Case "DELETE".ToUpper
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             'ConfirmationWindow
                                                             Dim delForm As SaveForm = New SaveForm(AdminAPI)
                                                             delForm.InfoText.Text = Localizer.Localize("PhoneClassDelete") & Environment.NewLine & m_current.Name
                                                             delForm.Text = Localizer.Localize("PhoneClassDelete")
                                                             Dim _result As DialogResult = ShowDialog(delForm)
                                                             ' Any result other than OK skips the delete request
                                                             ' for this class only. The other queued classes
                                                             ' still get their own dialogs.
                                                             If _result <> DialogResult.OK Then Exit Sub
                                                             AdminAPI.Request_Admin_Delete_PhoneClass(m_current)
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                End Select
            Next
            ' ADD is checked outside the loop, so it opens exactly one new-class form no matter
            ' how many classes are in the list.
            If Tag = "ADD".ToUpper Then
                Menu_New_ItemClick(Me, Nothing)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The class on whose row the context menu was last opened. Per-class entries are added only
    ''' when it is set.
    ''' </summary>
    Private PhoneClassFiredContext As Struct_ConversationClass = Nothing
    ''' <summary>
    ''' Empty override, so cells keep the grid's default drawing.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
    End Sub
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            ' The hit info computed from the mouse point decides whether the click landed on a
            ' row. Menu entries are only built for row clicks.
            Dim info As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)

            ' Cleared on every popup, so a right-click outside the rows leaves nothing for
            ' executeMenuClick to act on.
            ContextMenu_SelectedConversationClasses.Clear()

            ContextMenu = e.Menu
            ' Selects the row under the pointer so that it is included in GetSelectedRows below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)

            If info.InRow Then

                If ContextMenu IsNot Nothing Then
                    ' Removes the entries left from the previous popup before new ones are added.
                    CType(ContextMenu, DXSubMenuItem).Items.Clear()
                End If

                Try
                    ' The row handle is converted to a data source index before the collection is
                    ' indexed, because grid sorting can make the two differ.
                    PhoneClassFiredContext = AdminAPI.ConversationClasses.Item(ListViewControl.GetDataSourceRowIndex(info.RowHandle))
                    ContextMenu_SelectedConversationClasses.Add(PhoneClassFiredContext)
                    'At least one class was selected
                    'Get also the other selected classes and add them to the list
                    For Each r As Integer In ListViewControl.GetSelectedRows
                        Dim Struct As Struct_ConversationClass = AdminAPI.ConversationClasses.Item(ListViewControl.GetDataSourceRowIndex(r))
                        ' Contains keeps the clicked row from being added twice, since it is
                        ' normally also selected. For example, right-clicking row 2 while rows 2
                        ' and 5 are selected gives a list of two classes, not three.
                        If Not ContextMenu_SelectedConversationClasses.Contains(Struct) Then ContextMenu_SelectedConversationClasses.Add(Struct)
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                If PhoneClassFiredContext IsNot Nothing Then
                    ' Full permission offers Properties and Delete. Read offers Show, which uses
                    ' the same PROPERTY tag and so opens the same form. Any other level adds no
                    ' per-class entries.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) = Permission.Full Then
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Properties"), CObj("PROPERTY"), BitmapManager.GetImage(ControlTypes.Configuration, ControlState.GRAY))
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Delete"), CObj("DELETE"), BitmapManager.GetImage(ControlTypes.List_Errors))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) = Permission.Read Then
                        AddContextMenuEntry(CType(ContextMenu, DXSubMenuItem), Localizer.Localize("Show"), CObj("PROPERTY"), BitmapManager.GetImage(ControlTypes.Configuration, ControlState.GREENyellow))
                    End If
                End If

                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) = Permission.Full Then
                    ' Add needs Full permission. It is still only offered when the click was on a
                    ' row.
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), CObj("ADD"), True, SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.ContactNode, 0))
                End If

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        Try
            ' Only a left double-click opens the form; single clicks and other buttons do nothing
            ' here.
            If CType(e, System.Windows.Forms.MouseEventArgs).Clicks = 2 And CType(e, System.Windows.Forms.MouseEventArgs).Button = Windows.Forms.MouseButtons.Left Then
                ' Opens the properties form for the clicked row only, ignoring any other selected
                ' rows.
                Dim DataSourceIndex As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim Struct As Struct_ConversationClass = AdminAPI.ConversationClasses.Item(DataSourceIndex)
                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim form As ContactClassForm = New ContactClassForm(AdminAPI)
                                                     form.IsNew = False
                                                     form.PhoneClass = Struct
                                                     ShowForm(form)
                                                 Catch ex As Exception
                                                     Trace.Error(ex)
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
        ' A non-null DataSource means the view was shown before. Returning early prevents binding
        ' again and subscribing the handlers twice, which OnShutdown would then remove only once.
        If ListViewControl.DataSource IsNot Nothing Then Exit Sub
        ListViewControl.DataSource = AdminAPI.ConversationClasses
        AddHandler AdminAPI.ConversationClasses.Reset, AddressOf CountChanged
        AddHandler AdminAPI.ConversationClasses.ValueAdded, AddressOf CountChanged
        AddHandler AdminAPI.ConversationClasses.ValueChanged, AddressOf Refresh
        AddHandler AdminAPI.ConversationClasses.ValueRemoved, AddressOf CountChanged
    End Sub
    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.ConversationClasses.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.ConversationClasses.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.ConversationClasses.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.ConversationClasses.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Called in Finally so the base shutdown runs even if removing a handler fails.
            MyBase.OnShutdown(status)
        End Try
    End Sub
    ''' <summary>
    ''' Handles ValueChanged by repainting only the changed class's row. The class's collection
    ''' index is converted to a row handle first. A class no longer in the collection is ignored,
    ''' and UIRefreshWaiter is set only after a repaint.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, e As VellaTo.ValueEventArgs(Of Struct_ConversationClass))
        If AdminAPI.ConversationClasses.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.ConversationClasses.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub
    ''' <summary>
    ''' Adds, removals and resets change the number of rows, so the whole grid is repainted rather
    ''' than a single row.
    ''' </summary>
    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub
    Protected Friend Overrides Sub OnConnected()

    End Sub
    Protected Friend Overrides Sub OnConnectionLost()
        ' Emptying the bound collection on connection loss leaves the grid without classes from
        ' the lost connection.
        AdminAPI.ConversationClasses.Clear()
    End Sub
    Protected Friend Overrides Sub SetHeadLine()
    End Sub
    Public Sub New()
        SupportedFields = New String() {"Name", "Description", "Priority"}
    End Sub
    Protected Friend Overrides Sub OnDataRefresh()

    End Sub
    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)

    End Sub
    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)
    End Sub

#End Region

    'Menus

    Private WithEvents Menu_New As BarStaticItem = New BarStaticItem
    ''' <summary>
    ''' Menu_New is offered only with Full permission. Its caption, name and glyph are set on every
    ''' popup before it is added to the base menu.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) = Permission.Full Then
            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.ContactNode)
            AddContextMenuItem(Menu_New)
        End If
    End Sub
    ''' <summary>
    ''' Opens a blank form with IsNew set to True. It is also called from executeMenuClick with
    ''' Nothing as the event arguments, which this method does not read.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim form As ContactClassForm = New ContactClassForm(AdminAPI)
                                                 form.IsNew = True
                                                 ShowForm(form)
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception

        End Try
    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)

    End Sub
    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' Keyboard delete path. It requires the same Full permission as the menu, and refills the
    ''' shared list from the current selection. It then reuses the DELETE branch, so every selected
    ''' class still gets its own confirmation.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.ContactClass_Configuration) <> Permission.Full Then Exit Sub
            ContextMenu_SelectedConversationClasses.Clear()

            For Each rowHandle In GetSelectedRowHandles()
                Dim Struct As Struct_ConversationClass = AdminAPI.ConversationClasses.Item(ListViewControl.GetDataSourceRowIndex(rowHandle))
                ContextMenu_SelectedConversationClasses.Add(Struct)
            Next

            ' The tag is passed already upper-cased because executeMenuClick compares it directly
            ' against the upper-cased cases.
            executeMenuClick("DELETE")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
