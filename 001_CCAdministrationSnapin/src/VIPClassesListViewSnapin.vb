' Shows the VIP classes held in AdminAPI.VIPClasses in a management console list view and lets the
' administrator add, open and delete them. The grid is bound to that collection the first time the
' view is shown, and collection events trigger repaints until shutdown removes the handlers. A
' right-click or the Del key fills ContextMenu_SelectedVIPClasses, and executeMenuClick then acts
' on each class in that list. Which menu entries appear depends on the logged-in administrator's
' VIP class configuration permission: Full offers Properties, Delete and Add, while Read offers
' only Show.
Option Explicit On
Option Strict On

Imports wellevex.Localization
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports Microsoft.ManagementConsole
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base
Imports DevExpress.XtraEditors
Imports CCAdministrationShared
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel
Imports DevExpress.XtraBars
Public Class VIPClassesListViewSnapin
    Inherits ListViewSnapin
    ''' <summary>
    ''' Filled by the popup handler and the Del handler, each of which clears it first, and read by
    ''' executeMenuClick.
    ''' </summary>
    Private ContextMenu_SelectedVIPClasses As List(Of Struct_VIPClass) = New List(Of Struct_VIPClass)()
    ''' <summary>
    ''' Holds the row under the pointer from the last right-click on a row; it is assigned only when
    ''' the pointer is on a row.
    ''' </summary>
    Private VIPClassFiredContext As Struct_VIPClass = Nothing

    ''' <summary>
    ''' ListSourceRowIndex already indexes the bound collection, so it needs no conversion from a
    ''' grid handle before the icon lookup; on error the cell gets no value.
    ''' </summary>
    Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim VIPClass As Struct_VIPClass = AdminAPI.VIPClasses(e.ListSourceRowIndex)
            e.Value = SharedFunctions.BitmapManager.GetImage(VIPClass, IconManager.IconSize.Small)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tag is upper-cased because executeMenuClick compares it only against upper-case
    ''' literals.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)
        executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString().ToUpper())
    End Sub

    ''' <summary>
    ''' PROPERTY and DELETE run once per selected class, so deleting three classes queues three
    ''' separate confirmations, while ADD runs once after the loop, even when the list is empty.
    ''' </summary>
    Private Sub executeMenuClick(Tag As String)
        Try
            For Each Selected As Struct_VIPClass In ContextMenu_SelectedVIPClasses
                Select Case Tag
                    Case "PROPERTY"
                        ' Work is posted through BeginInvokeIfRequired so the form is built on the
                        ' snap-in's UI thread; the loop does not wait, and each lambda captures
                        ' its own Selected.
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try

                                                             Dim VIPClassForm As New VIPClassForm(Me.AdminAPI) With {.IsNew = False, .VIPClass = Selected}
                                                             ShowForm(VIPClassForm)
                                                         Catch ex As Exception
                                                             GeneralTrace.Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                    Case "DELETE"
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim SaveForm As New SaveForm(AdminAPI)
                                                             SaveForm.InfoText.Text = Localizer.Localize("VIPClassDelete") + System.Environment.NewLine + Selected.Name
                                                             SaveForm.Text = Localizer.Localize("VIPClassDelete")
                                                             Dim result As DialogResult = SharedFunctions.ShowDialog(SaveForm)

                                                             ' Cancel or closing the dialog leaves the class
                                                             ' untouched and moves on to the next queued
                                                             ' confirmation.
                                                             If Not result = Windows.Forms.DialogResult.OK Then Exit Sub

                                                             AdminAPI.Request_Admin_Delete_VIPClass(Selected)
                                                         Catch ex As Exception
                                                             GeneralTrace.Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                End Select
            Next
            ' Nothing is passed as the event args; Menu_New_ItemClick does not read them.
            If Tag = "ADD" Then
                Menu_New_ItemClick(Me, Nothing)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Empty override, so cells keep the grid's default drawing.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            Dim _HitInfo As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ' Clearing first prevents a class from an earlier right-click from receiving this
            ' menu's action.
            ContextMenu_SelectedVIPClasses.Clear()
            Me.ContextMenu = e.Menu

            ' Selecting the row under the pointer makes it part of GetSelectedRows below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            ' Outside a row the supplied menu is left as it is and no entries are added.
            If _HitInfo.InRow Then
                If Me.ContextMenu IsNot Nothing Then
                    Me.ContextMenu.Items.Clear()
                End If
                Try
                    ' Grid handles follow the current sort, so each handle is converted to a data
                    ' source index before it indexes the collection; the clicked row is added
                    ' first and is processed first.
                    VIPClassFiredContext = AdminAPI.VIPClasses(ListViewControl.GetDataSourceRowIndex(_HitInfo.RowHandle))
                    ContextMenu_SelectedVIPClasses.Add(VIPClassFiredContext)
                    For Each SelectedRowHandle As Integer In ListViewControl.GetSelectedRows()
                        Dim VIPClass As Struct_VIPClass = AdminAPI.VIPClasses(ListViewControl.GetDataSourceRowIndex(SelectedRowHandle))
                        ' Skips the clicked row, which SelectRow has also selected. Example:
                        ' right-clicking B while A and B are selected yields the list [B, A].
                        If Not ContextMenu_SelectedVIPClasses.Contains(VIPClass) Then
                            ContextMenu_SelectedVIPClasses.Add(VIPClass)
                        End If
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try

                ' A Read level adds Show under the PROPERTY tag, which opens the same form as
                ' Properties; any other level adds no entry here.
                If VIPClassFiredContext IsNot Nothing Then
                    If (AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) = Permission.Full) Then
                        AddContextMenuEntry(DirectCast(Me.ContextMenu, DXSubMenuItem),
                                            Localizer.Localize("Properties"),
                                            "PROPERTY",
                                            SharedFunctions.BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        AddContextMenuEntry(DirectCast(Me.ContextMenu, DXSubMenuItem),
                                            Localizer.Localize("Delete"),
                                            "DELETE",
                                            SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                    ElseIf (AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) = Permission.Read) Then
                        AddContextMenuEntry(DirectCast(Me.ContextMenu, DXSubMenuItem),
                                           Localizer.Localize("Show"),
                                       "PROPERTY",
                                           SharedFunctions.BitmapManager.GetImage(ControlTypes.Properties, IconManager.ControlState.GREENyellow, IconManager.IconSize.Small))
                    End If
                End If

                ' Add does not depend on a class being resolved, but it is still offered only when
                ' the click hits a row.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) = Permission.Full Then
                    AddContextMenuEntry(Me.ContextMenu,
                                        Localizer.Localize("Add"),
                                        "ADD",
                                        True,
                                        SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.VIPNode, IconManager.ElementSelectionState.Unselected))

                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' A double left click opens the form for that single row, regardless of the other
            ' selected rows.
            If e.Clicks = 2 And e.Button = MouseButtons.Left Then
                ' Despite its name, this holds the data source index, not the grid handle.
                Dim RowHandle As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim frmVIPClass As Struct_VIPClass = AdminAPI.VIPClasses(RowHandle)

                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     Dim theVIPClassForm As New VIPClassForm(Me.AdminAPI) With {.IsNew = False, .VIPClass = frmVIPClass}
                                                     ShowForm(theVIPClassForm)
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

    Protected Friend Overrides Sub On_Show()
        ' The null check makes binding and event subscription happen once, so showing the view
        ' again does not attach the handlers twice.
        If Me.ListViewControl.DataSource Is Nothing Then
            Me.ListViewControl.DataSource = AdminAPI.VIPClasses
            AddHandler AdminAPI.VIPClasses.Reset, AddressOf CountChanged
            AddHandler AdminAPI.VIPClasses.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.VIPClasses.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.VIPClasses.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.VIPClasses.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.VIPClasses.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.VIPClasses.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.VIPClasses.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Finally runs the base shutdown even if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints only the changed row by mapping its collection index back to a grid handle; a value
    ''' no longer in the collection causes nothing to happen.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As VellaTo.ValueEventArgs(Of Struct_VIPClass))

        If AdminAPI.VIPClasses.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.VIPClasses.IndexOf(e.Value)))
            ' UIRefreshWaiter is signalled only after the row has been repainted.
            UIRefreshWaiter.Set()
        End If
    End Sub

    ''' <summary>
    ''' Adds, removals and resets shift row positions, so every row is repainted instead of a single
    ''' one.
    ''' </summary>
    Private Sub CountChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()

        ' Empties the shared collection that the grid is bound to, so the grid keeps no entries
        ' from the lost connection.
        AdminAPI.VIPClasses.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()

    End Sub
    Public Sub New()
        MyBase.New()

        ' Names the columns this list view offers.
        SupportedFields = {"Name", "Description", "Priority"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on Menu_New_ItemClick is wired; the same item
    ''' is reused for every popup.
    ''' </summary>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem

    ''' <summary>
    ''' Only Full permission adds the item, and its caption, name and glyph are set again on each
    ''' popup.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
        If (AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) = Permission.Full) Then


            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.VIPNode, IconManager.ElementSelectionState.Unselected)

            AddContextMenuItem(Menu_New)
        End If
    End Sub
    Private Sub Menu_New_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_New.ItemClick
        Try

            SnapIn.BeginInvokeIfRequired(Sub()

                                             Try
                                                 ' IsNew True with no VIPClass set opens an empty
                                                 ' form for creating a class.
                                                 Dim VIPClassForm As New VIPClassForm(AdminAPI) With {.IsNew = True}
                                                 ShowForm(VIPClassForm)
                                             Catch ex As Exception

                                                 GeneralTrace.Trace.Error(ex)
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
    ''' Users below Full permission get no effect from Del. The list is rebuilt from the selected
    ''' handles only, which are distinct and need no duplicate check, and the DELETE path is reused,
    ''' so each class still asks for its own confirmation.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles MyBase.DelPressed
        Try
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.VIPClass_Configuration) <> Permission.Full Then Exit Sub
            ContextMenu_SelectedVIPClasses.Clear()
            For Each RowHandle As Integer In GetSelectedRowHandles()
                Dim VIPClass As Struct_VIPClass = AdminAPI.VIPClasses(ListViewControl.GetDataSourceRowIndex(RowHandle))
                ContextMenu_SelectedVIPClasses.Add(VIPClass)
            Next
            executeMenuClick("DELETE")
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
