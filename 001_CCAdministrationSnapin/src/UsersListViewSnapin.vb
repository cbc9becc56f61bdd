' Shows the server's agents in a management console grid, one row per agent, with columns computed
' from a table of named expressions over each agent object. On the first show, On_Show builds that
' table, binds it as the grid's data source, filters to logged-in agents and subscribes to agent
' and statistics events. The event handlers only record a flag or key and signal UpdateEvent; a
' background thread started in the constructor does the actual column refresh. Menu commands act
' on the agents collected into _contextMenuDisplayAgents when a popup opens, and executeMenuClick
' clears that list afterwards. Layouts and configurations are copied in two steps: one click
' stores a source agent, a later paste sends it to the selected agents, and Esc discards the
' stored source. A PBX sync reads the users of each configured PBX cluster member, merges them
' with existing agents and sends the result to the server in one request.
#Region "Imports"

Imports wellevex
Imports wellevex.Client
Imports VellaTo
Imports System.ComponentModel
Imports VellaTo.Permissions
Imports System.IO
Imports wellevex.Serializer
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports wellevex.MCCParser
Imports CCAdministrationShared
Imports Microsoft.ManagementConsole.Advanced
Imports DevExpress.Utils.Menu
Imports System.Threading
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports PBXBaseLink
Imports VellaTo.SwyxWareRelated
Imports VellaTo.Extensions
Imports System.Windows.Forms

#End Region

Public Class UsersListViewSnapin : Inherits ListViewSnapin

#Region "Properties"
    
    ''' <summary>
    ''' Row source of the grid, created by CreateExpressionTable on the first On_Show. The
    ''' unbound-column handler, the popup and click handlers all find an agent by reading the ID
    ''' column of one of its Rows. Until it exists the updater skips every pass.
    ''' </summary>
    Private ExpressionTable As ExpressionTable(Of DisplayAgent)
    ''' <summary>
    ''' Starts unsignalled and resets itself after waking one waiter. Several Set calls made before
    ''' the updater waits again collapse into a single wake, so a burst of agent events causes one
    ''' refresh rather than one per event.
    ''' </summary>
    Private UpdateEvent As New Threading.AutoResetEvent(False)

    ''' <summary>
    ''' Columns refreshed on an ordinary wake of the updater. The constructor fills this list and
    ''' LongColumnList from the same final SupportedFields, so both kinds of pass update the same
    ''' columns.
    ''' </summary>
    Private ShortColumnList As List(Of String)
    ''' <summary>
    ''' Columns refreshed when needFullUpdate is set.
    ''' </summary>
    Private LongColumnList As List(Of String)
    ''' <summary>
    ''' Set by the first Dispose call; together with _shutDown it ends the updater loop, which
    ''' checks both at each wake, so the thread stops within about one second.
    ''' </summary>
    Private _disposed As Boolean = False
    Private _shutDown As Boolean = False
    ''' <summary>
    ''' Starts True so the first pass of the updater uses LongColumnList. On_Show and Refresh set it
    ''' again; the updater clears it.
    ''' </summary>
    Private needFullUpdate As Boolean = True
    ''' <summary>
    ''' Agent IDs as strings. The logon and logoff handlers add the agent's ID, and GetRowKeys
    ''' replaces the whole set with the IDs of the grid's current rows.
    ''' </summary>
    Private RowKeys As New ThreadsafeHashSet(Of String)

    ''' <summary>
    ''' Agents the next menu command acts on. Filled by ListViewControl_PopupMenuShowing (clicked
    ''' agent first, then the other selected agents without duplicates) or by the Del key handler;
    ''' executeMenuClick empties it in its Finally block.
    ''' </summary>
    Private ReadOnly _contextMenuDisplayAgents As New List(Of DisplayAgent)
    ''' <summary>
    ''' Agent whose row was right-clicked. It decides which menu entries appear and is the source
    ''' stored by the copy commands.
    ''' </summary>
    Private _displayAgentFiredContext As DisplayAgent
    ''' <summary>
    ''' Nothing means the menu offers a copy; a stored agent means the menu offers to paste from it.
    ''' Cleared after a paste or when Esc is pressed. LayoutFromAgent below follows the same rule
    ''' for layouts.
    ''' </summary>
    Private ConfigFromAgent As Struct_Agent = Nothing
    Private LayoutFromAgent As Struct_Agent = Nothing
    ''' <summary>
    ''' Bar item added to the view's own popup menu by PopupMenu_BeforePopup. It is declared
    ''' WithEvents so its ItemClick reaches Menu_New_ItemClick.
    ''' </summary>
    Private WithEvents Menu_PBXSync As New BarStaticItem
#End Region

#Region "both"

    ''' <summary>
    ''' The bar item is disposed only on the first call with disposing True, while _disposed is set
    ''' on the first call either way. The Finally block passes every call to the base class, even
    ''' one whose cleanup threw. Setting _disposed also ends the updater loop at its next wake.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If _disposed = False Then
                If disposing Then
                    If Not Menu_PBXSync Is Nothing Then
                        Menu_PBXSync.Dispose()
                        Menu_PBXSync = Nothing
                    End If
                End If
                _disposed = True
            End If
        Catch ex As Exception
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Protected Friend Overrides Sub On_Initialize(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
    End Sub

    ''' <summary>
    ''' Runs on every show. The DataSource check limits the table creation and the event
    ''' subscriptions to the first show, so handlers are never attached twice; later shows only
    ''' request a full refresh.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        Try

            DisplayAgent.API = AdminAPI
            If Me.ListViewControl.DataSource Is Nothing Then
                CreateExpressionTable()
                ' Added or removed agents, a reset and new statistics data only wake the updater.
                ' A changed agent value goes through Refresh, which also forces a full pass.
                AddHandler AdminAPI.Agents.ValueAdded, AddressOf CountChanged
                AddHandler AdminAPI.Agents.ValueChanged, AddressOf Refresh
                AddHandler AdminAPI.Agents.ValueRemoved, AddressOf CountChanged
                AddHandler AdminAPI.Agents.Reset, AddressOf CountChanged
                AddHandler AdminAPI.AgentLoggedOn, AddressOf AgentLoggedOn
                AddHandler AdminAPI.AgentLoggedOff, AddressOf AgentLoggedOff
                AddHandler AdminAPI.AgentUnavailableForPhoneCallUntilChanged, AddressOf AgentUnavailableForPhoneCallUntilChanged
                AddHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentActivityStatisticsDataAdded, AddressOf CountChanged
                AddHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentIdleStatisticsDataAdded, AddressOf CountChanged
                AddHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentConversationStatisticsDataAdded, AddressOf CountChanged
                AddHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentWrapupStatisticsDataAdded, AddressOf CountChanged

                ListViewControl.ActiveFilterEnabled = True
                ' The view opens filtered to logged-in agents. When the column filter changes,
                ' OnColumnFilterChanged translates the active filter string into a row filter of
                ' the expression table.
                ListViewControl.ActiveFilterString = "[Login]='True'"
                ' ID stays a column of the table, because every row-to-agent lookup reads it, but
                ' it is taken out of the grid's visible columns.
                Dim Col = Me.ListViewControl.Columns("ID")
                If Not Col Is Nothing Then Me.ListViewControl.Columns.RemoveAt(Col.AbsoluteIndex)
                
            End If
            ' Both the first show and later shows reach this, so showing the view refreshes all
            ' columns at once instead of waiting for the updater's 1000 ms timeout.
            needFullUpdate = True
            UpdateEvent.Set()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here and
        ' the updater ends.
        Try
            ' Set before the handlers are removed, so the updater stops at its next wake even if a
            ' RemoveHandler throws.
            _shutDown = True
            RemoveHandler AdminAPI.Agents.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Agents.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Agents.ValueRemoved, AddressOf CountChanged
            RemoveHandler AdminAPI.Agents.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.AgentLoggedOn, AddressOf AgentLoggedOn
            RemoveHandler AdminAPI.AgentLoggedOff, AddressOf AgentLoggedOff
            RemoveHandler AdminAPI.AgentUnavailableForPhoneCallUntilChanged, AddressOf AgentUnavailableForPhoneCallUntilChanged
            RemoveHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentActivityStatisticsDataAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentIdleStatisticsDataAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentConversationStatisticsDataAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.RealtimeAgentStatistics.RealtimeAgentWrapupStatisticsDataAdded, AddressOf CountChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            MyBase.OnShutdown(status)
        End Try
    End Sub
#End Region

#Region "Expressiontable"

    ''' <summary>
    ''' Builds the grid's data source with one column per SupportedFields name, each an expression
    ''' evaluated against the DisplayAgent values of AdminAPI.Agents. Most columns read the property
    ''' of the same name. Three are mapped to a profile path; for example, EffectiveIsSupervisor
    ''' becomes "EffectiveAgentProfile.IsSupervisor and Login", so it is true only for a supervisor
    ''' who is logged in. Compile runs after all columns are added and before binding. On an
    ''' exception the error is traced and DataSource stays Nothing, so the next On_Show tries again.
    ''' </summary>
    Private Sub CreateExpressionTable()
        Try
            ExpressionTable = New ExpressionTable(Of DisplayAgent)(New Dictionary(Of String, Object), New ValueEnumerable(Of DisplayAgent)(AdminAPI.Agents), CType(AdminAPI, ClientAPI).Name)
            ExpressionTable.Control = Me.ListViewControl

            For Each s In SupportedFields
                Select Case s
                    Case "IsEMailSupervised"
                        ExpressionTable.AddColumn(s, "EffectiveAgentProfile." & s)
                    Case "EffectiveIsSupervisor"
                        ExpressionTable.AddColumn(s, "EffectiveAgentProfile.IsSupervisor and Login")
                    Case "IsSupervisor"
                        ExpressionTable.AddColumn(s, "Profile." & s)

                    Case Else
                        ExpressionTable.AddColumn(s, s)

                End Select
            Next
            ExpressionTable.Compile()
            Me.ListViewControl.DataSource = ExpressionTable
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds RowKeys from the grid: each handle that GetRowHandles returns is mapped to its
    ''' data-source index, and the ID column of that table row is added. A new set is created and
    ''' assigned instead of clearing the old one.
    ''' </summary>
    Private Sub GetRowKeys()
        Try
            RowKeys = New ThreadsafeHashSet(Of String)
            For Each RowHandle In GetRowHandles()
                ' Grid row handles are converted with GetDataSourceRowIndex because they follow
                ' the grid's sorting and filtering, while ExpressionTable.Rows is indexed by
                ' data-source position.
                Dim row As DataRow = ExpressionTable.Rows(Me.ListViewControl.GetDataSourceRowIndex(RowHandle))
                RowKeys.Add(row("ID"))
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the dedicated thread started in the constructor until the view is shut down or
    ''' disposed. It wakes on every UpdateEvent.Set or after at most 1000 ms, so time span and
    ''' counter columns refresh about once per second even when no event arrives. It only updates
    ''' while the view is visible and the ExpressionTable exists. The inner Catch logs an update
    ''' error and keeps the loop running.
    ''' </summary>
    Private Sub Updater()
        Try
            While Not _shutDown AndAlso Not _disposed
                Try
                    ' The return value is ignored, so a signal and the 1000 ms timeout both lead
                    ' to the same kind of pass.
                    UpdateEvent.WaitOne(1000)
                    Try
                        If Me.IsVisible AndAlso ExpressionTable IsNot Nothing Then
                            If needFullUpdate Then
                                ' The flag is cleared before the update, not after it. A Refresh
                                ' that arrives while the update runs therefore sets the flag again
                                ' and causes another full pass.
                                needFullUpdate = False
                                ExpressionTable.ParallelUpdateDataByColumn(LongColumnList)
                            Else
                                ExpressionTable.ParallelUpdateDataByColumn(ShortColumnList)
                            End If
                        End If
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End While
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handler for changed agent values: marks the next pass as full and wakes the updater.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of DisplayAgent))
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Records the agent's ID in RowKeys and wakes the updater so the Login column and the default
    ''' [Login]='True' filter reflect the change. AgentLoggedOn below does the same.
    ''' </summary>
    Private Sub AgentLoggedOff(ByVal sender As Object, ByVal e As Client.AgentLogoffEventArgs)
        RowKeys.Add(e.Agent.ID.ToString)
        UpdateEvent.Set()
    End Sub

    Private Sub AgentLoggedOn(ByVal sender As Object, ByVal e As Client.AgentLogonEventArgs)
        RowKeys.Add(e.Agent.ID.ToString)
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Shared handler for count-changing and statistics events; all it does is wake the updater.
    ''' </summary>
    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateEvent.Set()
    End Sub
    Private Sub AgentUnavailableForPhoneCallUntilChanged(ByVal sender As Object, ByVal e As AgentUnavailableForPhoneCallUntilEventArgs)
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Supplies the grid's unbound column: the ID of the table row identifies the agent, and that
    ''' agent's small bitmap becomes the cell value. e.ListSourceRowIndex is already a data-source
    ''' index, so no handle conversion is needed. A failed lookup is traced and leaves the cell
    ''' empty.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim Agent = AdminAPI.Agents.TryGetValue(Me.ExpressionTable.Rows(e.ListSourceRowIndex)("ID"))
            e.Value = SharedFunctions.BitmapManager.GetBitmap(Agent, IconManager.IconSize.Small)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces only the drawn text of a cell, chosen by column name; the cell value stays
    ''' unchanged. Names are compared in upper case, so the casing of a field name does not matter
    ''' in the Select. Null and DBNull values keep the grid's default text.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs)
        Try
            If Not e Is Nothing AndAlso Not e.CellValue Is Nothing AndAlso Not IsDBNull(e.CellValue) Then
                Select Case e.Column.FieldName.ToUpper
                    ' These columns are drawn with empty text.
                    Case "TRANSFER", "IMAGE"
                        e.DisplayText = String.Empty
                    ' The per-channel fields hold ChannelState values and are localized as such;
                    ' EffectiveState shares the same type.
                    Case "PhoneCallState".ToUpper, "EMailState".ToUpper, "FaxState".ToUpper, "WebChatState".ToUpper, "EffectiveState".ToUpper
                        e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, ChannelState))
                    Case "State".ToUpper
                        e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, ConversationState))
                    Case "ConversationType".ToUpper
                        e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, ConversationType))
                    ' Boolean columns are shown as localized true and false text instead of the
                    ' raw Boolean.
                    Case "Activity".ToUpper, "Login".ToUpper, "Wrapup".ToUpper, "MicrophoneMuted".ToUpper, "SuppressOutgoingNumber".ToUpper, "Active".ToUpper, "EffectiveIsSupervisor".ToUpper
                        e.DisplayText = wellevex.Localization.Localizer.Localize(CBool(e.CellValue))
                    Case "CTIState".ToUpper
                        e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, CTIState))
                    Case "IntrusionMode".ToUpper
                        e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, IntrusionMode))
                    Case "PBXLoginMode".ToUpper
                        e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, PBXLoginMode))
                    Case "LoginTime".ToUpper, "StartTime".ToUpper, "QueueTime".ToUpper
                        ' Years of 1000 or less count as unset and are shown blank. For example,
                        ' DateTime.MinValue, whose year is 1, gives an empty cell, while any year
                        ' above 1000 is localized.
                        If CType(e.CellValue, DateTime).Year > 1000 Then
                            e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, DateTime))
                        Else
                            e.DisplayText = String.Empty
                        End If
                    Case Else
                        ' Fallback by name pattern, using the original, case-sensitive field name.
                        ' A field starting with "Is", such as IsSupervisor, is shown as a Boolean.
                        ' A field containing "TimeSpan", such as LoginTimeSpan or
                        ' WrapupTillTimeSpan, is shown as a duration. Any other field keeps the
                        ' default text.
                        If e.Column.FieldName.StartsWith("Is") Then
                            e.DisplayText = wellevex.Localization.Localizer.Localize(CBool(e.CellValue))
                        ElseIf e.Column.FieldName.Contains("TimeSpan") Then
                            e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, TimeSpan))
                        End If                        
                End Select
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts agents in one pass over AdminAPI.Agents and writes the summary to the description
    ''' bar. Only logged-in agents count toward wrapup, activity and active; every agent counts
    ''' toward the total. Example: with 10 agents, 4 logged in, one of them ringing and one in
    ''' wrapup, the bar shows Active 1, Loggedin 4 and Agents 10.
    ''' </summary>
    Protected Friend Overrides Sub SetHeadLine()
        Try
            Dim AgentsWrapup As Integer = 0
            Dim AgentsActivity As Integer = 0
            Dim AgentsActive As Integer = 0
            Dim AgentsLoggedIn As Integer = 0
            Dim AgentsTotal As Integer = 0

            For Each Agent As DisplayAgent In AdminAPI.Agents.Values
                If Agent.Login Then
                    AgentsLoggedIn += 1
                    ' Ringing counts as active as well as Active.
                    If Agent.EffectiveState = ChannelState.Active Or Agent.EffectiveState = ChannelState.Ringing Then AgentsActive += 1
                    ' An agent counts as in wrapup either by the Wrapup flag or by a WrapupUntil
                    ' later than the current server time.
                    If Agent.Wrapup Or Agent.WrapupUntil > ServerTime.Now Then AgentsWrapup += 1
                    If Agent.Activity Then AgentsActivity += 1
                End If
                AgentsTotal += 1
            Next
            ' The counting happens on the calling thread. Only the text assignment is handed to
            ' BeginInvokeIfRequired with the snap-in, and the lambda captures the finished counts.
            BeginInvokeIfRequired(SnapIn,
            Sub()
                ' Each count is right-padded to five characters; for example, 7 becomes "7"
                ' followed by four spaces. This keeps the labels in similar positions as the
                ' numbers change.
                DescriptionBarText = wellevex.Localization.Localizer.Localize("AgentWrapup") & ": " & AgentsWrapup.ToString.PadRight(5) & " " & wellevex.Localization.Localizer.Localize("AgentActivity") & ": " & AgentsActivity.ToString.PadRight(5) & " " &
                wellevex.Localization.Localizer.Localize("Active") & ": " & AgentsActive.ToString.PadRight(5) & " " & wellevex.Localization.Localizer.Localize("Loggedin") & ": " & AgentsLoggedIn.ToString.PadRight(5) & " " & wellevex.Localization.Localizer.Localize("Agents") & ": " & AgentsTotal.ToString.PadRight(5)
            End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Popup"

    ''' <summary>
    ''' Rebuilds the row menu each time it opens. The clicked row is selected first, so it is part
    ''' of the selection read below. A click outside any row leaves e.Menu's items as they are, and
    ''' no entries are added.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs)
        Try
            _contextMenuDisplayAgents.Clear()
            Me.ContextMenu = e.Menu
            Me.ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If e.HitInfo.InRow Then
                If Not Me.ContextMenu Is Nothing Then Me.ContextMenu.Items.Clear()

                Try
                    ' The row's ID is read after converting the grid handle to a data-source
                    ' index. The clicked agent goes first in the list, so copy sources and
                    ' per-agent commands see it before the other selected agents.
                    _displayAgentFiredContext = AdminAPI.Agents.TryGetValue(Me.ExpressionTable.Rows(Me.ListViewControl.GetDataSourceRowIndex(e.HitInfo.RowHandle))("ID"))
                    _contextMenuDisplayAgents.Add(_displayAgentFiredContext)
                    Dim SelectedRows() = Me.ListViewControl.GetSelectedRows()
                    For Each SelectedRow In SelectedRows
                        Dim displayAgent = AdminAPI.Agents.TryGetValue(Me.ExpressionTable.Rows(Me.ListViewControl.GetDataSourceRowIndex(SelectedRow))("ID"))
                        If Not _contextMenuDisplayAgents.Contains(displayAgent) Then
                            _contextMenuDisplayAgents.Add(displayAgent)
                        End If
                    Next

                Catch ex As Exception
                    'ignore doesnt find context item
                End Try

                If Not _displayAgentFiredContext Is Nothing Then
                    ' Entries depend on the Admin_Configuration permission. Full gives Properties
                    ' and, for a logged-in agent, the state commands; Read gives only Show; any
                    ' other level adds neither.
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                        AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("Properties"), "PROPERTY".ToUpper, SharedFunctions.BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        If _displayAgentFiredContext.Login Then
                            ' A running activity can only be ended, and the entry names its
                            ' ActivityType when one is set. Otherwise, a submenu lists the
                            ' server's activities, with each activity object as its entry's tag,
                            ' which executeMenuClick recognises by its type. With no activities
                            ' configured, a plain Activity entry is offered.
                            If _displayAgentFiredContext.Activity Then
                                If _displayAgentFiredContext.ActivityType Is Nothing Then
                                    AddContextMenuEntry(Me.ContextMenu, System.String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("ActivityTerminate"), wellevex.Localization.Localizer.Localize("AgentActivity")), "Activity", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.Activity, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                                Else
                                    AddContextMenuEntry(Me.ContextMenu, System.String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("ActivityTerminate"), wellevex.Localization.Localizer.Localize(_displayAgentFiredContext.ActivityType)), "Activity", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.Activity, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                                End If
                            Else

                                If Not AdminAPI.Activities Is Nothing AndAlso AdminAPI.Activities.Count > 0 Then

                                    Dim CTI As DXSubMenuItem = AddContextMenuGroup(Me.ContextMenu, wellevex.Localization.Localizer.Localize("Activity"), SharedFunctions.BitmapManager.GetImage(ControlTypes.Activity, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                                    For Each activity In AdminAPI.Activities
                                        AddContextMenuEntry(CTI, wellevex.Localization.Localizer.Localize(activity), activity)
                                    Next

                                Else
                                    AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("Activity"), "Activity", True, SharedFunctions.BitmapManager.GetImage(ControlTypes.Activity, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                                End If
                            End If
                            If _displayAgentFiredContext.Wrapup Then
                                AddContextMenuEntry(Me.ContextMenu, System.String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("ActivityTerminate"), wellevex.Localization.Localizer.Localize("AgentWrapup")), "Wrapup", SharedFunctions.BitmapManager.GetImage(ControlTypes.Wrapup, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                            Else
                                AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("AgentWrapup"), "Wrapup", SharedFunctions.BitmapManager.GetImage(ControlTypes.Wrapup, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                            End If
                            ' Logoff is offered only when the agent holds no channels, that is,
                            ' when TotalNumberOfChannels is zero.
                            If _displayAgentFiredContext.TotalNumberOfChannels = 0 Then AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("Logoff"), "Unregister", SharedFunctions.BitmapManager.GetImage(ControlTypes.Logoff, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        End If
                    ElseIf AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Read Then
                        AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("Show"), "VIEW".ToUpper, SharedFunctions.BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                    End If
                    If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                        ' Copy and paste alternate. With no stored source the entry copies the
                        ' clicked agent; once one is stored, the entry pastes it, and %A% in the
                        ' localized text is replaced by the source agent's name.
                        If LayoutFromAgent Is Nothing Then
                            AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("CopyLayout"), "COPYLAYOUT", SharedFunctions.BitmapManager.GetImage(ControlTypes.AgentLayout, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                        Else
                            AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("PasteLayout").Replace("%A%", LayoutFromAgent.Name), "PASTELAYOUT", SharedFunctions.BitmapManager.GetImage(ControlTypes.AgentLayout, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                        End If

                        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                            If ConfigFromAgent Is Nothing Then
                                AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("CopyConfiguration"), "COPYCONFIGURATION", SharedFunctions.BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                            Else
                                AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("PasteConfiguration").Replace("%A%", ConfigFromAgent.Name), "PASTECONFIGURATION", SharedFunctions.BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                            End If
                            AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("PBXSync"), "PBXSync".ToUpper, SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.PBXConnected, IconManager.ElementSelectionState.Selected))
                        End If
                        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
                            AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("ExportLayout"), "EXPORTLAYOUT", SharedFunctions.BitmapManager.GetImage(ControlTypes.AgentLayout, IconManager.ControlState.GREEN, IconManager.IconSize.Small))
                            AddContextMenuEntry(Me.ContextMenu, wellevex.Localization.Localizer.Localize("ImportLayout"), "IMPORTLAYOUT", SharedFunctions.BitmapManager.GetImage(ControlTypes.AgentLayout, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each menu item carries its command in Tag, either a command string or, for activity submenu
    ''' entries, the activity object.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        executeMenuClick(CType(sender, DXMenuItem).Tag)
    End Sub
    ''' <summary>
    ''' Runs a menu command on _contextMenuDisplayAgents. Tags are compared in upper case, so
    ''' "Activity" and "ACTIVITY" match alike. Export and import are handled in the first Select;
    ''' copy, paste and the per-agent commands in the second; PBXSync after both. The Finally block
    ''' always clears the agent list, the clicked agent and the grid selection, so every command
    ''' needs a fresh popup or key press.
    ''' </summary>
    Private Sub executeMenuClick(ByVal Tag As Object)
        Try
            Select Case Tag.ToString().ToUpper()
                Case "EXPORTLAYOUT"
                    exportLayout(_contextMenuDisplayAgents)
                Case "IMPORTLAYOUT"
                    importLayout(_contextMenuDisplayAgents)
            End Select
            Select Case Tag.ToString().ToUpper()
                Case "COPYLAYOUT"
                    ' Only the source agent is remembered; nothing is sent until the paste
                    ' command.
                    LayoutFromAgent = _displayAgentFiredContext
                Case "PASTELAYOUT"
                    ' The stored source's layout is copied to the IDs of every collected agent.
                    ' The source is then forgotten, so the menu offers Copy again.
                    AdminAPI.Request_Admin_Copy_AgentLayout(LayoutFromAgent.ID, GeneralFunctions.ToIDs(_contextMenuDisplayAgents))
                    LayoutFromAgent = Nothing
                Case "COPYCONFIGURATION"
                    ConfigFromAgent = _displayAgentFiredContext
                Case "PASTECONFIGURATION"
                    AdminAPI.Request_Admin_Copy_AgentConfiguration(ConfigFromAgent.ID, GeneralFunctions.ToIDs(_contextMenuDisplayAgents))
                    ConfigFromAgent = Nothing
                Case Else
                    ' Per-agent commands run for each collected agent in turn; PROPERTY and VIEW
                    ' open one UsersForm per agent.
                    For Each Agent As DisplayAgent In _contextMenuDisplayAgents
                        Select Case Tag.ToString().ToUpper()
                            Case "PROPERTY".ToUpper
                                Dim uf As New UsersForm(AdminAPI)
                                uf.Agent = Agent
                                ShowForm(uf)
                            Case "VIEW".ToUpper
                                Dim uf As New UsersForm(AdminAPI)
                                uf.Agent = Agent
                                ShowForm(uf)
                            Case "Activity".ToUpper
                                ' Requests are sent only for agents still logged in. Each request
                                ' toggles that agent's own state; for example, with one agent in
                                ' wrapup and one not, Wrapup ends wrapup for the first and starts
                                ' it for the second.
                                If Agent.Login Then
                                    AdminAPI.Request_Admin_AgentActivity(Agent.ActivityType, Not Agent.Activity, Agent.ID)
                                End If
                            Case "Wrapup".ToUpper
                                If Agent.Login Then
                                    AdminAPI.Request_Admin_AgentWrapup(Not Agent.Wrapup, Agent.ID)
                                End If
                            Case "Unregister".ToUpper
                                If Agent.Login Then
                                    AdminAPI.Request_Admin_AgentUnregister(Agent)
                                End If
                            Case Else
                                ' An activity tag falls through every string case; its type
                                ' selects it, and it is sent as the activity to toggle.
                                If TypeOf Tag Is Struct_Activity Then
                                    If Agent.Login Then
                                        AdminAPI.Request_Admin_AgentActivity(Tag, Not Agent.Activity, Agent.ID)
                                    End If
                                End If

                        End Select
                    Next
            End Select

            ' Checked separately from the Selects, so the sync does not depend on the collected
            ' agents.
            If Tag.ToString().ToUpper() = "PBXSync".ToUpper Then
                PBXSync()
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            _contextMenuDisplayAgents.Clear()
            _displayAgentFiredContext = Nothing
            Me.ListViewControl.ClearSelection()
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a folder once, then saves the layout of each agent there through
    ''' RequestAndSaveAgentLayout. Cancelling the dialog exports nothing.
    ''' </summary>
    Private Sub exportLayout(Agents As IEnumerable(Of DisplayAgent))
        Try
            Dim fbd As New FolderBrowserDialog()
            If fbd.ShowDialog() = DialogResult.OK Then
                For Each Agent As DisplayAgent In Agents
                    Dim requestAndSaveAgentLayout As New RequestAndSaveAgentLayout(AdminAPI, Agent, fbd.SelectedPath)
                    requestAndSaveAgentLayout.save()
                Next

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads one protobuf-serialized layout file, assigns the deserialized layout to every target
    ''' agent, and then sends all of them in a single save request. A file that cannot be read or
    ''' deserialized throws before any agent is changed, and the error is traced.
    ''' </summary>
    Private Sub importLayout(toAgents As IEnumerable(Of DisplayAgent))
        Try
            Dim opf As New OpenFileDialog()
            If opf.ShowDialog() = DialogResult.OK Then
                Dim ControlLayout As Struct_AgentControlLayouts = ProtoBufSerializer.Deserialize(Of Struct_AgentControlLayouts)(File.ReadAllBytes(opf.FileName))
                For Each Agent As DisplayAgent In toAgents
                    Agent.ControlLayouts = ControlLayout
                Next
                AdminAPI.Request_Admin_Save_AgentControlLayout(toAgents)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only a left double click opens the properties form, and only for the clicked row. The event
    ''' arguments are cast to MouseEventArgs to read the click count and the button.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)
        Try
            If CType(e, MouseEventArgs).Clicks = 2 And CType(e, MouseEventArgs).Button = MouseButtons.Left Then
                Dim cDisplayAgent As Struct_Agent = AdminAPI.Agents.TryGetValue(Me.ExpressionTable.Rows(Me.ListViewControl.GetDataSourceRowIndex(e.RowHandle))("ID"))
                Dim uf As New UsersForm(AdminAPI)
                uf.Agent = cDisplayAgent
                ShowForm(uf)

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Sets which agent fields can be shown and which are shown by default, appends the per-channel
    ''' state fields, fills both refresh lists and starts the updater thread. The lists are filled
    ''' before the thread starts, so the first pass sees them.
    ''' </summary>
    Sub New()
        SupportedFields = {"Name", "Active", "Activity", "ActivityType", "ActivityTimeSpan", "ActivityCount", "ActivityDuration", "InternalNumberString", "PublicNumberString", "EffectiveState", "EffectiveIsSupervisor", _
         "IsSupervisor", "Login", "Wrapup", "WrapupTillTimeSpan", "WrapupCount", "WrapupDuration", "UnavailableForPhoneCallTimeSpan", "ACDMembership", "ACDCallMembership", "ACDFaxMembership", "ACDEMailMembership", "CampaignMembership", _
         "PreviewCampaignMembership", "PredictiveCampaignMembership", "LanguageMembership", "LastStateChangeTimeSpan", "LoginTime", "LoginTimeSpan", "LoggedonPBX", "LoginDeviceIPAddress", "ProfileGroupMembership", "SkillGroupMembership", "LanguageGroupMembership", _
         "MissedConversations", "RejectedConversations", "MicrophoneMuted", "CTIState", "PBXLoginMode", "PBX", "ID", "Version", "IsEMailSupervised", "SuppressOutgoingNumber", "Idle", "IdleDuration"}
        DefaultFields = {"Name", "Active", "Activity", "Idle", "InternalNumberString", "PublicNumberString", "Login", "Wrapup", "ACDMembership", "CampaignMembership", "LanguageMembership", "ProfileGroupMembership", "SkillGroupMembership", "LanguageGroupMembership"}

        Dim ls As List(Of String) = SupportedFields.ToList
        ' Adds one "<ChannelType>State" field per ChannelType value but Undefined. These are names such
        ' as PhoneCallState, which GridView_CustomDrawCell localizes as ChannelState.
        For Each Type As ChannelType In [Enum].GetValues(GetType(ChannelType))
            If Not Type = ChannelType.Undefined Then ls.Add(Type.ToString & "State")
        Next
        SupportedFields = ls.ToArray

        ' Both lists are taken from the final SupportedFields, after the channel fields have been
        ' added, so the channel state columns are refreshed too.
        LongColumnList = SupportedFields.ToList
        ShortColumnList = SupportedFields.ToList
        ' The wrapper traces any exception that escapes Updater, so a failing thread leaves a
        ' trace entry.
        Dim UpdateThread As New System.Threading.Thread(
            Sub()
                Try
                    Updater()
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
        UpdateThread.Start()

    End Sub
#End Region

#Region "Serverevents"
    Protected Friend Overrides Sub OnConnected()
    End Sub
    ''' <summary>
    ''' Empties the agent collection that the table, the headline and the menus read, so no agents
    ''' from the lost connection remain listed.
    ''' </summary>
    Protected Friend Overrides Sub OnConnectionLost()
        AdminAPI.Agents.Clear()
    End Sub
    Protected Friend Overrides Sub OnDataRefresh()
    End Sub
#End Region

#Region "Toolbar and menuitems"

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As CancelEventArgs)
    End Sub
    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As Object, ByVal e As EventArgs)
    End Sub

    ''' <summary>
    ''' Adds the PBX sync item to the view's menu only for administrators with Full configuration
    ''' permission. The caption, name and glyph are set again before each popup.
    ''' </summary>
    Protected Friend Overrides Sub PopupMenu_BeforePopup(sender As Object, e As System.ComponentModel.CancelEventArgs)
        If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_Configuration) = Permissions.Base.Permission.Full Then
            Menu_PBXSync.Caption = Localization.Localizer.Localize("PBXSync")
            Menu_PBXSync.Name = "PBXSync"
            Menu_PBXSync.Glyph = SnapinBitmapManager.GetAdminSmallBitmap(IconManager.AdminBitmapElementType.PBXConnected, IconManager.ElementSelectionState.Selected)
            AddContextMenuItem(Menu_PBXSync)
        End If
    End Sub
#End Region

#Region "toolbar eventhandler"
    ''' <summary>
    ''' Exceptions from the sync started by the bar item are swallowed here; PBXSync also catches
    ''' and traces its own.
    ''' </summary>
    Private Sub Menu_New_ItemClick(sender As Object, e As ItemClickEventArgs) Handles Menu_PBXSync.ItemClick
        Try
            PBXSync()
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "filter events"
    Protected Friend Overrides Sub ListView_CustomRowFilter(sender As Object, e As RowFilterEventArgs)

    End Sub

    ''' <summary>
    ''' Collects the users of every configured PBX cluster member, merges them into one dictionary
    ''' keyed by agent ID, and sends that in a single Request_Admin_Save_Agents call. The active
    ''' grid filter is turned off first, so all rows are shown. A progress form appears at the start
    ''' and is reused for the failure message.
    ''' </summary>
    Private Sub PBXSync()
        Try
            ListViewControl.ActiveFilterEnabled = False
            Dim Info As InfoForm = Nothing
            Dim ContMass As Boolean = True
            Dim PBXAddress As String = String.Empty
            BeginInvokeIfRequired(SnapIn,
               Sub()
                   Try
                       Info = New InfoForm(AdminAPI, 300)
                       Info.Text = Localization.Localizer.Localize("Sync")
                       Info.InfoText.Text = Localization.Localizer.Localize("Sync")
                       ShowForm(Info)
                   Catch ex As Exception
                       Trace.Error(ex)
                   End Try
               End Sub)
            ' Merged result keyed by agent ID after each member's offset has been applied.
            Dim RealAgents As New Dictionary(Of Long, Struct_Agent)

            Try
                If Not AdminAPI.ServerConfiguration.PBXClusterMembers Is Nothing Then
                    For Each pbxMember In AdminAPI.ServerConfiguration.PBXClusterMembers

                        ' The link is checked first against the member's main and standby server.
                        ' An empty user name means connecting as the Windows user, as the same
                        ' flag passed to GetPBXUsers shows.
                        If Helpers.PBXLink(pbxMember.PBXType).GetLinkStatus(pbxMember.PBXServer, pbxMember.PBXStandby, String.IsNullOrEmpty(pbxMember.PBXUsername), pbxMember.PBXUsername, pbxMember.PBXPassword) Then
                            'Verbindung zum SWYX-Server da!
                            AdminTrace.Info("Successfully connected to ", pbxMember.PBXServer, " Or ", pbxMember.PBXStandby)

                            Dim PBXUsers As Dictionary(Of Long, Struct_Agent) = GetPBXUsers(pbxMember.PBXServer, pbxMember.PBXStandby, String.IsNullOrEmpty(pbxMember.PBXUsername), pbxMember.PBXUsername, pbxMember.PBXPassword, pbxMember.PBXType)
                            ' Each member's Offset is added to its user IDs; for example, user 5
                            ' on a member with Offset 1000 becomes agent 1005. If GetPBXUsers
                            ' returns Nothing, GetAgentsFromUsers traces the exception and this
                            ' member adds no agents.
                            GetAgentsFromUsers(PBXUsers, RealAgents, pbxMember.Offset)
                        Else
                            ' Failure text names both servers, for example "main / standby", or
                            ' only the main server when no standby is set.
                            If pbxMember.PBXStandby <> String.Empty Then
                                PBXAddress = pbxMember.PBXServer & " / " & pbxMember.PBXStandby
                            Else
                                PBXAddress = pbxMember.PBXServer
                            End If

                            AdminTrace.Info("Could Not connect neither to ", pbxMember.PBXServer, " nor ", pbxMember.PBXStandby)
                            ContMass = False
                            ' The first unreachable member stops the loop and clears ContMass, so
                            ' nothing is saved, including agents already collected from earlier
                            ' members.
                            Exit For
                        End If
                    Next
                End If

                ' With no cluster members configured, ContMass stays True and the empty dictionary
                ' is sent.
                If ContMass Then
                    AdminAPI.Request_Admin_Save_Agents(RealAgents)
                Else
                    'Verbindung zum server nicht vorhanden
                    BeginInvokeIfRequired(SnapIn,
                    Sub()
                        Try
                            Info.Text = Localization.Localizer.Localize("Sync")
                            Info.InfoText.Text = Localization.Localizer.Localize("SynchronizationFailed").Replace("%R%", PBXAddress)
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
                End If
            Catch ex As Exception
                ' Any exception during the sync opens a separate info form with the NeedWSE text
                ' instead of changing the progress form.
                BeginInvokeIfRequired(SnapIn,
               Sub()
                   Try
                       Info = New InfoForm(AdminAPI, 300)
                       Info.Text = Localization.Localizer.Localize("info")
                       Info.InfoText.Text = Localization.Localizer.Localize("NeedWSE")
                       ShowForm(Info)
                   Catch ex1 As Exception
                       Trace.Error(ex1)
                   End Try
               End Sub)
            End Try
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the users of one PBX through the link for linkType. When the link returns Nothing, a
    ''' connect-failed form is shown and Nothing is returned; an exception is traced and also yields
    ''' Nothing.
    ''' </summary>
    Private Function GetPBXUsers(PBXServer As String, PBXStandby As String, ConnectAsWindowsUser As Boolean, PBXUsername As String, PBXPassword As String, Optional linkType As PbxType = -1) As Dictionary(Of Long, Struct_Agent)
        Try

            Dim PBXUsers As Dictionary(Of Long, Struct_Agent) = Helpers.PBXLink(linkType).GetAgents(PBXServer, PBXStandby, ConnectAsWindowsUser, PBXUsername, PBXPassword)

            If PBXUsers Is Nothing Then
                BeginInvokeIfRequired(SnapIn,
               Sub()
                   Try
                       Dim Info As New InfoForm(AdminAPI, 300)
                       Info.Text = Localization.Localizer.Localize("SwyxConnectFailed")
                       Info.InfoText.Text = Localization.Localizer.Localize("SwyxConnectFailed")
                       ShowForm(Info)
                   Catch ex As Exception
                       Trace.Error(ex)
                   End Try
               End Sub)
                Return Nothing
            Else
                Return PBXUsers
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Merges one PBX's users into MCCAgents. Each user's ID is first shifted by Offset. An ID
    ''' already in MCCAgents is skipped, so the first member listed wins when IDs collide. An
    ''' existing agent keeps its settings and only takes PBX, standby, name and numbers from the
    ''' user. An unknown user becomes a new agent with empty groups, Active set and a 600 by 300
    ''' window at 0,0. An exception is traced, and the agents added up to that point stay.
    ''' </summary>
    Private Sub GetAgentsFromUsers(ByVal Users As Dictionary(Of Long, Struct_Agent), ByRef MCCAgents As Dictionary(Of Long, Struct_Agent), ByVal Offset As Long)
        Try
            For Each User In Users.Values
                User.ID += Offset
                Dim Agent As Struct_Agent = Nothing

                If Not MCCAgents.ContainsKey(User.ID) Then

                    ' AdminAPI.Agents is keyed by the ID as a string, so the shifted numeric ID is
                    ' converted for both the check and the lookup.
                    If Not AdminAPI.Agents Is Nothing AndAlso AdminAPI.Agents.ContainsKey(User.ID.ToString) Then
                        Agent = AdminAPI.Agents.TryGetValue(User.ID.ToString)
                    Else
                        Agent = Nothing
                    End If

                    AdminTrace.Info("Swyx User found:  ", User.Name, "(", User.ID, ")")
                    If Not Agent Is Nothing Then
                        AdminTrace.Info("Agent found: ", User.Name, "(", User.ID, ")")
                        With Agent
                            .PBX = User.PBX
                            .PBXStandby = User.PBXStandby
                            .Name = User.Name
                            .InternalNumbers = User.InternalNumbers
                            .PublicNumbers = User.PublicNumbers
                        End With
                    Else
                        AdminTrace.Info("Create new Agent: ", User.Name, "(", User.ID, ")")
                        ' A new agent needs a profile object, so one is created when the PBX user
                        ' has none.
                        If User.Profile Is Nothing Then User.Profile = New Struct_AgentProfile

                        With User
                            .ProfileGroups = ""
                            .SkillGroups = ""
                            .LanguageGroups = ""
                            .Active = True
                            .LastHeight = 300
                            .LastLocationX = 0
                            .LastLocationY = 0
                            .LastSkin = "Whiteprint"
                            .LastState = TriState.UseDefault
                            .LastWidth = 600
                        End With

                        Agent = User
                    End If

                    MCCAgents.Add(Agent.ID, Agent)
                End If
            Next

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "filter events"
    ''' <summary>
    ''' Translates the grid's active filter into a row filter formula for the expression table on a
    ''' task started with Task.Factory, so compiling runs apart from the caller. An empty or
    ''' disabled filter resets the row filter. A formula that compiles with an error is logged
    ''' together with that error and then reset, so the table falls back to no row filter.
    ''' </summary>
    Protected Friend Overrides Sub OnColumnFilterChanged()
        Task.Factory.StartNew(
            Sub()
                Try
                    If ExpressionTable IsNot Nothing Then
                        If Not String.IsNullOrEmpty(ListViewControl.ActiveFilterString) AndAlso ListViewControl.ActiveFilterEnabled Then
                            Trace.Info("Filter Expression given:", ListViewControl.ActiveFilterString)
                            ExpressionTable.RowFilterFormula = FormulaHelper.ToExpressionTableRowFormula(ListViewControl.ActiveFilterString)
                            ExpressionTable.CompileRowFilterFormula()
                        Else
                            ExpressionTable.ResetRowFilter()
                        End If
                        If Not String.IsNullOrEmpty(ExpressionTable.RowFilterFormulaErrorString) Then
                            Trace.Error("Filter Expression Error:", ExpressionTable.RowFilterFormulaErrorString, " in formula:", ExpressionTable.RowFilterFormula)
                            ExpressionTable.ResetRowFilter()
                        Else
                            Trace.Info("Filter Expression:", ExpressionTable.RowFilterFormula)
                        End If
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub
#End Region

#Region "keypressed"
    ''' <summary>
    ''' Esc cancels a pending copy of a layout or configuration; the menu then offers Copy instead
    ''' of Paste.
    ''' </summary>
    Private Sub UsersListViewSnapin_EscPressed(sender As Object, e As EventArgs) Handles Me.EscPressed
        LayoutFromAgent = Nothing
        ConfigFromAgent = Nothing
    End Sub
    ''' <summary>
    ''' Collects the agents for the selected rows into the shared command list and dispatches the
    ''' DELETE tag through executeMenuClick, whose Finally block clears the list and the selection
    ''' afterwards.
    ''' </summary>
    Private Sub ListViewSnapin_DelPressed(sender As Object, e As EventArgs) Handles Me.DelPressed
        Try
            _contextMenuDisplayAgents.Clear()

            For Each rowHandle In GetSelectedRowHandles()
                Dim displayAgent = AdminAPI.Agents(Me.ListViewControl.GetDataSourceRowIndex(rowHandle))
                _contextMenuDisplayAgents.Add(displayAgent)
            Next
            executeMenuClick("DELETE")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
