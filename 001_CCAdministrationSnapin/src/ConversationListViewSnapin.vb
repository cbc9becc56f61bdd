' Shows the live list of conversations held in AdminAPI.Conversations in a DevExpress grid inside
' a management-console snap-in, and lets an administrator terminate, transfer, move or redispatch
' them from a right-click menu. The constructor fixes the column lists and starts a thread running
' Updater. On_Show builds an ExpressionTable over the conversations, binds it to the grid, and
' subscribes to conversation events that wake that thread through UpdateEvent. Count changes also
' set needFullUpdate, so the next pass refreshes every column instead of the short list.
' ListViewControl_PopupMenuShowing records the conversations the menu acts on in
' ContextMenu_SelectedContacts, and ContextMenuClicked later sends one message per recorded
' conversation based on the clicked item's Tag.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Threading.Tasks
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Localization
Imports wellevex.Localization.Localizer
Imports wellevex.MCCParser
Imports Microsoft.ManagementConsole
Imports VellaTo
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralTrace
Imports System.ComponentModel
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo.SwyxWareRelated
Imports VellaTo.Permissions.Base
Imports wellevex.Messaging


Public Class ConversationListViewSnapin
    Inherits ListViewSnapin


#Region "Variables..."

    ''' <summary>
    ''' Grid data source, created on the first On_Show and Nothing before that and after Dispose;
    ''' Updater and OnColumnFilterChanged test it for Nothing before use.
    ''' </summary>
    Private ExpressionTable As ExpressionTable(Of Struct_Conversation)
    ''' <summary>
    ''' Wakes Updater early. Because it is auto-reset, several Set calls made before the thread
    ''' waits again collapse into a single wake and a single update pass.
    ''' </summary>
    Private UpdateEvent As New System.Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Starts True so the first pass fills every column. CountChanged and On_Show set it, and
    ''' Updater clears it just before it runs the long column update.
    ''' </summary>
    Private needFullUpdate As Boolean = True
    ''' <summary>
    ''' ShortColumnList holds the columns that change while a conversation lives, such as states,
    ''' positions and running time spans. LongColumnList holds every supported field; both are
    ''' filled in the constructor.
    ''' </summary>
    Private ShortColumnList, LongColumnList As List(Of String)
    ''' <summary>
    ''' Together with _shutDown, this ends the While loop in Updater at its next check.
    ''' </summary>
    Private _disposed As Boolean = False
    Private _shutDown As Boolean = False
    ''' <summary>
    ''' Created once in On_Show; the menu code uses it for the queue's highest position and for the
    ''' arbitrary-target transfer.
    ''' </summary>
    Private ContactListHelpers As ConversationListHelpers

    ''' <summary>
    ''' Conversations the open context menu acts on: the row under the pointer plus every selected
    ''' row, without duplicates. It is filled in ListViewControl_PopupMenuShowing and cleared after
    ''' each click in ContextMenuClicked.
    ''' </summary>
    Private ContextMenu_SelectedContacts As New List(Of Struct_Conversation)
    ''' <summary>
    ''' Conversation under the pointer when the menu opened. VB names are case-insensitive, so every
    ''' `conversation` in the popup code refers to this field.
    ''' </summary>
    Private Conversation As Struct_Conversation = Nothing
#End Region

#Region "Snapin functions..."
    ''' <summary>
    ''' Runs its body once, guarded by _disposed. Exceptions are swallowed, and the base Dispose
    ''' runs from Finally on every call.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If _disposed = False Then
                ' base.Dispose (ist im finally-Block)

                If disposing Then

                    ' Dispose here
                    If ExpressionTable IsNot Nothing Then
                        ' Managed members are released only when disposing is True; on a
                        ' finalizer-style call only the flag changes.
                        ExpressionTable.Dispose()
                        ExpressionTable = Nothing
                    End If

                    If UpdateEvent IsNot Nothing Then
                        UpdateEvent.Dispose()
                        UpdateEvent = Nothing
                    End If
                End If

                ' Set even when disposing is False, so a later Dispose(True) does not release
                ' ExpressionTable or UpdateEvent.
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
    ''' A non-null DataSource means CreateExpressionTable already succeeded and the handlers are
    ''' attached. Only the first successful show subscribes, but every show forces a full update.
    ''' </summary>
    Protected Friend Overrides Sub On_Show()
        If Not ListViewControl.DataSource Is Nothing Then

        Else
            CreateExpressionTable()
            ' Reset, added and removed events go to CountChanged, which asks for a full update.
            ' Value changes and position changes only wake the updater for the short column list.
            AddHandler AdminAPI.Conversations.Reset, AddressOf CountChanged
            AddHandler AdminAPI.Conversations.ValueAdded, AddressOf CountChanged
            AddHandler AdminAPI.Conversations.ValueChanged, AddressOf Refresh
            AddHandler AdminAPI.Conversations.ValueRemoved, AddressOf CountChanged
            AddHandler AdminAPI.ConversationPositionChanged, AddressOf positionChanged
            ContactListHelpers = New ConversationListHelpers(AdminAPI)
        End If
        ' Setting the event makes the updater run at once instead of after its 1000 ms timeout.
        needFullUpdate = True
        UpdateEvent.Set()

    End Sub

    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.SyncStatus)
        ' A shut-down view is not shown again, so the handlers from On_Show are removed here and
        ' the updater ends.
        Try
            ' The flag is set before the handlers are removed, so the updater loop stops even if a
            ' RemoveHandler call throws.
            _shutDown = True
            RemoveHandler AdminAPI.Conversations.Reset, AddressOf CountChanged
            RemoveHandler AdminAPI.Conversations.ValueAdded, AddressOf CountChanged
            RemoveHandler AdminAPI.Conversations.ValueChanged, AddressOf Refresh
            RemoveHandler AdminAPI.Conversations.ValueRemoved, AddressOf CountChanged
            RemoveHandler AdminAPI.ConversationPositionChanged, AddressOf positionChanged
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        Finally
            ' The base shutdown runs whether or not removing the handlers failed.
            MyBase.OnShutdown(status)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the table, adds one column per entry of SupportedFields, compiles it and binds it to
    ''' the grid. If any step throws, the error is logged and DataSource stays unset.
    ''' </summary>
    Private Sub CreateExpressionTable()
        Try
            ' Rows come from the live AdminAPI.Conversations collection, wrapped in
            ' ValueEnumerable, so the table reads the current conversation objects on each update.
            ExpressionTable = New ExpressionTable(Of Struct_Conversation)(New Dictionary(Of String, Object), New ValueEnumerable(Of Struct_Conversation)(AdminAPI.Conversations), AdminAPI.Name)
            ExpressionTable.Control = ListViewControl


            ' Each column's expression reads the field of the same name from the row; "State"
            ' becomes "Row.State". SupportedFields is filled in the constructor, which runs before
            ' any On_Show.
            For Each Field As String In SupportedFields
                ExpressionTable.AddColumn(Field, "Row." & Field)
            Next

            ' Compile follows all AddColumn calls and comes before the table is bound, so the grid
            ' never sees an uncompiled table.
            ExpressionTable.Compile()
            ListViewControl.DataSource = ExpressionTable
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the thread started in the constructor. It updates only while the view is visible
    ''' and the table exists; errors are logged and the loop goes on until the view is shut down
    ''' or disposed.
    ''' </summary>
    Private Sub Updater()
        Try
            While Not _shutDown AndAlso Not _disposed
                Try
                    ' The WaitOne result is ignored, so a timeout leads to an update pass just as
                    ' a signal does. The short columns, which include the running time spans,
                    ' therefore refresh about once a second even without events.
                    UpdateEvent.WaitOne(1000)

                    Try
                        If Me.IsVisible AndAlso ExpressionTable IsNot Nothing Then
                            ' The flag is cleared before the long update starts. A CountChanged
                            ' arriving during that update sets it again, and the following pass is
                            ' full too.
                            If needFullUpdate Then
                                needFullUpdate = False
                                ExpressionTable.ParallelUpdateDataByColumn(LongColumnList) ' immer komplett updaten ... sonst bleibt z.B. die Conversation in Queue stehen
                            Else
                                ' Without a count change, only the nine short columns are
                                ' recomputed.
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
    ''' A changed conversation only wakes the updater. Fields outside ShortColumnList wait for the
    ''' next full update.
    ''' </summary>
    Private Sub Refresh(ByVal sender As Object, ByVal e As ValueEventArgs(Of Struct_Conversation))
        UpdateEvent.Set()
    End Sub


    ''' <summary>
    ''' Added, removed or reset conversations change the row set, so the next pass must recompute
    ''' every column.
    ''' </summary>
    Private Sub CountChanged(ByVal sender As Object, ByVal e As EventArgs)
        needFullUpdate = True
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Position changes are shown through the Position column, which is part of the short list.
    ''' </summary>
    Private Sub positionChanged(ByVal sender As Object, ByVal e As EventArgs)
        UpdateEvent.Set()
    End Sub

    ''' <summary>
    ''' Sets the cell text in two passes: first by the value's runtime type, then by column name,
    ''' and the name pass overrides the type pass. A null or DBNull value gives an empty cell, and
    ''' any exception is logged, leaving the grid's default text.
    ''' </summary>
    Protected Friend Overrides Sub GridView_CustomDrawCell(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs)
        Try
            If e IsNot Nothing AndAlso e.CellValue IsNot Nothing AndAlso Not IsDBNull(e.CellValue) Then
                Dim cellType As Type = e.CellValue.GetType
                Select Case cellType
                    Case GetType(Boolean)
                        e.DisplayText = Localize(CBool(e.CellValue))
                    Case GetType(TimeSpan)
                        e.DisplayText = Localize(CType(e.CellValue, TimeSpan))
                    Case GetType(DateTime)
                        ' Dates with a year of 1000 or less show as empty; Date.MinValue (year 1)
                        ' therefore leaves a blank cell instead of an unset date.
                        If CDate(e.CellValue).Year > 1000 Then
                            e.DisplayText = Localize(CDate(e.CellValue))
                        Else
                            e.DisplayText = String.Empty
                        End If
                    Case GetType(Struct_Skill)
                        e.DisplayText = Localize(CType(e.CellValue, Struct_Skill))
                    Case GetType(Struct_Language)
                        e.DisplayText = Localize(CType(e.CellValue, Struct_Language))
                End Select

                ' ToUpper makes the match independent of the field's case, so "ActiveSince" hits
                ' "ACTIVESINCE".
                Select Case e.Column.FieldName.ToUpper
                    Case "TRANSFER", "IMAGE"
                        ' These columns display icons, so any text is suppressed.
                        e.DisplayText = String.Empty
                    Case "STATE"
                        ' The raw cell value is cast to the enum before localizing, so the cell
                        ' shows the localized state name instead of its number.
                        e.DisplayText = Localize(CType(e.CellValue, ConversationState))
                    Case "CHANNELSTATE"
                        e.DisplayText = Localize(CType(e.CellValue, ChannelState))
                    Case "CONTACTTYPE"
                        e.DisplayText = Localize(CType(e.CellValue, ConversationType))
                    Case "ACTIVESINCE"
                        ' Repeats the empty-date rule for this column by an exact comparison with
                        ' Date.MinValue.
                        If CDate(e.CellValue) = Date.MinValue Then
                            e.DisplayText = String.Empty
                        End If
                End Select
            Else
                e.DisplayText = String.Empty
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills the unbound icon column. It reads the row's "ID" value by list-source index, looks
    ''' that conversation up in AdminAPI.Conversations and shows its small bitmap. On any error the
    ''' cell stays empty and the error is logged.
    ''' </summary>
    Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim res As Struct_Conversation = CType(AdminAPI.Conversations.TryGetValue(CStr(ExpressionTable.Rows.Item(e.ListSourceRowIndex).Item("ID"))), Struct_Conversation)
            e.Value = BitmapManager.GetImage(res, IconManager.IconSize.Small)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Counts conversations by state group and writes the totals to the description bar on the UI
    ''' thread. States outside the three groups count only toward "All". For example, 2 Connected, 1
    ''' Initialized and 1 TERMINATED give Connected 2, Waiting 1, Virtual 0, All 4.
    ''' </summary>
    Protected Friend Overrides Sub SetHeadLine()
        Try
            Dim Connected As Integer = 0
            Dim Waiting As Integer = 0
            Dim Virtual As Integer = 0
            Dim i As Integer = 0
            For Each con As Struct_Conversation In AdminAPI.Conversations
                Select Case con.State
                    Case ConversationState.Connected, ConversationState.DIALING, ConversationState.Announcement
                        Connected += 1
                    Case ConversationState.Initialized, ConversationState.StateInCallbackWaiting
                        Waiting += 1
                    Case ConversationState.VirtualDialIn, ConversationState.VirtualCallBack
                        Virtual += 1
                End Select
                i += 1
            Next
            ' PadRight(5) gives each number a fixed width of five characters, so "3" becomes "3
            ' " and the fields do not shift as counts change.
            SnapIn.BeginInvokeIfRequired(Sub() Me.DescriptionBarText = "" & Localize("Connected") & ": " & Connected.ToString.PadRight(5) & " " & Localize("Waiting") & ": " & Waiting.ToString.PadRight(5) & " " & Localize("Virtual") & ": " & Virtual.ToString.PadRight(5) & " " & Localize("All") & ": " & i.ToString.PadRight(5))
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the context menu for a click on a row. It resolves the target conversations,
    ''' derives two rights flags, Transfer and Dispatch, and then adds entries in this order:
    ''' terminate, dispatch to agent, dispatch to queue, move to position, dispatch to language, and
    ''' transfer. A click outside a row leaves the menu items untouched and
    ''' ContextMenu_SelectedContacts empty.
    ''' </summary>
    Protected Friend Overrides Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs)
        Try
            ' Hit info is recomputed from the pointer position. The row to select, however, comes
            ' from the event's own hit info.
            Dim C_HitInfo As GridHitInfo = ListViewControl.CalcHitInfo(e.Point)
            ContextMenu_SelectedContacts.Clear()
            MyBase.ContextMenu = e.Menu
            ' Selecting the clicked row first means it normally also appears in GetSelectedRows
            ' below.
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            If C_HitInfo.InRow Then
                If Me.ContextMenu IsNot Nothing Then Me.ContextMenu.Items.Clear()
                Try
                    ' Rows map to conversations through their "ID" column. A failed lookup is
                    ' swallowed by the empty Catch, and the entries below are only built when a
                    ' conversation was found.
                    conversation = CType(AdminAPI.Conversations.TryGetValue(CType(ExpressionTable.Rows.Item(ListViewControl.GetDataSourceRowIndex(C_HitInfo.RowHandle)).Item("ID"), String)), Struct_Conversation)
                    ContextMenu_SelectedContacts.Add(Conversation)
                    For Each i As Integer In ListViewControl.GetSelectedRows
                        Dim con As Struct_Conversation = CType(AdminAPI.Conversations.TryGetValue(CType(ExpressionTable.Rows.Item(ListViewControl.GetDataSourceRowIndex(i)).Item("ID"), String)), Struct_Conversation)
                        ' The Contains check keeps the clicked conversation from being listed
                        ' twice, so it is not acted on twice when it is also selected.
                        If ContextMenu_SelectedContacts.Contains(con) = False Then
                            ContextMenu_SelectedContacts.Add(con)
                        End If
                    Next
                Catch ex As Exception
                End Try
                If (conversation IsNot Nothing) Then
                    Dim Transfer As Boolean = False
                    Dim [Dispatch] As Boolean = False
                    ' ACD takes precedence over Campaign. For ACD conversations of the listed call
                    ' and non-call types, Full Contact_Dispatching permission on that ACD sets
                    ' both flags.
                    If conversation.ACD IsNot Nothing Then
                        If (conversation.ConversationType = ConversationType.InboundCall) Or (conversation.ConversationType = ConversationType.OutboundCall) Or (conversation.ConversationType = ConversationType.PredictiveDialer) Or (conversation.ConversationType = ConversationType.PreviewDialer) Or (conversation.ConversationType = ConversationType.OutboundCall) Or (conversation.ConversationType = ConversationType.InternalCall) Then
                            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(ACD_PermissionElement.Contact_Dispatching, conversation.ACD.ID) = Permission.Full Then Transfer = True
                            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(ACD_PermissionElement.Contact_Dispatching, conversation.ACD.ID) = Permission.Full Then [Dispatch] = True
                        End If
                        If (conversation.ConversationType = ConversationType.InboundFax) Or (conversation.ConversationType = ConversationType.InboundEMail) Or (conversation.ConversationType = ConversationType.WebChat) Or (conversation.ConversationType = ConversationType.Consultation) Or (conversation.ConversationType = ConversationType.WebChat) Or (conversation.ConversationType = ConversationType.WebChat) Then
                            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(ACD_PermissionElement.Contact_Dispatching, conversation.ACD.ID) = Permission.Full Then Transfer = True
                            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(ACD_PermissionElement.Contact_Dispatching, conversation.ACD.ID) = Permission.Full Then [Dispatch] = True
                        End If
                    ElseIf conversation.Campaign IsNot Nothing Then
                        ' For campaign conversations, outbound calls, faxes and e-mails get
                        ' Transfer from Full campaign permission. Faxes do not get Dispatch, and
                        ' DialIn conversations get Transfer only.
                        If (conversation.ConversationType = ConversationType.OutboundCall) Or (conversation.ConversationType = ConversationType.OutboundCall) Or (conversation.ConversationType = ConversationType.InboundFax) Or (conversation.ConversationType = ConversationType.InboundEMail) Then
                            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Contact_Dispatching, conversation.Campaign.ID) = Permission.Full Then Transfer = True
                            If conversation.ConversationType <> ConversationType.InboundFax Then
                                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Contact_Dispatching, conversation.Campaign.ID) = Permission.Full Then [Dispatch] = True
                            End If
                        End If
                        If conversation.ConversationType = ConversationType.DialIn Then
                            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Campaign_PermissionElement.Contact_Dispatching, conversation.Campaign.ID) = Permission.Full Then Transfer = True
                        End If
                    Else
                        ' A conversation with neither ACD nor Campaign is transferable and
                        ' dispatchable only by the root administrator.
                        If AdminAPI.LoggedinAdministrator.IsRootAdmin = True Then
                            Transfer = True
                            [Dispatch] = True
                        End If
                    End If

                    ' When ACD, Campaign and Language are all missing and the state is Waiting or
                    ' TERMINATED, both flags are set for any administrator.
                    If conversation.ACD Is Nothing And conversation.Campaign Is Nothing And conversation.Language Is Nothing Then
                        If (conversation.State = ConversationState.Waiting) Or (conversation.State = ConversationState.TERMINATED) Then
                            Transfer = True
                            [Dispatch] = True
                        End If
                    End If

                    If Transfer Then
                        ' Terminate is offered only when the state is outside the listed active
                        ' states, or when the conversation is private and in PRIVATE state. Its
                        ' tag is the string "TERMINATE", which ContextMenuClicked matches.
                        If Not (conversation.State = ConversationState.Connected Or conversation.State = ConversationState.Conference Or conversation.State = ConversationState.Conference Or conversation.State = ConversationState.Connected Or conversation.State = ConversationState.Initialized Or conversation.State = ConversationState.Predictive_Call_Initiating Or conversation.State = ConversationState.DIALING Or conversation.State = ConversationState.CallDispatched Or conversation.State = ConversationState.Routing Or conversation.State = ConversationState.Error Or conversation.State = ConversationState.Unknown Or conversation.State = ConversationState.QuickPickActive Or conversation.State = ConversationState.Dialing Or conversation.State = ConversationState.Call_Removed Or conversation.State = ConversationState.Monitoring Or conversation.State = ConversationState.StateInCallbackWaiting Or conversation.State = ConversationState.AbandonedByCaller Or conversation.State = ConversationState.PostCall OrElse conversation.State = ConversationState.Announcement) OrElse (conversation.IsPrivate And (conversation.State = ConversationState.PRIVATE)) Then
                            AddContextMenuEntry(Me.ContextMenu, Localize("Terminate"), "TERMINATE".ToUpper, BitmapManager.GetImage(ControlTypes.Contacts, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                        End If
                    End If

                    ' Dispatch to a single agent is only offered for waiting, initiating,
                    ' quick-picked or connected conversations.
                    If conversation.State = ConversationState.Initialized Or conversation.State = ConversationState.Predictive_Call_Initiating Or conversation.State = ConversationState.QuickPickActive Or conversation.State = ConversationState.Connected Then
                        If [Dispatch] = True Then

                            Dim _aganetList As New List(Of Struct_Agent)
                            Dim _Unqualified As New List(Of Struct_Agent)
                            For Each Agent As Struct_Agent In AdminAPI.Agents
                                ' In VB, Or binds more loosely than AndAlso. The test therefore
                                ' reads (dispatchable AndAlso CTIState Undefined) Or CTIState
                                ' AFTERCALLWORK, so agents in after-call work pass it whatever the
                                ' dispatch check says.
                                If Agent.ConversationCanBeDispatchedToAgent(Conversation) AndAlso Agent.CTIState = CTIState.Undefined Or Agent.CTIState = CTIState.AFTERCALLWORK Then
                                    ' Only logged-in agents whose effective line is inactive are
                                    ' listed.
                                    If Agent.Login = True And Agent.EffectiveLineState = ChannelState.Inactive Then
                                        Try
                                            ' An agent with both language and skill qualification
                                            ' goes to the qualified list; everyone else who passed
                                            ' the checks goes to the unqualified list. An
                                            ' exception for one agent is logged and that agent is
                                            ' left out.
                                            If Agent.HasLanguageQualification(conversation.Language, Integer.MaxValue) = True Then
                                                If Agent.HasSkillQualification(conversation, Integer.MaxValue) Then
                                                    _aganetList.Add(Agent)
                                                Else
                                                    _Unqualified.Add(Agent)
                                                End If
                                            Else
                                                _Unqualified.Add(Agent)
                                            End If
                                        Catch ex As Exception
                                            AdminTrace.Error(ex)
                                        End Try
                                    End If
                                End If
                            Next
                            Dim DispatchMenuList As DevExpress.Utils.Menu.DXSubMenuItem = AddContextMenuGroup(Me.ContextMenu, Localize("CallDispatchingToAgent"), BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                            ' Each entry's tag is the agent object itself; ContextMenuClicked
                            ' recognizes it because its runtime type is DisplayAgent.
                            For Each Agent As DisplayAgent In _aganetList
                                AddContextMenuEntry(DispatchMenuList, Agent.Name, Agent, BitmapManager.GetBitmap(Agent, IconManager.IconSize.Small))
                            Next
                            ' An empty group is hidden instead of shown as a submenu with no
                            ' items.
                            DispatchMenuList.Visible = DispatchMenuList.Items.Count > 0
                            Dim DispatchToUnqualifiedMenuList As DevExpress.Utils.Menu.DXSubMenuItem = AddContextMenuGroup(Me.ContextMenu, Localize("CallDispatchingToUnQualifiedAgent"), BitmapManager.GetImage(ControlTypes.Agents, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                            For Each Agent As DisplayAgent In _Unqualified
                                AddContextMenuEntry(DispatchToUnqualifiedMenuList, Agent.Name, Agent, BitmapManager.GetBitmap(Agent, IconManager.IconSize.Small))
                            Next
                            DispatchToUnqualifiedMenuList.Visible = DispatchToUnqualifiedMenuList.Items.Count > 0

                        End If
                    End If

                    ' Queue dispatch is offered in many states, and also for any conversation that
                    ' has an ACD, whatever its state.
                    If conversation.State = ConversationState.Initialized OrElse conversation.State = ConversationState.Predictive_Call_Initiating OrElse conversation.State = ConversationState.PRIVATE OrElse conversation.State = ConversationState.Private OrElse conversation.State = ConversationState.QuickPickActive OrElse conversation.State = ConversationState.Connected OrElse conversation.State = ConversationState.AbandonedByCaller OrElse conversation.State = ConversationState.PostCall OrElse conversation.State = ConversationState.Announcement OrElse conversation.State = ConversationState.Error OrElse conversation.State = ConversationState.Routing OrElse conversation.State = ConversationState.Unknown OrElse Not conversation.ACD Is Nothing OrElse conversation.State = ConversationState.Conference Then
                        If [Dispatch] = True Then
                            Dim DispatchMenuList As DevExpress.Utils.Menu.DXSubMenuItem = AddContextMenuGroup(Me.ContextMenu, Localize("CallDispatchingToQueue"), BitmapManager.GetImage(ControlTypes.Contacts, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                            For Each ACD As DisplayACD In AdminAPI.ACDs.Values
                                Try
                                    ' Dummy queues and queues whose calendar is closed are
                                    ' skipped. If the conversation has an ACD, the queue whose ID
                                    ' equals its SkillID is skipped as well.
                                    If Not ACD.IsDummy AndAlso ACD.CalendarOpen Then
                                        If Conversation.ACD Is Nothing OrElse Not Conversation.SkillID = ACD.ID Then
                                            ' The entry is enabled when some logged-in agent has
                                            ' both the skill for that queue and the conversation's
                                            ' language. Entries are always enabled for a
                                            ' conversation without an ACD.
                                            Dim EnableIt As Boolean = AdminAPI.Agents.Any(Function(Agent As DisplayAgent) As Boolean
                                                                                              Return Agent.Login AndAlso Agent.HasSkillQualification(ACD.ID, Conversation.SkillQualificationType, Integer.MaxValue) AndAlso Agent.HasLanguageQualification(Conversation.LanguageID, Integer.MaxValue)
                                                                                          End Function) OrElse (Conversation.ACD Is Nothing)
                                            AddContextMenuEntry(DispatchMenuList, ACD.Name, ACD, BitmapManager.GetImage(ACD, IconManager.IconSize.Small), EnableIt)
                                        End If
                                    End If
                                Catch ex As Exception
                                    AdminTrace.Error(ex)
                                End Try
                            Next
                            DispatchMenuList.Visible = DispatchMenuList.Items.Count > 0
                        End If
                    End If

                    ' Moving within the queue is only offered while the conversation waits
                    ' (Initialized).
                    If conversation.State = ConversationState.Initialized Then
                        If [Dispatch] = True Then
                            Dim popupText As String = String.Empty
                            ' The group title depends on the medium. A conversation that is none
                            ' of call, e-mail, fax or web chat gets an empty title.
                            If conversation.IsCall Then
                                popupText = Localize("CallMove")
                            ElseIf conversation.IsEmail Then
                                popupText = Localize("EMailMove")
                            ElseIf conversation.IsFax Then
                                popupText = Localize("FaxMove")
                            ElseIf conversation.IsWebChat Then
                                popupText = Localize("WebChatMove")
                            End If
                            Dim PositionMainMenuList As DevExpress.Utils.Menu.DXSubMenuItem = AddContextMenuGroup(Me.ContextMenu, popupText, BitmapManager.GetImage(ControlTypes.MoveToPosition, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                            Dim MaxVisibleConversations As Integer
                            If conversation.ACD IsNot Nothing Then
                                ' Without an ACD the maximum is 0, so the loop below adds nothing
                                ' and the group is hidden.
                                MaxVisibleConversations = ContactListHelpers.GetMaxPosition(conversation.ACD.ID)
                            Else
                                MaxVisibleConversations = 0
                            End If


                            ' One entry is added per position other than the current one, with an
                            ' up icon for lower numbers and a down icon for higher ones. With
                            ' Position 3 and a maximum of 5, the entries are 1 and 2 (up) and 4
                            ' and 5 (down), and 3 is skipped. The Integer tag is the target
                            ' position.
                            For i As Integer = 1 To MaxVisibleConversations
                                Try
                                    If conversation.State = ConversationState.Initialized OrElse conversation.State = ConversationState.PRIVATE OrElse conversation.State = ConversationState.Private Then
                                        If conversation.Position > i Then
                                            AddContextMenuEntry(PositionMainMenuList, Localize("CallMoveToPosition").Replace("%P%", i.ToString), i, BitmapManager.GetImage(ControlTypes.MoveUp, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                                        ElseIf conversation.Position < i Then
                                            AddContextMenuEntry(PositionMainMenuList, Localize("CallMoveToPosition").Replace("%P%", i.ToString), i, BitmapManager.GetImage(ControlTypes.MoveDown, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                                        End If
                                    End If
                                Catch ex As Exception
                                    AdminTrace.Error(ex)
                                End Try
                            Next
                            PositionMainMenuList.Visible = PositionMainMenuList.Items.Count > 0
                        End If
                    End If

                    ' Language dispatch is offered for waiting, initiating or private
                    ' conversations, and for any conversation that has no language.
                    If conversation.State = ConversationState.Initialized OrElse conversation.State = ConversationState.Predictive_Call_Initiating OrElse conversation.State = ConversationState.PRIVATE OrElse conversation.State = ConversationState.Private OrElse conversation.Language Is Nothing Then
                        If [Dispatch] = True Then
                            Dim DispatchLanguageMenuList As DevExpress.Utils.Menu.DXSubMenuItem = AddContextMenuGroup(Me.ContextMenu, Localize("CallDispatchingToLanguage"), BitmapManager.GetImage(ControlTypes.Contacts, IconManager.ControlState.Undefined, IconManager.IconSize.Small))
                            For Each Lan As Struct_Language In AdminAPI.GetAllLanguages
                                Try
                                    If Lan.IsPrivate = False AndAlso Not Lan.Deleted Then
                                        ' The conversation's current language is left out of the
                                        ' list.
                                        If conversation.Language Is Nothing OrElse Not conversation.LanguageID = Lan.ID Then
                                            ' The entry is enabled when a logged-in agent has any
                                            ' skill of the conversation's ACD and either speaks
                                            ' the language or has a profile that permits
                                            ' unqualified transfer. Entries are always enabled
                                            ' when the conversation has no language.
                                            Dim EnableIt As Boolean = AdminAPI.Agents.Any(Function(Agent As DisplayAgent) As Boolean
                                                                                              Return Agent.Login AndAlso Agent.HasAnyAcdSkillQualification(conversation.ACD.ID, Integer.MaxValue) AndAlso (Agent.HasLanguageQualification(Lan.ID, Integer.MaxValue) OrElse Agent.EffectiveAgentProfile.PermitUnqualifiedTransferToQueue)
                                                                                          End Function) OrElse (conversation.Language Is Nothing)
                                            AddContextMenuEntry(DispatchLanguageMenuList, Lan.Name, Lan, BitmapManager.GetImage(Lan, IconManager.IconSize.Small), EnableIt)
                                        End If
                                    End If
                                Catch ex As Exception
                                    AdminTrace.Error(ex)
                                End Try
                            Next
                            DispatchLanguageMenuList.Visible = DispatchLanguageMenuList.Items.Count > 0
                        End If
                    End If

                    If conversation.State = ConversationState.Initialized Or conversation.State = ConversationState.Predictive_Call_Initiating Or conversation.State = ConversationState.PRIVATE Or conversation.State = ConversationState.Private Or conversation.State = ConversationState.QuickPickActive Or conversation.State = ConversationState.Connected OrElse conversation.State = ConversationState.AbandonedByCaller OrElse conversation.State = ConversationState.PostCall OrElse conversation.State = ConversationState.Announcement OrElse conversation.State = ConversationState.Error OrElse conversation.State = ConversationState.Routing OrElse conversation.State = ConversationState.Unknown Then
                        ' Only the call and e-mail branches add an entry, both tagged "TRANSFER".
                        ' A fax passes the condition here but gets no entry.
                        If [Dispatch] = True AndAlso (conversation.IsCall Or conversation.IsEmail Or conversation.IsFax) Then
                            If conversation.IsCall Then
                                AddContextMenuEntry(Me.ContextMenu, Localize("CallDispatching"), "TRANSFER", BitmapManager.GetImage(ControlTypes.Contacts, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                            ElseIf conversation.IsEmail Then
                                AddContextMenuEntry(Me.ContextMenu, Localize("EMailDispatching"), "TRANSFER", BitmapManager.GetImage(ControlTypes.Contacts, IconManager.ControlState.GRAY, IconManager.IconSize.Small))
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the clicked action to every conversation collected when the menu opened. The loop
    ''' variable Conversation shadows the field of the same name, so `conversation` inside the loop
    ''' is the current item. String tags select terminate or transfer; any other tag is matched by
    ''' its exact runtime type.
    ''' </summary>
    Protected Friend Overrides Sub ContextMenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            For Each Conversation As Struct_Conversation In ContextMenu_SelectedContacts
                Select Case CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag.ToString
                    Case "TERMINATE".ToUpper
                        AdminTrace.Info("Terminate Conversation ", Conversation.ID)
                        ' The terminate message carries both the conversation number and its ID as
                        ' GUID.
                        AdminAPI.SendMessage(New MSG_Conversation_Terminate With {.ConversationID = conversation.ConversationID, .GUID = conversation.ID})

                    Case "TRANSFER".ToUpper
                        ' The transfer is queued on a task and then marshalled back to the UI
                        ' thread, so the click handler returns before the transfer dialog work
                        ' starts.
                        Task.Factory.StartNew(Sub()
                                                  Try
                                                      SnapIn.BeginInvokeIfRequired(Sub()
                                                                                       ' call this in main thread becouse we must find the control in main window
                                                                                       Try
                                                                                           ContactListHelpers.CallTransferToArbitraryTargetClicked(conversation)
                                                                                       Catch ex As Exception
                                                                                           Trace.Error(ex)
                                                                                       End Try
                                                                                   End Sub)

                                                  Catch ex As Exception
                                                      Trace.Error(ex)
                                                  End Try
                                              End Sub)
                    Case Else
                        ' GetType Is compares exact types, so only a tag whose runtime type is
                        ' exactly DisplayAgent takes this branch.
                        If CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Object).GetType Is GetType(DisplayAgent) Then
                            ' Dispatch To Agent
                            AdminTrace.Info("Dispatch Conversation ", conversation.ConversationID, " to Target ", CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, DisplayAgent).Name)
                            AdminAPI.SendMessage(New MSG_Conversation_DispatchToAgent With {.GUID = conversation.ID, .ConverationID = conversation.ConversationID, .AgentID = CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Struct_Agent).ID})

                        ElseIf CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Object).GetType Is GetType(DisplayACD) Then
                            ' Dispatch To Queue
                            AdminTrace.Info("Dispatch Conversation ", conversation.ConversationID, " to Target queue ", CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, DisplayACD).Name)
                            AdminAPI.SendMessage(New MSG_Conversation_DispatchToQueue With {.GUID = conversation.ID, .ConversationID = conversation.ConversationID, .TargetQueue = CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, DisplayACD).ID})

                        ElseIf CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Object).GetType Is GetType(Struct_Language) Then
                            ' Dispatch To Language
                            AdminTrace.Info("Dispatch Conversation ", conversation.ConversationID, " to Target language ", CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Struct_Language).Name)
                            AdminAPI.SendMessage(New MSG_Conversation_DispatchToLanguage With {.GUID = conversation.ID, .ConversationID = conversation.ConversationID, .TargetLanguage = CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Struct_Language).ID})

                        ElseIf CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Object).GetType Is GetType(Integer) Then
                            ' Move to Position
                            AdminAPI.SendMessage(New MSG_Conversation_MoveToPosition With {.GUID = conversation.ID, .Position = CType(CType(sender, DevExpress.Utils.Menu.DXMenuItem).Tag, Integer)})

                        End If
                End Select
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ' Clearing the list, the field and the grid selection ensures that a later click
            ' without a freshly opened menu acts on nothing.
            ContextMenu_SelectedContacts.Clear()
            conversation = Nothing
            ListViewControl.ClearSelection()
        End Try
    End Sub

    Protected Friend Overrides Sub ListViewControl_RowClicked(sender As Object, e As RowClickEventArgs)

    End Sub

#Region "Constructor..."
    ''' <summary>
    ''' Fixes the column set and starts the update thread. SupportedFields has 26 fields, and its
    ''' "ID" column is what the icon and menu code use to find conversations. DefaultFields names 9
    ''' of them, and ShortColumnList names the 9 refreshed between full updates.
    ''' </summary>
    Public Sub New()
        SupportedFields = New String() {"ConversationID", "Language", "Skill", "State", "Sender", "Agent", "AttachedDataDisplayText", "StartTime", "QueueTime", "StartedTimeSpan", "QueuedTimeSpan", "CallBackStartTime", "CallBackStartTimeSpan", "VIPClass", "ConversationClass", "PBX", "Position", "Recipient", "QuickPickedBy", "ID", "ConversationType", "IsRecording", "IsSupervised", "ActiveSince", "ActiveDuration", "RealActiveDuration"}
        DefaultFields = New String() {"Language", "Skill", "State", "Sender", "Agent", "StartedTimeSpan", "QueuedTimeSpan", "Position", "ConversationType"}
        ShortColumnList = New List(Of String) From {"State", "StartedTimeSpan", "QueuedTimeSpan", "CallBackStartTimeSpan", "Position", "ActiveDuration", "RealActiveDuration", "Skill", "Language"}
        ' The long list is a copy of SupportedFields, so a full update covers every column the
        ' table was built with.
        LongColumnList = SupportedFields.ToList
        ' The thread starts immediately. Until On_Show creates the table, each pass finds
        ' ExpressionTable Nothing and simply waits again.
        Dim TaskThread As New System.Threading.Thread(Sub()
                                                          Try
                                                              Updater()
                                                          Catch ex As Exception
                                                              Trace.Error(ex)
                                                          End Try
                                                      End Sub)
        TaskThread.Start()
    End Sub
#End Region

#Region "Overrides..."
    ''' <summary>
    ''' Connection changes need no handling here.
    ''' </summary>
    Protected Friend Overrides Sub OnConnected()
        ' Nothing to do here ..
    End Sub

    Protected Friend Overrides Sub OnConnectionLost()
        ' Nothing to do here ..
    End Sub

    Protected Friend Overrides Sub OnDataRefresh()
        ' Nothing to do here ..
    End Sub

    Protected Friend Overrides Sub ListViewMenu_BeforePopup(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

    Protected Friend Overrides Sub ListViewPopupMenu_Popup(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Protected Friend Overrides Sub PopupMenu_BeforePopup(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
    End Sub

    ''' <summary>
    ''' Rows are not filtered in this event; OnColumnFilterChanged applies the grid filter to the
    ''' ExpressionTable instead.
    ''' </summary>
    Protected Friend Overrides Sub ListView_CustomRowFilter(ByVal sender As System.Object, ByVal e As RowFilterEventArgs)

    End Sub

    ''' <summary>
    ''' Translates the grid's active filter into an ExpressionTable row formula on a task, away from
    ''' the UI thread. An empty or disabled filter resets the table's row filter.
    ''' </summary>
    Protected Friend Overrides Sub OnColumnFilterChanged()
        Task.Factory.StartNew(Sub()
                                  Try
                                      If ExpressionTable IsNot Nothing Then
                                          If Not String.IsNullOrEmpty(ListViewControl.ActiveFilterString) AndAlso ListViewControl.ActiveFilterEnabled Then
                                              Trace.Info("Filter Expression given:", ListViewControl.ActiveFilterString)
                                              ' FormulaHelper converts the grid filter syntax into
                                              ' the table's formula syntax before compiling it.
                                              ExpressionTable.RowFilterFormula = FormulaHelper.ToExpressionTableRowFormula(ListViewControl.ActiveFilterString)
                                              ExpressionTable.CompileRowFilterFormula()
                                          Else
                                              ExpressionTable.ResetRowFilter()
                                          End If

                                          ' The error string is checked after both branches. A
                                          ' formula that fails to compile is logged together with
                                          ' its text, and the row filter is reset.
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

#End Region

End Class
