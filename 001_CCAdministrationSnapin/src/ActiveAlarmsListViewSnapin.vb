' Shows the active alarms held in AdminAPI.Alarms in the snap-in's DevExpress grid and lets a root
' administrator close them. On_Show binds the grid to that shared collection once, subscribes to
' its change events and asks the backend for all active alarms; OnShutdown removes the same
' subscriptions. Collection events and AdminAPI alarm events only trigger repaints, while the grid
' reads rows straight from the collection and computes the icon and the localized type and time
' texts per cell. A right-click collects the clicked and selected alarms into
' ContextMenu_SelectedAlarms, which ContextMenuClicked later walks to send one close message per
' alarm.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.Messaging.MessageBase
Imports VellaTo.AlarmMessaging
Imports VellaTo.AlarmSystem
Imports CCAdministrationShared.SharedFunctions
Imports Microsoft.ManagementConsole

Public Class ActiveAlarmsListViewSnapin
    Inherits ListViewSnapin

    ''' <summary>
    ''' Filled by ListViewControl_PopupMenuShowing and read by ContextMenuClicked, so a menu click
    ''' acts on the alarms captured at popup time, not on whatever is selected when the item is
    ''' clicked.
    ''' </summary>
    Private ContextMenu_SelectedAlarms As New List(Of Struct_Alarm) ' User selected alarms for tmrcal perspective
    ''' <summary>
    ''' Alarm under the mouse at the last popup; it stays Nothing when the click missed a row or the
    ''' lookup failed, and in that case no Close entry is offered.
    ''' </summary>
    Private AlarmFiredContext As Struct_Alarm = Nothing

#Region "Import Name for DevExpress translation"

    ''' <summary>
    ''' Declared WithEvents so that Menu_Reload_ItemClick receives its clicks; PopupMenu_BeforePopup
    ''' sets its caption.
    ''' </summary>
    Private WithEvents Menu_Reload As New DevExpress.XtraBars.BarStaticItem

#End Region

#Region "Properties List View Control and Services"

    ''' <summary>
    ''' Fills the unbound image column by mapping the row's list source index back into
    ''' AdminAPI.Alarms, so each icon stays with its alarm after sorting; a failed lookup is traced
    ''' and the cell stays empty.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim alarm As Struct_Alarm = AdminAPI.Alarms.Item(e.ListSourceRowIndex)  ' <- Rowindex is not defined; for sorting one can use ListSourceRowIndex ???
            e.Value = SharedFunctions.BitmapManager.GetImage(alarm)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Implement Properties and Services"

    ''' <summary>
    ''' Runs the clicked item's command, chosen by its Tag, once per collected alarm; with three
    ''' alarms collected and Tag "CLOSE", three MSG_Alarm_Close messages go out, each carrying one
    ''' ID. Any other tag does nothing.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)

        For Each Alarm As Struct_Alarm In ContextMenu_SelectedAlarms

            Select Case DirectCast(sender, DXMenuItem).Tag.ToString
                Case "CLOSE".ToUpper
                    Dim CloseAlarmMessage As New MSG_Alarm_Close With {.ID = Alarm.ID}
                    AdminAPI.SendMessage(CloseAlarmMessage)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' The Type column's integer becomes a localized PerformanceIndicatorType name, and the three
    ''' time columns become localized dates; a value that cannot be converted is traced and the cell
    ''' keeps its default text.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
        Try
            Select Case e.Column.FieldName
                Case "Type"
                    e.DisplayText = Localizer.Localize(CType(CInt(e.CellValue), PerformanceIndicatorType))
                Case "RaiseTime", "ChangeTime", "CloseTime"
                    e.DisplayText = Localizer.Localize(CDate(e.CellValue))
            End Select
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            ' The hit info for the mouse point decides whether the click landed on a row; the menu
            ' is filled only in that case.
            Dim Hit As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)

            ' Cleared before every popup so that a click outside the rows leaves nothing from an
            ' earlier popup for ContextMenuClicked to act on.
            ContextMenu_SelectedAlarms.Clear()
            AlarmFiredContext = Nothing

            ContextMenu = e.Menu
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If Hit.InRow Then
                If ContextMenu IsNot Nothing Then ContextMenu.Items.Clear()
                Try
                    ' The clicked alarm goes in first, then each other selected row is added once,
                    ' skipping negative handles and duplicates; clicking row 2 while rows 2 and 5
                    ' are selected yields two alarms.
                    AlarmFiredContext = AdminAPI.Alarms(ListViewControl.GetDataSourceRowIndex(Hit.RowHandle))
                    ContextMenu_SelectedAlarms.Add(AlarmFiredContext)

                    For Each ri As Integer In ListViewControl.GetSelectedRows
                        If ri < 0 Then Continue For
                        Dim newalarm As Struct_Alarm = AdminAPI.Alarms(ListViewControl.GetDataSourceRowIndex(ri))
                        If Not ContextMenu_SelectedAlarms.Contains(newalarm) Then ContextMenu_SelectedAlarms.Add(newalarm)
                    Next
                Catch ex As Exception
                    SharedFunctions.AdminTrace.Error(ex)
                End Try

                ' The Close entry appears only for root administrators and only when the clicked
                ' alarm was found.
                If AlarmFiredContext IsNot Nothing Then
                    If AdminAPI.LoggedinAdministrator.IsRootAdmin Then AddContextMenuEntry(ContextMenu, Localizer.Localize("Close"), "CLOSE", SharedFunctions.BitmapManager.GetImage(VellaTo.ControlTypes.Alarm))
                End If

            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)


    End Sub

    Protected Friend Overrides Sub On_Initialize(status As AsyncStatus)

    End Sub

    ''' <summary>
    ''' The DataSource check makes binding and handler registration happen once, however often the
    ''' view is shown, while the full alarm request runs on every show.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.Alarms
            ' Adds, removes and resets repaint the whole grid, while a single changed value
            ' repaints only its row through Refresh.
            AddHandler AdminAPI.Alarms.Reset, AddressOf CountChanged
            AddHandler AdminAPI.Alarms.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.Alarms.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.Alarms.ValueRemoved, AddressOf CountChanged
        End If
        AdminAPI.Request_All_ActiveAlarms()
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Alarms.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Alarms.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Alarms.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Alarms.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the changed alarm's index in the collection, turns it into a grid row handle, repaints
    ''' that row and signals UIRefreshWaiter; an alarm no longer in the collection is ignored.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As VellaTo.ValueEventArgs(Of VellaTo.AlarmSystem.Struct_Alarm))

        If AdminAPI.Alarms.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.Alarms.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If

    End Sub

    Private Sub CountChanged(sender As Object, e As EventArgs)
        ListViewControl.RepaintAll()
    End Sub

    Protected Friend Overrides Sub OnConnected()

    End Sub

    ''' <summary>
    ''' Is called by Frame and Oncoming Request Communication timeout
    ''' Between GUI and Backend
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub OnConnectionLost()
        ' Reset Frame Data
        AdminAPI.Alarms.Clear()
    End Sub

    Protected Friend Overrides Sub SetHeadLine()

    End Sub

    Public Sub New()
        ' Supported Column table must be overridable by the 
        ' particular frame to ensure any effective column profile
        ' remains at the particular frame.
        SupportedFields = {"Name", "Description", "Type", "Severity", "RaiseTime", "ChangeTime", "CloseTime"}

    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As ComponentModel.CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)


    End Sub

#Region "Menu"

    ''' <summary>
    ''' The localized caption is set only for root administrators.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As ComponentModel.CancelEventArgs)

        If AdminAPI.LoggedinAdministrator.IsRootAdmin Then
            Menu_Reload.Caption = Localizer.Localize("Refresh")
            Menu_Reload.Name = Localizer.Localize("Refresh")
        End If

    End Sub

    ''' <summary>
    ''' Re-requests all active alarms; the grid then updates through the collection events
    ''' registered in On_Show.
    ''' </summary>
    Private Sub Menu_Reload_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_Reload.ItemClick
        AdminAPI.Request_All_ActiveAlarms()
    End Sub

#End Region

#End Region

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

    ''' <summary>
    ''' Each of these four AdminAPI alarm handlers repaints the whole grid from the collection,
    ''' whatever the event carries.
    ''' </summary>
    Private Sub adminAPI_AlarmOccurred(sender As Object, e As AlarmOccurredEvent) Handles AdminAPI.AlarmOccurred
        ListViewControl.RepaintAll()
    End Sub

    Private Sub adminAPI_AlarmResolved(sender As Object, e As AlarmResolvedEvent) Handles AdminAPI.AlarmResolved
        ListViewControl.RepaintAll()
    End Sub

    Private Sub adminAPI_AlarmsReceived(sender As Object, e As AlarmsReceivedEvent) Handles AdminAPI.AlarmsReceived
        ListViewControl.RepaintAll()
    End Sub

    Private Sub adminAPI_AlarmUpdated(sender As Object, e As AlarmUpdatedEvent) Handles AdminAPI.AlarmUpdated
        ListViewControl.RepaintAll()
    End Sub

End Class
