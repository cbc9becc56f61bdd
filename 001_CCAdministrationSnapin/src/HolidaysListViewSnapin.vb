' Shows the holiday calendars held in AdminAPI.Holidays in a grid and lets an administrator open,
' add or delete them by context menu, double-click or the Delete key. On_Show binds the grid to
' the collection and subscribes to its change events, which repaint rows; OnShutdown removes those
' subscriptions. Right-clicking a row collects the clicked and selected holidays into
' ContextMenu_SelectedHolidays and builds menu entries according to the Holiday_Configuration
' permission. The chosen entry's tag then drives executeMenuClick over that list. Forms and
' dialogs are always opened through SnapIn.BeginInvokeIfRequired.
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports IconManager
Imports wellevex.Localization
Imports wellevex.Serializer
Imports VellaTo
Imports VellaTo.Permissions.Base
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions

''' <summary>
''' class for the holidays listview
''' </summary>
''' <remarks></remarks>
Public Class HolidaysListViewSnapin
    Inherits ListViewSnapin

    ''' <summary>
    ''' event that is fired when processing of the data
    ''' of a cell (column) is needed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, _
                                                       ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try

            ' ListSourceRowIndex is already an index into the data source, so it can be used
            ' directly on AdminAPI.Holidays without converting a row handle. The handler does not
            ' look at e.Column, so any unbound column receives the holiday's small icon.
            Dim myHoliday As GeneralDefinitions.Struct_HolidayCalendar = AdminAPI.Holidays(e.ListSourceRowIndex)

            'Selection
            e.Value = SharedFunctions.BitmapManager.GetImage(myHoliday, IconSize.Small)

        Catch ex As Exception
            ' If the lookup or image fails, the error is traced and e.Value is left untouched, so
            ' the cell simply shows nothing new.
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' event that is fired if a contextmenu entry is clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, _
                                                      ByVal e As System.EventArgs)
        ' The tag is upper-cased here so that executeMenuClick can compare against upper-case
        ' constants; DirectCast requires the sender to be a DXMenuItem with a non-null Tag.
        executeMenuClick(DirectCast(sender, DXMenuItem).Tag.ToString().ToUpper())
    End Sub

    ''' <summary>
    ''' Filled by ListViewControl_PopupMenuShowing or by the Delete-key handler, each of which
    ''' clears it first, and then read by executeMenuClick; the menu action therefore applies to
    ''' whatever those handlers last collected.
    ''' </summary>
    Private ContextMenu_SelectedHolidays As List(Of GeneralDefinitions.Struct_HolidayCalendar) = New List(Of GeneralDefinitions.Struct_HolidayCalendar)

    ''' <summary>
    ''' PROPERTY and DELETE act once per holiday in ContextMenu_SelectedHolidays, so an empty list
    ''' does nothing for them. ADD is checked after the loop so it runs exactly once, however many
    ''' holidays are listed.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As String)
        Try

            For Each SelectedItem As GeneralDefinitions.Struct_HolidayCalendar In ContextMenu_SelectedHolidays
                ' The local gives each queued lambda its own reference to this iteration's
                ' holiday, since the lambdas run later on the UI thread.
                Dim NewHoliday As GeneralDefinitions.Struct_HolidayCalendar = SelectedItem
                Select Case Tag
                    Case "PROPERTY".ToUpper()
                        ' One edit form is queued per listed holiday; with three holidays
                        ' selected, three forms open.
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim aForm As CCAdministrationSnapin.HolidayForm = New HolidayForm(AdminAPI) With {.IsNew = False, .Holiday = NewHoliday}
                                                             SharedFunctions.ShowForm(aForm)
                                                         Catch ex As Exception
                                                             GeneralTrace.Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                    Case "DELETE".ToUpper()
                        SnapIn.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Dim aForm As SaveForm = New SaveForm(AdminAPI)
                                                             ' The confirmation text is the localized heading
                                                             ' followed by the holiday's name on a new line.
                                                             aForm.InfoText.Text = Localizer.Localize("HolidayDelete") & Environment.NewLine & NewHoliday.Name

                                                             aForm.Text = Localizer.Localize("HolidayDelete")
                                                             Dim result As DialogResult = SharedFunctions.ShowDialog(aForm)
                                                             ' Each deletion is confirmed separately; declining
                                                             ' skips only this holiday, and the loop's other
                                                             ' queued dialogs still appear.
                                                             If Not result = DialogResult.OK Then Return
                                                             AdminAPI.Request_Admin_Delete_Holiday(NewHoliday)
                                                         Catch ex As Exception
                                                             GeneralTrace.Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                    Case Else
                        'Do nothing
                End Select
            Next

            If Tag = "ADD".ToUpper() Then
                ' Nothing is passed as the event args because Menu_New_ItemClick does not read
                ' them.
                Menu_New_ItemClick(Me, Nothing)
                Return
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' event that is fired when the grid will draw a cell
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, _
                                                           ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)

    End Sub

    ''' <summary>
    ''' Holds the holiday under the mouse at the last right-click; it decides below whether the item
    ''' entries are added.
    ''' </summary>
    Private HolidayFiredContext As GeneralDefinitions.Struct_HolidayCalendar = Nothing
    ''' <summary>
    ''' event that is fired if the contextmenu will be displayed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, _
                                                                    ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            ' The hit info is computed from the popup point so the menu is built only when the
            ' click lands inside a row.
            Dim hi As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)

            ' Cleared on every popup so a menu click never acts on the holidays of an earlier
            ' popup.
            ContextMenu_SelectedHolidays.Clear()

            ContextMenu = e.Menu
            ' Selecting the row under the cursor makes it part of GetSelectedRows below, so a
            ' right-click on an unselected row still includes it.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If hi.InRow Then

                If ContextMenu IsNot Nothing Then
                    ' Removes the grid's default items so only the entries added here appear;
                    ' outside a row the menu is neither cleared nor filled.
                    DirectCast(ContextMenu, DevExpress.Utils.Menu.DXSubMenuItem).Items.Clear()
                End If

                Try
                    ' The row handle is converted to a data source index because after sorting or
                    ' filtering the grid's handles no longer match positions in AdminAPI.Holidays.
                    HolidayFiredContext = AdminAPI.Holidays(ListViewControl.GetDataSourceRowIndex(hi.RowHandle))
                    ContextMenu_SelectedHolidays.Add(HolidayFiredContext)

                    ' The clicked holiday stays first and other selected rows are appended without
                    ' duplicates; with rows for holidays A and B selected and a right-click on B,
                    ' the list is [B, A].
                    For Each MySelected In ListViewControl.GetSelectedRows()
                        Dim NewItem As GeneralDefinitions.Struct_HolidayCalendar = AdminAPI.Holidays(ListViewControl.GetDataSourceRowIndex(MySelected))
                        If ContextMenu_SelectedHolidays.Contains(NewItem) = False Then ContextMenu_SelectedHolidays.Add(NewItem)
                    Next
                Catch ex As Exception
                    AdminTrace.Error(ex)
                End Try


                'If Not no item selectoed or selected item is not new
                If HolidayFiredContext IsNot Nothing Then

                    ' Full permission gets Properties and Delete, Read gets only Show, and any
                    ' other level gets no item entries. Show uses the same PROPERTY tag, so it
                    ' opens the same form as Properties.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Holiday_Configuration) = Permission.Full Then

                        'Properties
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Form, ControlState.GREEN, IconSize.Small))

                        'Delete
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Delete"), "DELETE", SharedFunctions.BitmapManager.GetImage(ControlTypes.Delete, ControlState.GREEN, IconSize.Small))

                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Holiday_Configuration) = Permission.Read Then

                        'Show
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Show"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.Form, ControlState.GRAY, IconSize.Small))
                    End If

                End If


                ' The Add entry depends only on Full permission, not on the clicked holiday, but
                ' still only appears when the click is inside a row.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Holiday_Configuration) = Permission.Full Then
                    ' New
                    AddContextMenuEntry(ContextMenu, Localizer.Localize("Add"), "ADD", True, SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.Holidays, ElementSelectionState.Unselected))
                End If


            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' event that is fired if a row is clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListViewControl_RowClicked( _
        ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)
        Try
            ' Only a left double-click opens the form; single clicks and other buttons are
            ' ignored.
            If e.Clicks = 2 And e.Button = System.Windows.Forms.MouseButtons.Left Then
     
                ' The handle is mapped to a data source index for the same reason as in the popup
                ' handler, and the holiday is read now so the queued form gets the row that was
                ' clicked.
                Dim row As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)

                Dim SelectedHoliday As GeneralDefinitions.Struct_HolidayCalendar = AdminAPI.Holidays(row)
                SnapIn.BeginInvokeIfRequired(Sub()

                                                 Try
                                                     Dim aForm As CCAdministrationSnapin.HolidayForm = New HolidayForm(AdminAPI) With {.IsNew = False, .Holiday = SelectedHoliday}
                                                     SharedFunctions.ShowForm(aForm)
                                                 Catch ex As Exception
                                                     GeneralTrace.Trace.Error(ex)
                                                 End Try
                                             End Sub)
     
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' event that is fired while the snapin is initialising
    ''' </summary>
    ''' <param name="status"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    ''' <summary>
    '''event that is fired when the AListview Snapin is shown or activated the first time
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub On_Show()
        ' The check against Nothing makes binding and subscribing happen only on the first show,
        ' so showing the view again does not add duplicate handlers.
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.Holidays

            ' Adds, removals and resets change the row count and repaint the whole grid, while a
            ' changed value repaints only its own row through Refresh.
            AddHandler AdminAPI.Holidays.Reset, AddressOf CountChanged
            AddHandler AdminAPI.Holidays.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.Holidays.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.Holidays.ValueRemoved, AddressOf CountChanged
        End If
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Holidays.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Holidays.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Holidays.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Holidays.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' The base shutdown sits in Finally so it runs even when removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub Refresh(ByVal sender As Object, _
                        ByVal e As VellaTo.ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_HolidayCalendar))
        ' The changed holiday is repainted only if it is still in the collection; IndexOf gives
        ' its data source index, which GetRowHandle maps to the grid row, and UIRefreshWaiter is
        ' signalled after the repaint.
        If AdminAPI.Holidays.Contains(e.Value) Then

            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.Holidays.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If
    End Sub

    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' Any change to the number of holidays repaints every row, since positions of the
        ' remaining rows may have shifted.
        ListViewControl.RepaintAll()
    End Sub

    ''' <summary>
    ''' event that is fired when the snapin is connected to the 
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnConnected()
    End Sub

    ''' <summary>
    ''' event that is fired when the Connection will be broken
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnConnectionLost()
        ' On connection loss the bound collection is emptied, so the grid shows no holidays until
        ' data is loaded again.
        AdminAPI.Holidays.Clear()
    End Sub

    ''' <summary>
    ''' set name in desciptionbar
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub SetHeadLine()
        SnapIn.BeginInvokeIfRequired(Sub()
                                         Try
                                             ' The count covers only entries whose Holiday flag is
                                             ' True, not the whole collection; with five entries
                                             ' of which three are flagged, the bar reads the
                                             ' localized "Holidays" followed by ": 3".
                                             DescriptionBarText = String.Format("{0}: {1}", Localizer.Localize("Holidays"), AdminAPI.Holidays.Values.Where(Function(Holiday As GeneralDefinitions.Struct_HolidayCalendar) Holiday.Holiday = True).Count)
                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
    End Sub
    ''' <summary>
    ''' fired while the server sends a data refresh
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnDataRefresh()
    End Sub

    ''' <summary>
    ''' event that is fired before the contextmenu of the listview is opened
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
    End Sub

    ''' <summary>
    ''' event that is fired before the contextmenu of the listview is displayed and visible 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' A single button instance is reused on every popup; WithEvents lets Menu_New_ItemClick handle
    ''' its clicks.
    ''' </summary>
    Private WithEvents Menu_New As BarStaticItem = New BarStaticItem

    ''' <summary>
    '''Creates the new device button/command in the contextMenu.
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
        ' The Add button is offered only with Full permission; caption, name and glyph are
        ' reassigned each time before it is added.
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Holiday_Configuration) = Permission.Full Then

            Menu_New.Caption = Localizer.Localize("Add")
            Menu_New.Name = Localizer.Localize("Add")
            Menu_New.Glyph = SharedFunctions.SnapinBitmapManager.GetAdminSmallBitmap(AdminBitmapElementType.Holidays, ElementSelectionState.Unselected)
            AddContextMenuItem(Menu_New)
        End If
    End Sub

    Private Sub Menu_New_ItemClick(ByVal sender As Object, _
                                   ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles Menu_New.ItemClick

        Try
            SnapIn.BeginInvokeIfRequired(Sub()

                                             Try
                                                 ' A new form gets IsNew set and no Holiday, unlike
                                                 ' the edit path, which passes the selected holiday.
                                                 Dim aForm As CCAdministrationSnapin.HolidayForm = New HolidayForm(AdminAPI) With {.IsNew = True}
                                                 SharedFunctions.ShowForm(aForm)
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the classwide custom filter event. Is processed ad request from the grid while filtering the rows.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowFilterEventArgs)

    End Sub

    ''' <summary>
    ''' Sets the classwide custom filter
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    Public Sub New()

        ' Names the fields this view declares to the base class.
        SupportedFields = New String() {"Name", "Holiday", "CurrentHolidayName", "HolidayCount"}
    End Sub

    Private Sub ListViewSnapin_DelPressed(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DelPressed
        Try

            ' The Delete key rebuilds the list from all selected rows in grid order, without the
            ' clicked-row-first rule of the context menu.
            ContextMenu_SelectedHolidays.Clear()
            For Each i In GetSelectedRowHandles()
                Dim SelectedItem As GeneralDefinitions.Struct_HolidayCalendar = AdminAPI.Holidays(ListViewControl.GetDataSourceRowIndex(i))
                ContextMenu_SelectedHolidays.Add(SelectedItem)
            Next

            ' Without Full permission the Delete key does nothing; with it, each selected holiday
            ' gets its own confirmation dialog.
            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Holiday_Configuration) = Permission.Full Then
                executeMenuClick("DELETE")
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
