' Shows the closed alarms held in AdminAPI.ClosedAlarms in the snap-in's grid and gives root
' administrators a way to open ClosedAlarmsFilterForm. Binding, event subscription, row repaint
' and shutdown cleanup follow the same pattern as the active alarm list, but against the
' closed-alarm collection, and On_Show requests closed alarms with fixed arguments each time the
' view is shown. The context menu entry, the popup menu entry and a left double-click on a row all
' end in Menu_Filter_ItemClick, which opens the filter form.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.Messaging.MessageBase
Imports VellaTo
Imports VellaTo.AlarmMessaging
Imports VellaTo.AlarmSystem
Imports CCAdministrationShared.SharedFunctions
Imports Microsoft.ManagementConsole

Public Class ClosedAlarmsListViewSnapin
    Inherits ListViewSnapin

    Private ContextMenu_SelectedAlarms As New List(Of Struct_Alarm) ' User selected alarms for tmrcal perspective
    Private AlarmFiredContext As Struct_Alarm = Nothing

#Region "Import Name for DevExpress translation"

    ''' <summary>
    ''' Declared WithEvents so that Menu_Filter_ItemClick handles its clicks; both menu builders
    ''' below add this same item.
    ''' </summary>
    Private WithEvents Menu_Filter As New DevExpress.XtraBars.BarStaticItem

#End Region

#Region "Properties List View Control and Services"

    ''' <summary>
    ''' Fills the unbound image column from AdminAPI.ClosedAlarms by list source index, so each icon
    ''' follows its alarm after sorting; lookup failures go to the general trace.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim alarm As Struct_Alarm = AdminAPI.ClosedAlarms.Item(e.ListSourceRowIndex)  ' <- Rowindex is not defined; for sorting one can use ListSourceRowIndex ???
            e.Value = SharedFunctions.BitmapManager.GetImage(alarm)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Implement Properties and Services"

    ''' <summary>
    ''' Tag "FILTER" opens the filter form as if the menu item had been clicked; passing Nothing for
    ''' the event arguments works because that handler does not read them.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)

        Select Case DirectCast(sender, DXMenuItem).Tag.ToString
            Case "FILTER".ToUpper
                Menu_Filter_ItemClick(Me, Nothing)
        End Select

    End Sub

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

    ''' <summary>
    ''' For root administrators, the filter item gets localized text and the icon of a temporary
    ''' alarm whose only set field is State = Closed, then joins the context menu; other users get
    ''' no entry.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)


        If AdminAPI.LoggedinAdministrator.IsRootAdmin Then
            Menu_Filter.Caption = Localizer.Localize("Filter")
            Menu_Filter.Name = Localizer.Localize("Filter")

            Menu_Filter.Glyph = SharedFunctions.BitmapManager.GetImage(New Struct_Alarm With {.State = AlarmState.Closed})
            AddContextMenuItem(Menu_Filter)
        End If

    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)

        ' The event arguments are cast to MouseEventArgs to read the click count and button, so
        ' only a left double-click by a root administrator opens the filter form.
        If DirectCast(e, System.Windows.Forms.MouseEventArgs).Clicks = 2 And DirectCast(e, System.Windows.Forms.MouseEventArgs).Button = System.Windows.Forms.MouseButtons.Left Then
            If AdminAPI.LoggedinAdministrator.IsRootAdmin Then Menu_Filter_ItemClick(Me, Nothing)
        End If

    End Sub

    Protected Friend Overrides Sub On_Initialize(status As AsyncStatus)

    End Sub

    ''' <summary>
    ''' Binding and handler registration happen once per view, but the closed-alarm request is sent
    ''' on every show.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If ListViewControl.DataSource Is Nothing Then
            ListViewControl.DataSource = AdminAPI.ClosedAlarms
            AddHandler AdminAPI.ClosedAlarms.Reset, AddressOf CountChanged
            AddHandler AdminAPI.ClosedAlarms.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.ClosedAlarms.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.ClosedAlarms.ValueRemoved, AddressOf CountChanged
        End If
        AdminAPI.Request_Closed_Alarms(0, Integer.MinValue)
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.ClosedAlarms.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.ClosedAlarms.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.ClosedAlarms.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.ClosedAlarms.ValueRemoved, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Repaints only the row of the changed closed alarm, found through its collection index, and
    ''' signals UIRefreshWaiter; alarms not in the collection are ignored.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As VellaTo.ValueEventArgs(Of VellaTo.AlarmSystem.Struct_Alarm))

        If AdminAPI.ClosedAlarms.Contains(e.Value) Then
            ListViewControl.RepaintRow(ListViewControl.GetRowHandle(AdminAPI.ClosedAlarms.IndexOf(e.Value)))
            UIRefreshWaiter.Set()
        End If

    End Sub

    ''' <summary>
    ''' Used for add, remove and reset, where row positions may shift, so the whole grid is redrawn.
    ''' </summary>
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
        AdminAPI.ClosedAlarms.Clear()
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
    ''' Adds the same filter item to the popup menu on each popup, with the same root-administrator
    ''' check and closed-alarm icon as the context menu.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As ComponentModel.CancelEventArgs)

        If AdminAPI.LoggedinAdministrator.IsRootAdmin Then
            Menu_Filter.Caption = Localizer.Localize("Filter")
            Menu_Filter.Name = Localizer.Localize("Filter")

            Menu_Filter.Glyph = SharedFunctions.BitmapManager.GetImage(New Struct_Alarm With {.State = AlarmState.Closed})
            AddContextMenuItem(Menu_Filter)
        End If

    End Sub

    ''' <summary>
    ''' Every route to the filter form passes through SnapIn.BeginInvokeIfRequired, and a failure
    ''' while building or showing the form is traced inside the delegate instead of escaping it.
    ''' </summary>
    Private Sub Menu_Filter_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_Filter.ItemClick
        SnapIn.BeginInvokeIfRequired(
            Sub()

                Try

                    Dim F As New ClosedAlarmsFilterForm(AdminAPI)
                    SharedFunctions.ShowForm(F)

                Catch ex As Exception
                    GeneralTrace.Trace.Error(ex)
                End Try

            End Sub)
    End Sub

#End Region

#End Region

    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub

End Class
