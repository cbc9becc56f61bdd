' Shows the campaigns of the admin API in a management console list view whose grid is bound to an
' expression table built over the API's campaign collection. The constructor starts a background
' thread that loops without an exit condition, waking on UpdateEvent or every second; while the
' view is visible it recomputes grid columns, all of them on the first pass after each On_Show and
' afterwards only the frequently changing counters. On every pass it also recomputes each
' campaign's Holiday flag. The event handlers registered in On_Show only set UpdateEvent, so the
' grid work happens on that thread; OnShutdown removes them. The row menu and double-click open
' the configuration form, toggle manual open state, or copy one campaign's settings onto others,
' and the copy source stays pending until it is pasted or Esc is pressed.
Imports System.ComponentModel
Imports CCAdministrationShared
Imports wellevex.Client.GeneralDefinitions
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralTrace
Imports DevExpress.XtraGrid.Views.Base
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo.GeneralFunctions
Imports wellevex.MCCParser

Public Class CampaignsListViewSnapin
    Inherits ListViewSnapin

#Region "Initialize"

    ''' <summary>
    ''' The column lists are filled before the updater thread starts, because Updater reads them
    ''' once ExpressionTable exists.
    ''' </summary>
    Public Sub New()
        ' Each supported field becomes one expression-table column named after the field.
        SupportedFields = New String() {"ID", "Name", "LoggedinAgents", "Open", "CalendarOpen", "ManualOpen", "Holiday",
                                        "CachedNewContacts", "CachedRedialContacts", "TotalCalls", "CallsPerHour",
                                        "CallAbandonedRate", "CallConnectRate", "CallAVGWait", "CallAVGHandling",
                                        "CurrentBroadcastCalls", "CurrentPredictiveCalls", "CurrentPreviewCalls",
                                        "ContactDatasourceType", "ExternalCampaignName", "CacheSize"}

        DefaultFields = New String() {"Name", "LoggedinAgents", "Open", "CurrentBroadcastCalls", "CurrentPredictiveCalls", "CurrentPreviewCalls"}

        ' Counters and rates refreshed on every ordinary updater pass; fields such as Name,
        ' ContactDatasourceType or CacheSize are recomputed only on a full pass.
        ShortColumnList = New List(Of String) From {"LoggedinAgents",
                                                    "CachedNewContacts",
                                                    "CachedRedialContacts",
                                                    "TotalCalls",
                                                    "CallsPerHour",
                                                    "CallAbandonedRate",
                                                    "CallConnectRate",
                                                    "CallAVGWait",
                                                    "CallAVGHandling",
                                                    "CurrentBroadcastCalls",
                                                    "CurrentPredictiveCalls",
                                                    "CurrentPreviewCalls"
                                                   }

        ' The full pass recomputes every supported field.
        LongColumnList = SupportedFields.ToList

        ' The catch only runs if Updater itself throws, after which the thread ends; as a
        ' background thread it does not keep the process alive.
        Dim objThread As New Threading.Thread(Sub()
                                                  Try
                                                      Updater()
                                                  Catch ex As Exception
                                                      AdminTrace.Error(ex)
                                                  End Try
                                              End Sub)
        objThread.IsBackground = True
        objThread.Start()

    End Sub


    Protected Friend Overrides Sub On_Initialize(status As Microsoft.ManagementConsole.AsyncStatus)

    End Sub


    Protected Friend Overrides Sub OnConnected()

    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        AdminAPI.Campaigns.Clear()
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()

    End Sub

    Protected Friend Overrides Sub On_Show()

        ' DataSource is Nothing only until CreateExpressionTable succeeds, so table creation and
        ' handler registration happen on the first show; later shows only request a full update.
        If ListViewControl.DataSource Is Nothing Then
            CreateExpressionTable()

            ' None of these handlers touch the grid; they set UpdateEvent so the recomputation
            ' runs on the updater thread.
            AddHandler AdminAPI.Campaigns.Reset, AddressOf CountChanged
            AddHandler AdminAPI.Campaigns.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.Campaigns.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.Campaigns.ValueRemoved, AddressOf CountChanged
            AddHandler AdminAPI.AgentConfigChanged, AddressOf CountChanged
            AddHandler AdminAPI.AgentLoggedOff, AddressOf CountChanged
            AddHandler AdminAPI.CampaignCacheUpdateReceived, AddressOf CountChanged

            ' Only the grid column is removed; ExpressionTable rows still hold ID, which the icon,
            ' menu, double-click and row filter lookups rely on.
            Dim Column = ListViewControl.Columns.Item("ID")

            ListViewControl.ActiveFilterEnabled = True
            ' Hides the row whose Name is exactly PRIVATE, on top of the per-row check in
            ' ListView_CustomRowFilter.
            ListViewControl.ActiveFilterString = "[Name]<>'PRIVATE'"

            If Column IsNot Nothing Then ListViewControl.Columns.RemoveAt(Column.AbsoluteIndex)
        End If

        ' Makes the next pass recompute all columns, and Set wakes the thread now instead of after
        ' up to one second.
        needFullUpdate = True
        UpdateEvent.Set()

    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.Campaigns.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Campaigns.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Campaigns.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Campaigns.ValueRemoved, AddressOf CountChanged
            RemoveHandler AdminAPI.AgentConfigChanged, AddressOf CountChanged
            RemoveHandler AdminAPI.AgentLoggedOff, AddressOf CountChanged
            RemoveHandler AdminAPI.CampaignCacheUpdateReceived, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' The base shutdown runs in Finally so it still happens if removing a handler throws.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    Private Sub CreateExpressionTable()

        Try
            ' The table enumerates the values of AdminAPI.Campaigns, so rows follow the live
            ' collection rather than a copy made here.
            ExpressionTable = New ExpressionTable(Of DisplayCampaign)(New Dictionary(Of String, Object),
                                                 New ValueEnumerable(Of DisplayCampaign)(AdminAPI.Campaigns), AdminAPI.Name)
            ExpressionTable.Control = ListViewControl

            For Each Field In SupportedFields
                ' Each column's expression is "Row." plus the field, for example
                ' "Row.CallsPerHour".
                ExpressionTable.AddColumn(Field, "Row." & Field)
            Next

            ' Compile runs after all AddColumn calls and before the table is bound to the grid.
            ExpressionTable.Compile()

            ListViewControl.DataSource = ExpressionTable


        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' An AutoResetEvent resets after releasing one wait, so several events raised during a pass
    ''' cause a single extra pass, not one per event.
    ''' </summary>
    Private ReadOnly UpdateEvent As New Threading.AutoResetEvent(False)
    Private ExpressionTable As ExpressionTable(Of DisplayCampaign)
    ''' <summary>
    ''' Set by On_Show and cleared by Updater just before the full pass, so the full column list is
    ''' used once per show.
    ''' </summary>
    Private needFullUpdate As Boolean = True

#End Region

#Region "Updater"

    Private ReadOnly ShortColumnList As List(Of String)

    Private ReadOnly LongColumnList As List(Of String)

    Private Sub Updater()
        Try
            Do
                Try
                    ' The wait result is ignored, so a pass runs on a signal or after the
                    ' one-second timeout alike.
                    UpdateEvent.WaitOne(1000)

                    Try
                        ' A hidden view skips the grid recomputation, but the Holiday flags below
                        ' are still recomputed on every pass.
                        If IsVisible AndAlso ExpressionTable IsNot Nothing Then

                            If needFullUpdate Then
                                needFullUpdate = False
                                ExpressionTable.ParallelUpdateDataByColumn(LongColumnList)
                            Else
                                ExpressionTable.ParallelUpdateDataByColumn(ShortColumnList)
                            End If

                        End If

                        If AdminAPI IsNot Nothing AndAlso AdminAPI.Campaigns IsNot Nothing Then

                            ' Iterates a list taken by ToList rather than the live collection.
                            For Each Camp In AdminAPI.Campaigns.ToList
                                If Camp IsNot Nothing Then
                                    ' A table update follows each non-null campaign's flag, so
                                    ' with 20 campaigns a pass runs 20 updates.
                                    Camp.Holiday = CampaignonHoliday(Camp)
                                    If ExpressionTable IsNot Nothing Then ExpressionTable.ParallelUpdateData()
                                End If
                            Next


                        End If

                    Catch ex As Exception
                        ' Catching here keeps the Do loop running after a failed pass.
                        Trace.Error(ex)
                    End Try

                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            Loop
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refresh and CountChanged both only signal the updater; they differ only to match their
    ''' events' argument types.
    ''' </summary>
    Private Sub Refresh(sender As Object, e As ValueEventArgs(Of DisplayCampaign))

        UpdateEvent.Set()

    End Sub

    Private Sub CountChanged(sender As Object, e As EventArgs)
        UpdateEvent.Set()
    End Sub

#End Region

#Region "Updater"

    ''' <summary>
    ''' The icon is found by the ID in the expression-table row at ListSourceRowIndex, which is a
    ''' data-source index, not a grid row handle.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData

        Try
            Dim Campaign = AdminAPI.Campaigns.TryGetValue(CStr(ExpressionTable.Rows(e.ListSourceRowIndex)("ID")))
            e.Value = SharedFunctions.BitmapManager.GetImage(Campaign, IconManager.IconSize.Small)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
    End Sub

#End Region

#Region "HeadLine / Description"

    ''' <summary>
    ''' Builds "Active: x  All: y" with localized labels, where active means CalendarOpen and
    ''' ManualOpen are both true; with 10 campaigns, 4 of them with both flags, the text is "Active:
    ''' 4  All: 10".
    ''' </summary>
    Protected Friend Overrides Sub SetHeadLine()
        Try
            SnapIn.BeginInvokeIfRequired(
                Sub()
                    Try
                        Me.DescriptionBarText = String.Format("{0}: {1}  {2}: {3}", wellevex.Localization.Localizer.Localize("Active"),
                                                              AdminAPI.Campaigns.Values.Where(Function(Campaign) Campaign.CalendarOpen And Campaign.ManualOpen).Count,
                                                              wellevex.Localization.Localizer.Localize("All"), AdminAPI.Campaigns.Count)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

#End Region

#Region "Context-Menu"

    ''' <summary>
    ''' Filled by ListViewControl_PopupMenuShowing and consumed, then cleared, by
    ''' ContextMenuClicked.
    ''' </summary>
    Private ReadOnly ContextMenu_SelectedCampaigns As New List(Of DisplayCampaign)

    Private CampaignFiredContext As DisplayCampaign = Nothing

    ''' <summary>
    ''' Builds the row menu for the clicked campaign and the other selected ones: properties, manual
    ''' open or close (by the clicked campaign's state) and copying its configuration.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ' Cleared on every menu so a click outside a row does not keep the previous selection.
            ContextMenu_SelectedCampaigns.Clear()
            ContextMenu = e.Menu
            ' Selecting the hit row first makes GetSelectedRows include the row that was
            ' right-clicked.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If info.InRow Then
                If ContextMenu IsNot Nothing Then ContextMenu.Items.Clear()
                ' Grid row handles are turned into data-source indexes because
                ' ExpressionTable.Rows is indexed by source row while the grid may be sorted or
                ' filtered.
                CampaignFiredContext = AdminAPI.Campaigns.TryGetValue(CStr(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(info.RowHandle))("ID")))
                ' The clicked campaign goes first, and the Contains check keeps it from being
                ' added again from the selected rows.
                ContextMenu_SelectedCampaigns.Add(CampaignFiredContext)
                For Each row As Integer In ListViewControl.GetSelectedRows()
                    Dim campaign As DisplayCampaign = AdminAPI.Campaigns.TryGetValue(CStr(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(row))("ID")))
                    If Not ContextMenu_SelectedCampaigns.Contains(campaign) Then ContextMenu_SelectedCampaigns.Add(campaign)
                Next
                If CampaignFiredContext IsNot Nothing AndAlso Not CampaignFiredContext.IsDummy Then
                    AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("Properties"), "PROPERTY")
                    ' The entry offered is the opposite of the clicked campaign's state but
                    ' applies to all selected ones; if the clicked campaign is open and others are
                    ' closed, Close sets every selected campaign to closed.
                    If CampaignFiredContext.ManualOpen Then
                        AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("CloseManually"), "CLOSE", True)
                    Else
                        AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("OpenManually"), "OPEN", True)
                    End If
                    ' Once a copy source is pending the entry becomes Paste, with %A% in the
                    ' localized text replaced by the source's name.
                    If CopyFromCampaign Is Nothing Then
                        AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("CopyConfiguration"), "COPYPROPERTIES", True)
                    Else
                        AddContextMenuEntry(ContextMenu, wellevex.Localization.Localizer.Localize("PasteConfiguration").Replace("%A%", CopyFromCampaign.Name), "PASTEPROPERTIES", True)
                    End If
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Kept across menus until a paste succeeds or Esc is pressed.
    ''' </summary>
    Private CopyFromCampaign As Struct_Campaign = Nothing

    Protected Friend Overrides Sub ContextMenuClicked(sender As Object, e As EventArgs)

        Try
            ' Every action runs once per selected campaign that is not a dummy.
            For Each Campaign As DisplayCampaign In ContextMenu_SelectedCampaigns

                If Not Campaign.IsDummy Then

                    Select Case DirectCast(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString

                        ' One configuration form opens for each selected campaign.
                        Case "PROPERTY".ToUpper

                            SnapIn.BeginInvokeIfRequired(Sub()

                                                             Try

                                                                 Dim ConfigForm As New CampaignConfigurationForm(AdminAPI) With {
                                                                             .CampaignConfiguration = Campaign
                                                                         }

                                                                 ShowForm(ConfigForm)

                                                             Catch ex As Exception
                                                                 Trace.Error(ex)
                                                             End Try
                                                         End Sub)
                        Case "COPYPROPERTIES"
                            ' Stores the clicked campaign rather than the loop variable, so each
                            ' iteration stores the same source.
                            CopyFromCampaign = CampaignFiredContext

                        Case "PASTEPROPERTIES"

                            ' The first iteration sends one request carrying all selected IDs and
                            ' clears the source, so the later iterations skip it through this
                            ' check.
                            If CopyFromCampaign IsNot Nothing Then
                                AdminAPI.Request_Admin_Copy_CampaignSettings(CopyFromCampaign.ID, ToIDs(ContextMenu_SelectedCampaigns))
                                CopyFromCampaign = Nothing
                            End If

                        Case "OPEN".ToUpper
                            ManualOpen(Campaign)

                        Case "CLOSE".ToUpper
                            ManualClose(Campaign)

                    End Select

                End If
            Next

        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally

            ' Runs even after an error, so the next menu starts from an empty selection; the grid
            ' selection is cleared on the UI thread.
            ContextMenu_SelectedCampaigns.Clear()
            CampaignFiredContext = Nothing

            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 ListViewControl.ClearSelection()
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)
        End Try

    End Sub

    ''' <summary>
    ''' Sets ManualOpen on the object passed in and sends the whole campaign to be saved; ManualOpen
    ''' does the same with True.
    ''' </summary>
    Private Sub ManualClose(Campaign As Struct_Campaign)

        Try
            Campaign.ManualOpen = False
            AdminAPI.Request_Admin_Save_Campaign(Campaign)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub ManualOpen(Campaign As Struct_Campaign)

        Try

            Campaign.ManualOpen = True
            AdminAPI.Request_Admin_Save_Campaign(Campaign)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "ListControl"

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs)

        Try

            ' Only a left double-click opens the form.
            If e.Clicks = 2 And e.Button = MouseButtons.Left Then

                Dim Campaign As Struct_Campaign = AdminAPI.Campaigns.TryGetValue(CStr(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(e.RowHandle))("ID")))

                ' A Nothing result from TryGetValue throws here and is logged by the catch below.
                If Not Campaign.IsDummy Then

                    SnapIn.BeginInvokeIfRequired(Sub()

                                                     Try

                                                         Dim ConfigForm As New CampaignConfigurationForm(AdminAPI) With {
                                                             .CampaignConfiguration = Campaign
                                                         }

                                                         ShowForm(ConfigForm)

                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                End If

            End If

        Catch ex As Exception
            AdminTrace.Error(ex)

        End Try

    End Sub

#End Region

#Region "Rebuild"

    Protected Friend Overrides Sub OnColumnFilterChanged()

    End Sub
    ''' <summary>
    ''' Esc drops a pending copy, turning the menu entry back to Copy.
    ''' </summary>
    Private Sub CampaignsListViewSnapin_EscPressed(sender As Object, e As EventArgs) Handles Me.EscPressed
        CopyFromCampaign = Nothing
    End Sub

    ''' <summary>
    ''' Campaigns missing from AllowedCampaigns are hidden; allowed ones leave the decision to the
    ''' grid's own filter, such as the PRIVATE filter.
    ''' </summary>
    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)
        Try
            Dim Campaign As DisplayCampaign = CType(AdminAPI.Campaigns.TryGetValue(CStr(ExpressionTable.Rows(e.ListSourceRow)("ID"))), DisplayCampaign)

            If AdminAPI.AllowedCampaigns(False, False).ContainsKey(Campaign.ID) Then
                e.Handled = False
            Else
                e.Handled = True
                e.Visible = False
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Holiday"

    ''' <summary>
    ''' True when any holiday linked to the campaign matches an entry in AdminAPI.Holidays by ID
    ''' whose calendar has an active appointment; no holidays, no match or an error give False.
    ''' </summary>
    Private Function CampaignonHoliday(Campaign As DisplayCampaign) As Boolean
        Try
            If Campaign IsNot Nothing AndAlso Campaign.Holidays IsNot Nothing Then
                For Each SkillHoliday In Campaign.Holidays.Values

                    ' FirstOrDefault takes the first calendar with that ID and gives Nothing when
                    ' none matches.
                    Dim HoliDay As Struct_HolidayCalendar = (From HD As Struct_HolidayCalendar In AdminAPI.Holidays.Values
                                                        Where HD.ID = SkillHoliday.HolidayID).FirstOrDefault

                    If HoliDay IsNot Nothing AndAlso HoliDay.Calendar.HasActiveAppointment Then
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        Return False
    End Function

#End Region

#Region "Not Used Methods from ListView Snapin"

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)

    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)

    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)

    End Sub

#End Region


End Class
