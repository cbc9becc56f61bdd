' Shows the administration API's wallboard configurations in a grid and lets an administrator
' open, create and delete them. On_Show binds the grid to AdminAPI.WallboardConfigurations once
' and subscribes to its change events, which repaint one row or the whole view; OnShutdown removes
' those subscriptions. A right-click or the Del key first fills ContextMenu_SelectedWallboards,
' and executeMenuClick then acts on that list according to the uppercase tag of the chosen entry.
' Every open path builds a WallboardDesigner with the logged-in administrator's wallboard
' permission, and its OnSave event sends the configuration back through
' Request_Save_Wallboard_Configuration.
Imports VellaTo
Imports VellaTo.Permissions.Base
Imports AdminAPI
Imports ClientAPI
Imports CCAdministrationShared
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Columns
Imports System.ComponentModel
Imports DevExpress.XtraPrinting
Imports System.Drawing
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports IconManager
Imports DevExpress.XtraEditors
Imports wellevex.EMail
Imports wellevex.LicensingFramework
Imports wellevex.CoreLib
Imports wellevex.Localization
Imports MimeKit
Imports DevExpress.XtraScheduler.Exchange

Public Class WallboardsListViewSnapin
    Inherits ListViewSnapin


    ''' <summary>
    ''' Configurations the next menu action applies to; ListViewControl_PopupMenuShowing and
    ''' ListViewSnapin_DelPressed clear and refill it, and executeMenuClick only reads it.
    ''' </summary>
    Private ContextMenu_SelectedWallboards As New List(Of Struct_WallboardConfiguration)
    ''' <summary>
    ''' The configuration under the cursor at the last right-click on a row; the Properties, Delete
    ''' and Show entries are only offered while it is not Nothing.
    ''' </summary>
    Private WallboardFiredContext As Struct_WallboardConfiguration = Nothing


    ''' <summary>
    ''' Supplies the unbound column's image: ListSourceRowIndex is an index into the bound
    ''' collection, so it selects the configuration directly. On any error the cell value stays
    ''' unset and the exception is only traced.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData


        Try
            Dim LI As Struct_WallboardConfiguration = AdminAPI.WallboardConfigurations(e.ListSourceRowIndex)

            e.Value = SharedFunctions.BitmapManager.GetImage(LI)

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub


    ''' <summary>
    ''' The Tag set by AddContextMenuEntry is uppercased here, so executeMenuClick compares it
    ''' against uppercase tags only.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As System.EventArgs)

        executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString.ToUpper)

    End Sub

    ''' <summary>
    ''' PROPERTY and DELETE run once per selected configuration, so selecting three wallboards opens
    ''' three designers or asks three confirmations. ADD is handled after the loop, so it runs
    ''' exactly once and does not depend on the selection; with an empty list, only ADD does
    ''' anything.
    ''' </summary>
    Private Sub executeMenuClick(Tag As String)

        Try

            For Each WallboardContext In ContextMenu_SelectedWallboards


                Select Case Tag

                    Case "PROPERTY".ToUpper 'we show a properties dialog'

                        ' Each queued action uses WallboardContext from its own iteration, because
                        ' a For Each variable captured by a lambda is fresh on each pass in Visual
                        ' Basic.
                        SnapIn.BeginInvokeIfRequired(New Action(Sub()

                                                                    Try

                                                                        Dim fwallboardDesigner As New WallboardDefinitions.WallboardDesigner
                                                                        fwallboardDesigner.Displays = AdminAPI.WallboardDisplayConfigurations
                                                                        fwallboardDesigner.Configuration = WallboardContext
                                                                        fwallboardDesigner.ControlBox = False
                                                                        fwallboardDesigner.MinimumSize = fwallboardDesigner.Size
                                                                        fwallboardDesigner.Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration)
                                                                        AddHandler fwallboardDesigner.OnSave, AddressOf WallboardDesigner_OnSave
                                                                        SharedFunctions.ShowForm(fwallboardDesigner)

                                                                    Catch ex As Exception
                                                                        GeneralTrace.Trace.Error(ex)

                                                                    End Try


                                                                End Sub))

                    Case "DELETE".ToUpper

                        SnapIn.BeginInvokeIfRequired(New Action(Sub()

                                                                    Try

                                                                        Dim form As New SaveForm(AdminAPI)
                                                                        form.InfoText.Text = Localizer.Localize("WallboardDelete") & Environment.NewLine & WallboardContext.Name
                                                                        form.Text = Localizer.Localize("WallboardDelete")
                                                                        ' Only an OK result sends the delete request;
                                                                        ' cancelling or closing the dialog leaves the
                                                                        ' configuration untouched.
                                                                        Select Case SharedFunctions.ShowDialog(form)

                                                                            Case DialogResult.OK


                                                                                AdminAPI.Request_Delete_Wallboard_Configuration(WallboardContext)


                                                                        End Select

                                                                    Catch ex As Exception
                                                                        GeneralTrace.Trace.Error(ex)

                                                                    End Try


                                                                End Sub))
                End Select

            Next


            Select Case Tag


                Case "ADD".ToUpper
                    ' Reuses the toolbar Add handler with no click arguments, so the context-menu
                    ' Add and the popup-menu Add open the same empty designer.
                    Menu_New_ItemClick(Me, Nothing)

            End Select

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)

        End Try

    End Sub


    ''' <summary>
    ''' The Displays cell holds a comma-separated list of display ids, and only its shown text is
    ''' rewritten here with display names. Example: for "3,abc,5", where only key "3" exists with
    ''' the name "Hall ", "abc" fails to parse and "5" is not found, so ss becomes "Hall," and the
    ''' text shown is "Hall". If nothing matches, the cell shows an empty string.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        Try

            If e.Column.FieldName.ToUpper = "Displays".ToUpper Then

                Dim ss As String = String.Empty

                For Each s In e.CellValue.ToString.Split(",")

                    Dim displayid As String = s
                    Dim iid As Integer = 0
                    If Integer.TryParse(displayid, iid) = True Then
                        ' The lookup uses the original string token s, not the parsed iid, so
                        ' TryParse only filters out tokens that are not numbers.
                        If AdminAPI.WallboardDisplayConfigurations.ContainsKey(s) = True Then ss &= AdminAPI.WallboardDisplayConfigurations.TryGetValue(s).Name.Trim & ","

                    End If

                Next

                If ss.Length > 0 Then
                    ' Drops the trailing comma that each appended name leaves behind.
                    ss = Left(ss, ss.Length - 1)

                End If

                e.DisplayText = ss.Trim

            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the context menu on each right-click. Clicks outside a row leave the selection list
    ''' empty and the menu items untouched. On a row, the clicked configuration is added first,
    ''' followed by every other selected row without duplicates, so executeMenuClick acts on the
    ''' whole selection.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try

            Dim HitInfo As GridHitInfo = Me.ListViewControl.CalcHitInfo(e.Point)

            ContextMenu_SelectedWallboards.Clear()
            ContextMenu = e.Menu 'now the visual menu. needed for adding something'

            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle) 'marking the row which was clicked'


            If HitInfo.InRow = True Then

                If ContextMenu IsNot Nothing Then ContextMenu.Items.Clear()

                'this is a workaround because ADX doesn't accept passing a custom data object which could determine which item was clicked.'
                Try

                    ' GetDataSourceRowIndex turns the view's row handle into an index in the bound
                    ' collection, which can differ from the handle once the grid is sorted or
                    ' filtered.
                    WallboardFiredContext = AdminAPI.WallboardConfigurations(Me.ListViewControl.GetDataSourceRowIndex(HitInfo.RowHandle))
                    ContextMenu_SelectedWallboards.Add(WallboardFiredContext)

                    For Each rowhndl As Integer In Me.ListViewControl.GetSelectedRows()

                        Dim LoginElement As Struct_WallboardConfiguration = AdminAPI.WallboardConfigurations(Me.ListViewControl.GetDataSourceRowIndex(rowhndl))
                        If ContextMenu_SelectedWallboards.Contains(LoginElement) = False Then ContextMenu_SelectedWallboards.Add(LoginElement)


                    Next

                Catch ex As Exception
                    SharedFunctions.AdminTrace.Error(ex)

                End Try
                'now our various menus are added using AddcontextMenuentry which allows 'visual elements' and data objects

                If WallboardFiredContext IsNot Nothing Then
                    ' Full permission offers Properties and Delete. Read permission offers only
                    ' Show, which reuses the PROPERTY tag and opens the same designer, and that
                    ' designer is then given Read as its Permission.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.Agents))
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.Statistics, IconManager.ControlState.RED))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permission.Read Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.Agents, IconManager.ControlState.GREEN))
                    End If
                End If


                ' Add is offered on any row click with Full permission, even when
                ' WallboardFiredContext is Nothing.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permission.Full Then
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.Wallboard, IconManager.ElementSelectionState.Unselected))
                End If

            End If


        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Only a left double-click opens the designer for the clicked row; single clicks and other
    ''' buttons do nothing here.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)

        Try
            If (CType(e, System.Windows.Forms.MouseEventArgs).Clicks = 2 And CType(e, System.Windows.Forms.MouseEventArgs).Button = Windows.Forms.MouseButtons.Left) Then

                ' Despite its name, rowhandle holds the data source index, not the view handle.
                Dim rowhandle As Integer = Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle)

                Dim WallboardConfiguration = AdminAPI.WallboardConfigurations(rowhandle)
                SnapIn.BeginInvokeIfRequired(New Action(Sub()

                                                            Try


                                                                Dim fwallboardDesigner As New WallboardDefinitions.WallboardDesigner
                                                                fwallboardDesigner.Displays = AdminAPI.WallboardDisplayConfigurations
                                                                fwallboardDesigner.Configuration = WallboardConfiguration
                                                                fwallboardDesigner.ControlBox = False
                                                                fwallboardDesigner.MinimumSize = fwallboardDesigner.Size
                                                                fwallboardDesigner.Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration)
                                                                AddHandler fwallboardDesigner.OnSave, AddressOf WallboardDesigner_OnSave
                                                                SharedFunctions.ShowForm(fwallboardDesigner)

                                                            Catch ex As Exception
                                                                GeneralTrace.Trace.Error(ex)

                                                            End Try


                                                        End Sub))
            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)

        End Try

    End Sub

    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub

    ''' <summary>
    ''' The DataSource check makes binding and event subscription happen only on the first show, so
    ''' later shows do not add duplicate handlers.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If (Me.ListViewControl.DataSource Is Nothing) Then


            Me.ListViewControl.DataSource = AdminAPI.WallboardConfigurations

            'this has to be done here per ViewControl, because this way only the events are handled for this control

            AddHandler AdminAPI.WallboardConfigurations.Reset, AddressOf CountChanged
            AddHandler AdminAPI.WallboardConfigurations.ValueAdded, AddressOf CountChanged
            ' A changed value only needs its own row repainted, while additions, removals and
            ' resets change the row count and trigger CountChanged.
            AddHandler AdminAPI.WallboardConfigurations.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.WallboardConfigurations.ValueRemoved, AddressOf CountChanged

        End If

    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.WallboardConfigurations.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.WallboardConfigurations.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.WallboardConfigurations.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.WallboardConfigurations.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' Runs even if removing a handler throws, so the base shutdown always happens.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' IndexOf gives the configuration's position in the bound collection, and GetRowHandle maps it
    ''' to the view's row handle for RepaintRow. Values no longer in the collection are skipped, and
    ''' UIRefreshWaiter is then not set.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of Struct_WallboardConfiguration))

        If AdminAPI.WallboardConfigurations.Contains(e.Value) = True Then
            Me.ListViewControl.RepaintRow(Me.ListViewControl.GetRowHandle(AdminAPI.WallboardConfigurations.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If

    End Sub

    Private Sub CountChanged(sender As Object, e As EventArgs)
        With Me.ListViewControl
            .RepaintAll()
        End With

    End Sub


    Protected Friend Overrides Sub OnConnected()

    End Sub
    Protected Friend Overrides Sub OnConnectionLost()

        ' Empties the bound collection, so the grid keeps no configurations from the lost
        ' connection.
        AdminAPI.WallboardConfigurations.Clear()

    End Sub

    Protected Friend Overrides Sub SetHeadLine()

    End Sub

    Public Sub New()
        ' "Displays" is the field whose text GridView_CustomDrawCell replaces with display names.
        SupportedFields = {"Name", "CycleTime", "LoginDeviceIPAddress", "Fullscreen", "PCs", "Displays"}
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Declared WithEvents so that Menu_New_ItemClick receives its clicks; the same item is reused
    ''' every time the popup menu opens.
    ''' </summary>
    Private WithEvents Menu_New As New DevExpress.XtraBars.BarStaticItem

    ''' <summary>
    ''' The Add item is only added for administrators with Full wallboard permission; otherwise this
    ''' popup gets nothing from this view.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)

        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permission.Full Then

            With Menu_New
                .Caption = Localizer.Localize("Add")
                .Name = Localizer.Localize("Add")
                .Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.Wallboard, ElementSelectionState.Unselected)
            End With

            AddContextMenuItem(Menu_New)


        End If

    End Sub
    ''' <summary>
    ''' Setting Configuration to Nothing opens the designer without an existing wallboard. When it
    ''' is saved, WallboardDesigner_OnSave sends whatever configuration the designer then holds.
    ''' Errors inside the queued action are traced, but errors from queuing it are caught and
    ''' ignored.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick

        Try

            SnapIn.BeginInvokeIfRequired(New Action(Sub()

                                                        Try

                                                            Dim fwallboardDesigner As New WallboardDefinitions.WallboardDesigner
                                                            fwallboardDesigner.Displays = AdminAPI.WallboardDisplayConfigurations
                                                            fwallboardDesigner.Configuration = Nothing
                                                            fwallboardDesigner.ControlBox = False
                                                            fwallboardDesigner.MinimumSize = fwallboardDesigner.Size
                                                            fwallboardDesigner.Permission = AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration)
                                                            AddHandler fwallboardDesigner.OnSave, AddressOf WallboardDesigner_OnSave
                                                            SharedFunctions.ShowForm(fwallboardDesigner)

                                                        Catch ex As Exception
                                                            GeneralTrace.Trace.Error(ex)

                                                        End Try

                                                    End Sub))

        Catch ex As Exception

        End Try

    End Sub

    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)

    End Sub

    ''' <summary>
    ''' Shared by all three ways of opening the designer, so new and edited configurations both go
    ''' through Request_Save_Wallboard_Configuration.
    ''' </summary>
    Private Sub WallboardDesigner_OnSave(ByVal sender As WallboardDefinitions.WallboardDesigner)
        AdminAPI.Request_Save_Wallboard_Configuration(sender.Configuration)
    End Sub
    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub

    ''' <summary>
    ''' Del builds the target list from the grid selection instead of a right-click, and it only
    ''' deletes with Full permission. Each selected configuration still gets its own confirmation
    ''' dialog in executeMenuClick.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.DelPressed

        Try

            ContextMenu_SelectedWallboards.Clear()

            For Each rowhandle As Integer In GetSelectedRowHandles()
                ' GetSelectedRowHandles returns view handles, so each one is converted to a data
                ' source index before it indexes the collection.
                Dim rec = AdminAPI.WallboardConfigurations(Me.ListViewControl.GetDataSourceRowIndex(rowhandle))
                ContextMenu_SelectedWallboards.Add(rec)
            Next

            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Wallboard_WallboardConfiguration) = Permission.Full Then
                executeMenuClick("DELETE")
            End If


        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)

        End Try

    End Sub

End Class
