' Shows the ACDs held in AdminAPI.ACDs as rows of a grid whose data source is an ExpressionTable
' with one column per supported field, hiding the row named PRIVATE and any ACD the administrator
' is not allowed to see. The constructor starts a background thread running Updater, which waits
' on UpdateEvent for up to one second and then recomputes either all columns or only the live
' counters. The handlers registered in On_Show never touch the grid; they only set that event, and
' Refresh also sets needFullUpdate, so model changes reach the screen through that thread. A
' right-click fills ContextMenu_SelectedACDs and ACDFiredContext, and ContextMenuClicked consumes
' and clears them. CopyFromACD keeps a copy source across menus until it is pasted or Esc is
' pressed.
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports System.Collections.Concurrent
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.MCCRoutineFunctions
Imports VellaTo.Permissions.Base
Imports DevExpress.XtraGrid.Views.Base
Imports CCAdministrationSnapin.ACDConfiguration
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Localization
Imports wellevex.MCCParser
Imports Microsoft.ManagementConsole
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports IconManager

Public Class ACDsListViewSnapin
    Inherits ListViewSnapin

#Region "Private Vars"
    ''' <summary>
    ''' Nothing until CreateExpressionTable runs from the first On_Show. Its rows are read by "ID"
    ''' to map a grid row back to its ACD in AdminAPI.ACDs.
    ''' </summary>
    Private ExpressionTable As ExpressionTable(Of DisplayACD)
    ''' <summary>
    ''' Auto-reset event: each Set releases one wait in Updater. Several Sets made before Updater
    ''' waits again collapse into a single pass.
    ''' </summary>
    Private UpdateEvent As New System.Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Starts True, so the first pass after the table exists recomputes every column, not only the
    ''' counters.
    ''' </summary>
    Private needFullUpdate As Boolean = True
    ''' <summary>
    ''' Counter columns recomputed on every non-full pass.
    ''' </summary>
    Private ShortColumnList As List(Of String)
    ''' <summary>
    ''' Every supported field; filled from SupportedFields in the constructor.
    ''' </summary>
    Private LongColumnList As List(Of String)
    ''' <summary>
    ''' ACDs a context-menu action applies to. The right-clicked ACD comes first, then the other
    ''' selected rows without duplicates.
    ''' </summary>
    Private ContextMenu_SelectedACDs As List(Of DisplayACD) = New List(Of DisplayACD)
    ''' <summary>
    ''' ACD under the pointer when the menu opened. Menu entries are chosen from its permissions and
    ''' state alone.
    ''' </summary>
    Private ACDFiredContext As DisplayACD = Nothing
    ''' <summary>
    ''' Source of a pending configuration copy. While it is not Nothing, the menu offers Paste
    ''' instead of Copy.
    ''' </summary>
    Private CopyFromACD As Struct_ACD = Nothing
#End Region

#Region "Protected Overrides"


    ''' <summary>
    ''' Nothing is prepared here; grid setup waits until On_Show.
    ''' </summary>
    Protected Friend Overrides Sub On_Initialize(ByVal status As AsyncStatus)
    End Sub

    ''' <summary>
    ''' Create the SnapIn content here, as we have cheched that the user has the permission to see this Snapin
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub On_Show()
        ' CreateExpressionTable assigns the data source, so later shows skip this branch and do
        ' not add the same handlers a second time.
        If ListViewControl.DataSource Is Nothing Then
            'Startup initialisation if launched for the first time
            CreateExpressionTable()
            AddHandler AdminAPI.ACDs.Reset, AddressOf countChanged
            AddHandler AdminAPI.ACDs.ValueAdded, AddressOf countChanged
            ' ValueChanged passes ValueEventArgs(Of DisplayACD), so it needs the Refresh
            ' signature. All other sources go to handlers taking EventArgs. Refresh also asks
            ' for a full pass; the other handlers only wake the updater.
            AddHandler AdminAPI.ACDs.ValueChanged, AddressOf Me.Refresh
            AddHandler AdminAPI.ACDs.ValueRemoved, AddressOf countChanged
            AddHandler AdminAPI.AgentConfigChanged, AddressOf countChanged
            AddHandler AdminAPI.AgentLoggedOff, AddressOf countChanged
            AddHandler AdminAPI.ConversationStateChanged, AddressOf countChanged
            AddHandler AdminAPI.ConversationUnregistered, AddressOf countChanged
            AddHandler AdminAPI.RealtimeConversationStatistics.RealtimeConversationStatisticsDataAdded, AddressOf statisticsChanged
            AddHandler AdminAPI.RealtimeConversationStatistics.RealtimeConversationStateStatisticsDataAdded, AddressOf statisticsChanged
            ' The ID column is removed only from the grid's columns. The ExpressionTable still
            ' holds "ID", which the row lookups below need.
            Dim ColumnID As GridColumn = ListViewControl.Columns("ID")
            ListViewControl.ActiveFilterEnabled = True
            ' Grid filter expression hiding rows whose Name is exactly PRIVATE.
            ListViewControl.ActiveFilterString = "[Name]<>'PRIVATE'"
            If ColumnID IsNot Nothing Then
                ListViewControl.Columns.RemoveAt(ColumnID.AbsoluteIndex)
            End If
        End If
        ' Every show, not just the first, forces a full pass, so fields outside ShortColumnList
        ' are current when the view appears.
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here.
        Try
            RemoveHandler AdminAPI.ACDs.Reset, AddressOf countChanged
            RemoveHandler AdminAPI.ACDs.ValueAdded, AddressOf countChanged
            RemoveHandler AdminAPI.ACDs.ValueChanged, AddressOf Me.Refresh
            RemoveHandler AdminAPI.ACDs.ValueRemoved, AddressOf countChanged
            RemoveHandler AdminAPI.AgentConfigChanged, AddressOf countChanged
            RemoveHandler AdminAPI.AgentLoggedOff, AddressOf countChanged
            RemoveHandler AdminAPI.ConversationStateChanged, AddressOf countChanged
            RemoveHandler AdminAPI.ConversationUnregistered, AddressOf countChanged
            RemoveHandler AdminAPI.RealtimeConversationStatistics.RealtimeConversationStatisticsDataAdded, AddressOf statisticsChanged
            RemoveHandler AdminAPI.RealtimeConversationStatistics.RealtimeConversationStateStatisticsDataAdded, AddressOf statisticsChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' This Sub creates the Expression-Table containing all supported fields
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateExpressionTable()
        Try

            'if the Expression-Table is not yet created, we need to create it one first place.
            ExpressionTable = New ExpressionTable(Of DisplayACD)(New Dictionary(Of String, Object), New ValueEnumerable(Of DisplayACD)(AdminAPI.ACDs), AdminAPI.Name)

            'Register the GridControl as the Control to update the data in case of changes
            '(in this case also to update the SelectedACDs if the selection has changed)

            ExpressionTable.Control = ListViewControl

            ' Each field becomes a column computed from the row object; for example,
            ' "CurrentCalls" gets the formula "Row.CurrentCalls".
            For Each Field As String In SupportedFields

                'UI.Skills.Columns has a set of column names that may not be used as Fieldnames in a ExpressionTable
                ExpressionTable.AddColumn(Field, "Row." & Field)
            Next

            'Compile the Expression Table (this is required so that all functions used in the formulas are cached to dramatically improve update performance)
            ExpressionTable.Compile()

            ' Assigned last: the data source becomes non-Nothing only after the table is built and
            ' compiled, which is what On_Show tests.
            ListViewControl.DataSource = ExpressionTable

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs forever on the constructor's background thread. The inner Try blocks trace an exception
    ''' from one pass and let the loop go on.
    ''' </summary>
    Private Sub Updater()
        Try
            Do
                Try
                    ' The result of WaitOne is ignored, so a pass runs either on a signal or after
                    ' the one-second timeout. While visible, the counter columns refresh at least
                    ' once a second.
                    UpdateEvent.WaitOne(1000)
                    Try
                        ' Check the table to be current value
                        If IsVisible Then
                            If ExpressionTable IsNot Nothing Then
                                ' The flag is cleared before the update starts, so a Refresh that
                                ' arrives during the pass sets it again and earns another full
                                ' pass.
                                If needFullUpdate Then
                                    ' Update all columns or only short columns
                                    needFullUpdate = False
                                    ' A full pass recomputes every supported field. Other
                                    ' passes recompute only the live counters in
                                    ' ShortColumnList, so names, open flags and routing group
                                    ' change on screen only after On_Show or a queue change.
                                    ExpressionTable.ParallelUpdateDataByColumn(LongColumnList)
                                Else
                                    ExpressionTable.ParallelUpdateDataByColumn(ShortColumnList)
                                End If
                            End If
                        End If

                        ' The holiday check runs on every pass, whether or not the view is
                        ' visible.
                        If AdminAPI IsNot Nothing AndAlso AdminAPI.ACDs IsNot Nothing Then

                            ' ToList takes a snapshot, so ACDs added or removed by event handlers
                            ' during the loop do not disturb the enumeration.
                            For Each ACD As DisplayACD In AdminAPI.ACDs.ToList()
                                ' The holiday state is stored on the ACD so the Holiday column can
                                ' show it. Each ACD whose state flips triggers its own full table
                                ' update; three flips in one pass give three updates.
                                If ACD IsNot Nothing AndAlso (ACD.Holiday <> ACDonHoliday(ACD)) Then
                                    ACD.Holiday = ACDonHoliday(ACD)
                                    ExpressionTable.ParallelUpdateData()
                                End If
                            Next
                        End If
                    Catch ex As Exception
                        GeneralTrace.Trace.Error(ex)
                    End Try
                Catch ex As Exception
                    GeneralTrace.Trace.Error(ex)
                End Try
            Loop
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bound to ACDs.ValueChanged; the event argument is not used.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of DisplayACD))
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Count-type events only wake the updater; the next pass then recomputes ShortColumnList
    ''' unless a full pass is pending.
    ''' </summary>
    Private Sub countChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateEvent.Set()
    End Sub

    Private Sub statisticsChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Supplies the row's ACD icon. ListSourceRowIndex indexes the data source, so it selects the
    ''' matching ExpressionTable row and its "ID" key. On failure the error is traced and the cell
    ''' gets no image.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim acd As DisplayACD = AdminAPI.ACDs.TryGetValue(ExpressionTable.Rows(e.ListSourceRowIndex)("ID"))
            e.Value = SharedFunctions.BitmapManager.GetImage(acd, IconSize.Small)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the ROUTINGGROUP column is changed: a positive id shows the group's name, and zero, a
    ''' negative id or an unknown group shows empty text. For example, cell value 5 for a group
    ''' named Sales shows "Sales"; 0 shows "".
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
        If e.CellValue Is Nothing Then Exit Sub
        If e IsNot Nothing AndAlso e.CellValue IsNot Nothing Then
            Select Case e.Column.FieldName.ToUpper
                Case "ROUTINGGROUP"
                    If CInt(e.CellValue) > 0 Then
                        e.DisplayText = If(AdminAPI.RoutingGroups.TryGetValue(CStr(e.CellValue))?.Name, "")
                    Else
                        e.DisplayText = ""
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Set Headline and some counts. Will be called again by CallStack if no CallStack conversations are updated
    ''' </summary>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub SetHeadLine()
        Try
            BeginInvokeIfRequired(SnapIn, Sub()
                                              Me.DescriptionBarText = String.Format("{0}: {1}  {2}: {3}", Localizer.Localize("Active"), AdminAPI.ACDs.Values.Where(Function(acd As DisplayACD) acd.CalendarOpen And acd.ManualOpen).Count, Localizer.Localize("All"), AdminAPI.ACDs.Count)
                                          End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Show the Context Menu on right-click
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As PopupMenuShowingEventArgs)
        Try
            Dim info As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ' Emptied before each menu so targets from an earlier right-click never carry over.
            ContextMenu_SelectedACDs.Clear()
            ContextMenu = e.Menu
            ' Selects the row under the pointer so that it is among the selected rows gathered
            ' below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If info.InRow Then
                ' Existing items are removed so the menu holds only the entries added here.
                If ContextMenu IsNot Nothing Then ContextMenu.Items.Clear()
                Try
                    ' A lookup failure inside this Try is swallowed, leaving the target list as
                    ' far as it got.
                    ACDFiredContext = AdminAPI.ACDs.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(info.RowHandle)).Item("ID"))
                    ContextMenu_SelectedACDs.Add(ACDFiredContext)
                    For Each row As Integer In ListViewControl.GetSelectedRows()
                        Dim acd As DisplayACD = AdminAPI.ACDs.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(row)).Item("ID"))
                        If Not ContextMenu_SelectedACDs.Contains(acd) Then
                            ContextMenu_SelectedACDs.Add(acd)
                        End If

                    Next
                Catch
                End Try
                ' A dummy ACD, or none found, gets no entries.
                If ACDFiredContext IsNot Nothing AndAlso Not ACDFiredContext.IsDummy Then
                    ' Full permission offers Properties with a green icon, read permission offers
                    ' See with a gray icon, and any other level offers neither.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACDFiredContext.ID) = Permission.Full Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("Properties"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.ACD, ControlState.GREEN, IconSize.Small))
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACDFiredContext.ID) = Permission.Read Then
                        AddContextMenuEntry(ContextMenu, Localizer.Localize("See"), "PROPERTY", SharedFunctions.BitmapManager.GetImage(ControlTypes.ACD, ControlState.GRAY, IconSize.Small))
                    End If
                    ' Needs Full on the ManualOpen element. The entry offered is the opposite of
                    ' the ACD's current manual state.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(ACD_PermissionElement.ManualOpen, ACDFiredContext.ID) = Permission.Full Then
                        If ACDFiredContext.ManualOpen Then
                            AddContextMenuEntry(ContextMenu, Localizer.Localize("CloseManually"), "CLOSE", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.ACDManualOpenClose, 0, IconSize.Small))
                        Else
                            AddContextMenuEntry(ContextMenu, Localizer.Localize("OpenManually"), "OPEN", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.ACDManualOpenClose, ControlState.GREEN, IconSize.Small))
                        End If
                    End If

                    ' Copy and paste both need Full best permission on the clicked ACD. The
                    ' localized paste text has its %A% placeholder replaced by the copy source's
                    ' name.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.BestACDPermission(ACDFiredContext.ID) = Permission.Full Then
                        If CopyFromACD Is Nothing Then
                            AddContextMenuEntry(ContextMenu, Localizer.Localize("CopyConfiguration"), "COPYPROPERTIES", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.ACD, ControlState.GREEN, IconSize.Small))
                        Else
                            AddContextMenuEntry(ContextMenu, Localizer.Localize("PasteConfiguration").Replace("%A%", CopyFromACD.Name), "PASTEPROPERTIES", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.ACD, ControlState.GREEN, IconSize.Small))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The clicked DXMenuItem's Tag selects the action, and the loop applies it to each non-dummy
    ''' target. Copy stores the clicked ACD; Properties opens one form per target; Open and Close
    ''' save each target.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            For Each CMSelectedACD As DisplayACD In ContextMenu_SelectedACDs
                If Not CMSelectedACD.IsDummy Then
                    Dim Tag As String = CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString
                    Select Case Tag
                        Case "COPYPROPERTIES"
                            CopyFromACD = ACDFiredContext
                        Case "PASTEPROPERTIES"
                            ' A single request carries the IDs of the whole target list. Exit For
                            ' stops the loop so the paste is not sent once per target, and the
                            ' copy source is then dropped.
                            AdminAPI.Request_Admin_Copy_ACDSettings(CopyFromACD.ID, ToIDs(ContextMenu_SelectedACDs))
                            CopyFromACD = Nothing
                            Exit For
                        Case "PROPERTY".ToUpper
                            ' The form is created on the SnapIn's thread. Each iteration's ACD is
                            ' captured by its own lambda.
                            BeginInvokeIfRequired(SnapIn, Sub()
                                                              Try
                                                                  Dim f As New ACDConfigurationForm(AdminAPI)
                                                                  f.SkillConfiguration = CMSelectedACD
                                                                  ShowForm(f)
                                                              Catch ex As Exception
                                                                  GeneralTrace.Trace.Error(ex)
                                                              End Try
                                                          End Sub)
                        Case "OPEN".ToUpper
                            ManualOpen(CMSelectedACD)
                        Case "CLOSE".ToUpper
                            ManualClose(CMSelectedACD)
                    End Select
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ContextMenu_SelectedACDs.Clear()
            ACDFiredContext = Nothing
            ListViewControl.ClearSelection()
        End Try
    End Sub

    ''' <summary>
    ''' Changes ManualOpen on the passed object, which is also the instance held in AdminAPI.ACDs,
    ''' before asking the server to save it.
    ''' </summary>
    Private Sub ManualClose(ByVal ACD As Struct_ACD)
        Try
            ACD.ManualOpen = False
            AdminAPI.Request_Admin_Save_ACD(ACD)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as ManualClose with the flag set to True.
    ''' </summary>
    Private Sub ManualOpen(ByVal ACD As Struct_ACD)
        Try
            ACD.ManualOpen = True
            AdminAPI.Request_Admin_Save_ACD(ACD)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only a left double-click opens the configuration form; other clicks fall through.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        Try
            If e.Clicks = 2 And e.Button = Windows.Forms.MouseButtons.Left Then
                ' If the ID is not found, the IsDummy check below fails and the Catch traces it.
                Dim selectedACD As Struct_ACD = AdminAPI.ACDs.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(e.RowHandle))("ID"))
                If Not selectedACD.IsDummy Then
                    BeginInvokeIfRequired(SnapIn, Sub()
                                                      Try
                                                          Dim f As New ACDConfigurationForm(AdminAPI) With {.SkillConfiguration = selectedACD}
                                                          ShowForm(f)
                                                      Catch ex As Exception
                                                          GeneralTrace.Trace.Error(ex)
                                                      End Try
                                                  End Sub)
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The thread starts at construction, before On_Show; until the table exists and the view is
    ''' visible, its passes skip the column update. IsBackground keeps the thread from holding the
    ''' process open.
    ''' </summary>
    Public Sub New()
        SupportedFields = New String() {"ID", "Name", "LoggedinAgents", "Open", "CalendarOpen", "ManualOpen", "Holiday", "TotalCalls", "CurrentCalls", "CallsPerHour", "CallAbandonedRate", "CallConnectRate", "CallAVGWait", "CallAVGHandling", "TotalFaxes", "CurrentFaxes", "FaxesPerHour", "FaxConnectRate", "FaxAVGWait", "FaxAVGHandling", "TotalEMails", "CurrentEMails", "EMailsPerHour", "EMailConnectRate", "EMailAVGWait", "EMailAVGHandling", "TotalWebChats", "CurrentWebChats", "WebChatsPerHour", "WebChatAbandonedRate", "WebChatConnectRate", "WebChatAVGWait", "WebChatAVGHandling", "RoutingGroup"}
        DefaultFields = New String() {"Name", "LoggedinAgents", "Open", "CurrentCalls", "CurrentFaxes", "CurrentEMails", "CurrentWebChats"}
        ' Live counters only. Name, Open, CalendarOpen, ManualOpen, Holiday and RoutingGroup are
        ' left out.
        ShortColumnList = New List(Of String) From {"LoggedinAgents", "TotalCalls", "CurrentCalls", "CallsPerHour", "CallAbandonedRate", "CallConnectRate", "CallAVGWait", "CallAVGHandling", "TotalFaxes", "CurrentFaxes", "FaxesPerHour", "FaxConnectRate", "FaxAVGWait", "FaxAVGHandling", "TotalEMails", "CurrentEMails", "EMailsPerHour", "EMailConnectRate", "EMailAVGWait", "EMailAVGHandling", "TotalWebChats", "CurrentWebChats", "WebChatsPerHour", "WebChatAbandonedRate", "WebChatConnectRate", "WebChatAVGWait", "WebChatAVGHandling"}
        LongColumnList = SupportedFields.ToList()
        'Start update-thread
        Dim t1 As New System.Threading.Thread(Sub()
                                                  Try
                                                      Call Updater()
                                                  Catch ex As Exception
                                                      AdminTrace.Error(ex)
                                                  End Try
                                              End Sub)
        t1.IsBackground = True
        t1.Start()
    End Sub

    Protected Friend Overrides Sub OnConnected()
    End Sub

    ''' <summary>
    ''' Empties the shared ACD collection that the ExpressionTable enumerates.
    ''' </summary>
    Protected Friend Overrides Sub OnConnectionLost()
        AdminAPI.ACDs.Clear()

    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
    End Sub
#End Region
    ''' <summary>
    ''' Returns True as soon as any holiday linked to the ACD has a calendar with an active
    ''' appointment. Calendars missing from AdminAPI.Holidays are skipped, and a missing Holidays
    ''' map or an exception yields False. For example, with two linked holidays, one unknown and one
    ''' active, the result is True.
    ''' </summary>
    Private Function ACDonHoliday(ByVal ACD As DisplayACD) As Boolean
        Try
            If ACD IsNot Nothing AndAlso ACD.Holidays IsNot Nothing Then
                For Each SkillHoliday As Struct_SkillHoliday In ACD.Holidays.Values
                    Dim Holiday As Struct_HolidayCalendar = AdminAPI.Holidays.TryGetValue(SkillHoliday.HolidayID.ToString)
                    If Holiday IsNot Nothing AndAlso Holiday.Calendar.HasActiveAppointment Then
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        Return False
    End Function

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(sender As Object, e As EventArgs)
    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Hides rows whose ACD ID is not in AllowedACDs. For allowed rows, Handled False leaves the
    ''' decision to the grid's normal filtering, which includes the PRIVATE filter. An exception is
    ''' traced and leaves the row to normal filtering too.
    ''' </summary>
    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)
        Try
            Dim ACD As DisplayACD = AdminAPI.ACDs.TryGetValue(ExpressionTable.Rows(e.ListSourceRow)("ID"))
            If AdminAPI.AllowedACDs.ContainsKey(ACD.ID) Then
                e.Handled = False
            Else
                e.Handled = True
                e.Visible = False
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

    Protected Friend Overrides Sub OnColumnFilterChanged()
    End Sub

    ''' <summary>
    ''' Escape drops a pending copy, so the next menu offers Copy again.
    ''' </summary>
    Private Sub ACDsListViewSnapin_EscPressed(sender As Object, e As EventArgs) Handles Me.EscPressed
        CopyFromACD = Nothing
    End Sub
End Class
