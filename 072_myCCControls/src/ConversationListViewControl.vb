' Shows the client's conversations in a DevExpress grid and gives supervisors a right-click menu
' to act on them. CreateExpressionTable builds an ExpressionTable over API.Conversations, keeps
' only conversations that pass their local visibility filter, adds one column per entry from
' SetSupportedFields, and binds the table to the grid. Every grid handler maps a row back to its
' conversation by reading the row's "ID" value and looking it up in API.Conversations, so icons,
' agent names and row colours come from the current conversation object rather than from the
' table. Each menu builder attaches a tag object to its items, and the matching click handler
' reads that tag back to send a server message; webchat monitoring and arbitrary-target transfer
' open a form first. Conversation events from _API refresh only the affected row through
' UpdateView.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Menu
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.ConversationMessaging
Imports VellaTo.SwyxWareRelated
Imports wellevex.Agent
Imports wellevex.EMail.Messages
Imports wellevex.Localization
Imports VellaTo.AgentMessaging
Imports wellevex.Client
Imports IconManager

''' <summary>
''' Two overrides tie it to BaseGridControl: SetSupportedFields fixes the column set and
''' CreateExpressionTable binds the data; everything else reacts to grid, menu, dialog and API
''' events.
''' </summary>
Public Class ConversationListViewControl
    Inherits BaseGridControl

    ''' <summary>
    ''' Transfer-target dialog opened by the arbitrary-target menu item. WithEvents makes
    ''' Target_FormClosed follow whichever form was assigned last; assigning a new form stops events
    ''' from the previous one.
    ''' </summary>
    Private WithEvents Target As TargetForm

    ''' <summary>
    ''' Fills the unbound icon column. e.ListSourceRowIndex indexes ExpressionTable directly, and
    ''' that row's ID is the key into API.Conversations. An icon is produced only when State differs
    ''' from PreviousState or State equals Nothing (the default value of its type). A conversation
    ''' that went from Waiting to Alerting gets an icon, while one whose State and PreviousState are
    ''' both Waiting leaves e.Value unset by this handler.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim Conversation = API.Conversations.TryGetValue(CStr(ExpressionTable.Rows(e.ListSourceRowIndex)("ID")))
            If Conversation IsNot Nothing Then
                If Conversation.State <> Conversation.PreviousState OrElse Conversation.State = Nothing Then
                    e.Value = IconManager.GetImage(Conversation, IconSize.Small)
                End If
            End If
        Catch ex As Exception
            ' Any failure here, such as a row index beyond the table, is only logged and the cell
            ' keeps no value from this handler.
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changes only the drawn text of a cell; the bound values in ExpressionTable stay as they are.
    ''' </summary>
    Private Sub ListViewControl_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles ListViewControl.CustomDrawCell
        Try
            Select Case e.Column.FieldName
                ' The Agent column shows a name: the assigned agent's, else the parking agent's,
                ' else an empty string. A conversation that is no longer in API.Conversations also
                ' shows an empty string.
                Case NameOf(VellaTo.GeneralDefinitions.Struct_Conversation.Agent)
                    Dim View As GridView = CType(sender, GridView)
                    ' The row handle is a position in the view, and that position changes with
                    ' sorting and grouping. It is converted to the data-source index before
                    ' ExpressionTable is read.
                    Dim Index = View.ViewRowHandleToDataSourceIndex(e.RowHandle)
                    Dim Conversation = API.Conversations.TryGetValue(CStr(ExpressionTable.Rows(Index)("ID")))
                    If Conversation Is Nothing Then
                        e.DisplayText = String.Empty
                    Else
                        If Conversation.Agent IsNot Nothing Then
                            e.DisplayText = Conversation.Agent.Name
                        ElseIf Conversation.ParkingAgent IsNot Nothing Then
                            e.DisplayText = Conversation.ParkingAgent.Name
                        Else
                            e.DisplayText = String.Empty
                        End If
                    End If
                Case Else
                    ' Every other column holding a Date is rendered through Localizer; cells of
                    ' any other type keep the grid's own text.
                    If TypeOf e.CellValue Is Date Then
                        e.DisplayText = Localizer.Localize(CDate(e.CellValue))
                    End If
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_PopupMenuShowing(sender As Object, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles ListViewControl.PopupMenuShowing
        Try
            ' select row - no matter where we right-klick
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            ' Only supervisors get the custom menu. For other users, and for right-clicks outside
            ' a row, the grid's default menu is left unchanged.
            If API.Agent.EffectiveAgentProfile.IsSupervisor Then
                Dim View As GridView = CType(sender, GridView)
                If e.HitInfo.InRow Then
                    Dim Index = View.ViewRowHandleToDataSourceIndex(e.HitInfo.RowHandle)
                    Dim Conversation = API.Conversations.TryGetValue(CStr(ExpressionTable.Rows(Index)("ID")))
                    ' Leaving before Items.Clear keeps the default menu when the row's
                    ' conversation is missing from API.Conversations.
                    If Conversation Is Nothing Then Exit Sub
                    e.Menu.Items.Clear()
                    ' The state decides the actions. Routing, Waiting, Alerting, Pickup and
                    ' Dialing get dispatch, reorder, transfer and terminate entries. Connected and
                    ' PostCallHandling get monitoring and terminate. DestinationSelected gets
                    ' terminate only. Any other state leaves the cleared menu with no items.
                    Select Case Conversation.State
                        Case ConversationState.Routing,
                             ConversationState.Waiting,
                             ConversationState.Alerting,
                             ConversationState.Pickup,
                             ConversationState.Dialing
                            ' This builder adds its submenus to e.Menu itself, which is why it
                            ' receives the event arguments. Its return value is not used.
                            CreateDispatchToAgentMenu(View, Conversation.ID, e)
                            Dim DispatchToQueueMenu = CreateDispatchToQueueMenu(View, Conversation.ID)
                            If DispatchToQueueMenu IsNot Nothing Then e.Menu.Items.Add(DispatchToQueueMenu)
                            Dim DispatchToLanguageMenu = CreateDispatchToLanguageMenu(View, Conversation.ID)
                            If DispatchToLanguageMenu IsNot Nothing Then e.Menu.Items.Add(DispatchToLanguageMenu)
                            Dim MoveToPositionMenu = CreateMoveToPositionMenu(View, Conversation.ID)
                            If MoveToPositionMenu IsNot Nothing Then e.Menu.Items.Add(MoveToPositionMenu)
                            ' SMS and SMS mass-dispatch conversations are not offered the free
                            ' transfer-target entry.
                            If Conversation.ConversationType <> ConversationType.SMS AndAlso
                                   Conversation.ConversationType <> ConversationType.SMSOutboundMassDispatch Then
                                Dim TransferTargetMenu = CreateDispatchToArbitraryTargetMenu(View, Conversation.ID)
                                If TransferTargetMenu IsNot Nothing Then e.Menu.Items.Add(TransferTargetMenu)
                            End If
                            CreateTerminateMenu(Conversation, e.Menu)
                        Case ConversationState.Connected, ConversationState.PostCallHandling
                            Dim MonitoringMenu = CreateConversationMonitorMenu(View, Conversation.ID)
                            If MonitoringMenu IsNot Nothing Then e.Menu.Items.Add(MonitoringMenu)
                            CreateTerminateMenu(Conversation, e.Menu)
                        Case ConversationState.DestinationSelected
                            CreateTerminateMenu(Conversation, e.Menu)
                    End Select
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a Terminate item unless the conversation's Agent is the very same object as API.Agent;
    ''' this is a reference comparison, not an ID comparison. The item's Tag is the conversation ID
    ''' string, which ContactTerminateClicked reads back with CStr.
    ''' </summary>
    Private Sub CreateTerminateMenu(Conversation As Struct_Conversation, Menu As GridViewMenu)
        Try
            If Conversation.Agent Is API.Agent Then
                Exit Sub
            End If
            Dim DispatchMenu As New DevExpress.Utils.Menu.DXMenuItem(Localizer.Localize("Terminate"), AddressOf ContactTerminateClicked)
            DispatchMenu.Image = IconManager.GetImage(ControlTypes.TerminateContact, ControlState.GRAY, IconSize.Small)
            DispatchMenu.Tag = Conversation.ID
            Menu.Items.Add(DispatchMenu)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A double left click on a row either requests the conversation's recipients or quick-picks
    ''' the conversation; single clicks and other buttons do nothing.
    ''' </summary>
    Private Sub ListView_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles ListViewControl.RowClick
        Try
            If (e.Clicks = 2) AndAlso (e.Button = MouseButtons.Left) Then
                If e.HitInfo.InRow Then
                    Dim View As GridView = CType(sender, GridView)
                    Dim Index = View.ViewRowHandleToDataSourceIndex(e.HitInfo.RowHandle)
                    Dim Conversation = API.Conversations.TryGetValue(CStr(ExpressionTable.Rows(Index)("ID")))
                    ' Recipients are requested only for a DestinationSelected conversation that is
                    ' assigned to the local agent (matched by ID), or when the local user is a
                    ' supervisor. Every other double-click sends a quick-pick request, including
                    ' one on a DestinationSelected conversation owned by another agent when the
                    ' local user is not a supervisor.
                    If Conversation.State = ConversationState.DestinationSelected AndAlso
                        ((Conversation.Agent IsNot Nothing AndAlso API.Agent.ID = Conversation.Agent.ID) _
                        OrElse API.Agent.EffectiveAgentProfile.IsSupervisor) Then
                        API.Request_ConversationRecipients(Conversation)
                    Else
                        ' The conversation ID fills both ConversationID and GUID of the quick-pick
                        ' message.
                        Dim Message As New MSG_Conversation_QuickPick With {.ConversationID = Conversation.ID, .GUID = Conversation.ID}
                        API.SendMessage(Message)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Colours a whole row by the conversation's relation to the local agent and by its state. The
    ''' branches are checked in order and the first match wins, so an own conversation in Pickup
    ''' state is shown bold rather than sky blue.
    ''' </summary>
    Private Sub ListView_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles ListViewControl.RowStyle
        Try
            If e.RowHandle <> -1 Then
                Dim Index = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                ' The index is checked against the number of conversations before the table is
                ' read; rows at or beyond that count get no styling from this handler.
                If API.Conversations.Count > Index Then
                    Dim Conversation As Struct_Conversation = Nothing
                    Try
                        ' A failed lookup is swallowed by the inner Try, so Conversation stays
                        ' Nothing and the row is not styled.
                        Conversation = API.Conversations.TryGetValue(CStr(ExpressionTable.Rows(Index)("ID")))
                    Catch ex As Exception

                    End Try
                    If Conversation IsNot Nothing Then
                        If Conversation.Agent IsNot Nothing AndAlso Conversation.Agent.ID = API.Agent.ID Then
                            ' Our WindowText
                            e.Appearance.ForeColor = ListViewControl.Appearance.FocusedCell.ForeColor
                            ' The bold font comes from the shared font cache rather than from a
                            ' new Font on every row paint.
                            e.Appearance.Font = GetStyledFont(e.Appearance.Font, FontStyle.Bold)
                            e.Appearance.Options.UseForeColor = True
                            e.Appearance.Options.UseTextOptions = True
                        ElseIf (Conversation.ParkingAgent IsNot Nothing) AndAlso Conversation.ParkingAgent.ID = API.Agent.ID _
                                AndAlso (Conversation.State = ConversationState.Park) Then
                            ' Our Parked WindowText
                            e.Appearance.ForeColor = ListViewControl.Appearance.FocusedCell.ForeColor
                            e.Appearance.BackColor = Color.LightSeaGreen
                            ' HighPriority lets this back colour take precedence over the grid's
                            ' appearance for focused and selected rows, so a parked own
                            ' conversation stays green while selected.
                            e.HighPriority = True
                            e.Appearance.Options.UseForeColor = True
                            e.Appearance.Options.UseBackColor = True
                            e.Appearance.Options.UseTextOptions = True
                        ElseIf Conversation.State = ConversationState.Pickup Then
                            ' Pickup WindowText
                            e.Appearance.ForeColor = ListViewControl.Appearance.FocusedCell.ForeColor
                            e.Appearance.BackColor = Color.LightSkyBlue
                            e.HighPriority = True
                            e.Appearance.Options.UseForeColor = True
                            e.Appearance.Options.UseBackColor = True
                            e.Appearance.Options.UseTextOptions = True
                        ElseIf Not Conversation.MatchesLocalResponsibilityFilter Then
                            ' WindowText
                            e.Appearance.ForeColor = ListViewControl.Appearance.FocusedCell.ForeColor
                            ' Conversations outside the local responsibility filter are still
                            ' listed, but they are shown in italics.
                            e.Appearance.Font = GetStyledFont(e.Appearance.Font, FontStyle.Italic)
                            e.Appearance.Options.UseForeColor = True
                            e.Appearance.Options.UseTextOptions = True
                        Else
                            ' Reset discards any appearance set earlier on this argument, and the
                            ' Use flags are switched off so the view's default appearance applies.
                            e.Appearance.Reset()
                            e.Appearance.Options.UseForeColor = False
                            e.Appearance.Options.UseTextOptions = False
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cache of derived fonts that is shared by every instance of this control. Each entry is
    ''' created on first request, and no entry is ever removed here.
    ''' </summary>
    Private Shared ReadOnly StyledFonts As New Dictionary(Of String, Font)

    ''' <summary>
    ''' Returns a font with the base font's family and point size but the requested style. The key
    ''' joins family name, point size and style with "|"; for example, a 9-point Tahoma requested in
    ''' Bold gives "Tahoma|9|Bold". Repeated calls during row painting therefore return the same
    ''' Font object.
    ''' </summary>
    Friend Shared Function GetStyledFont(Base As Font, Style As FontStyle) As Font
        Dim Key = Base.FontFamily.Name & "|" & Base.SizeInPoints.ToString() & "|" & Style.ToString()
        Dim Result As Font = Nothing
        If Not StyledFonts.TryGetValue(Key, Result) Then
            Result = New Font(Base.FontFamily, Base.SizeInPoints, Style)
            StyledFonts(Key) = Result
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Clears all of PopupMenu's links each time it is about to open.
    ''' </summary>
    Private Sub ControlPopupMenu_BeforePopup(sender As Object, e As CancelEventArgs) Handles PopupMenu.BeforePopup
        Try
            PopupMenu.ClearLinks()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds two agent submenus and adds them directly to e.Menu. The first holds agents qualified
    ''' for the conversation's language and skill; the second holds agents who can take the
    ''' conversation but lack one of those qualifications. An agent is considered only if
    ''' ConversationCanBeDispatchedToAgent accepts it, its CTIState is Established or NotUsed, and
    ''' it is not the local agent.
    ''' </summary>
    Private Function CreateDispatchToAgentMenu(view As GridView, GUID As String, e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) As DXMenuItem
        Try
            If API.Agent.EffectiveAgentProfile.IsSupervisor Then

                Dim Conversation = API.Conversations.TryGetValue(GUID)
                Dim DispatchList As New List(Of wellevex.Client.GeneralDefinitions.DisplayAgent)
                Dim DispatchListWithoutQualification As New List(Of wellevex.Client.GeneralDefinitions.DisplayAgent)
                For Each Agent In API.Agents.Values
                    If Agent.ConversationCanBeDispatchedToAgent(Conversation) AndAlso
                        (Agent.CTIState = CTIState.Established Or Agent.CTIState = CTIState.NotUsed) AndAlso
                            Not Agent.ID = API.Agent.ID Then

                        ' Both qualification checks pass Int32.MaxValue as their second argument;
                        ' failing either check moves the agent to the unqualified list.
                        If Agent.HasLanguageQualification(Conversation.Language, Int32.MaxValue) Then
                            If Agent.HasSkillQualification(Conversation, Int32.MaxValue) Then
                                DispatchList.Add(Agent)
                            Else
                                DispatchListWithoutQualification.Add(Agent)
                            End If
                        Else
                            DispatchListWithoutQualification.Add(Agent)
                        End If
                    End If
                Next


                Dim CallDispatchingToAgent As New DXSubMenuItem(Localizer.Localize("CallDispatchingToAgent"))
                CallDispatchingToAgent.Image = IconManager.GetImage(ControlTypes.Dispatch, ControlState.GRAY, IconSize.Small)

                If DispatchList.Count > 0 Then
                    For Each AgentTarget In DispatchList
                        If Not AgentTarget.ID = API.Agent.ID Then
                            Dim CallDispatchingMenu As New DevExpress.Utils.Menu.DXMenuItem(AgentTarget.Name, AddressOf ContactDispatchClicked)
                            Dim Param As New PhoneCallsGridHelper.MenuAgentTag With {.GUID = GUID, .Agent = AgentTarget}
                            ' Busy agents are still listed but disabled: any EffectiveLineState
                            ' other than Inactive disables the item.
                            If AgentTarget.EffectiveLineState <> ChannelState.Inactive Then
                                CallDispatchingMenu.Enabled = False
                            End If
                            CallDispatchingMenu.Image = IconManager.GetBitmap(AgentTarget, IconSize.Small)
                            ' The MenuAgentTag carries the conversation ID and the target agent to
                            ' ContactDispatchClicked.
                            CallDispatchingMenu.Tag = Param
                            CallDispatchingToAgent.Items.Add(CallDispatchingMenu)
                        End If
                    Next
                End If

                Dim CallDispatchingtoUnQualifiedAgent As New DXSubMenuItem(Localizer.Localize("CallDispatchingToUnQualifiedAgent"))
                CallDispatchingtoUnQualifiedAgent.Image = IconManager.GetImage(ControlTypes.Dispatch, ControlState.GRAY, IconSize.Small)

                If DispatchListWithoutQualification.Count > 0 Then
                    For Each Agent In DispatchListWithoutQualification
                        If Not Agent.ID = API.Agent.ID Then
                            Dim CallDispatchingMenu As New DevExpress.Utils.Menu.DXMenuItem(Agent.Name, AddressOf ContactDispatchClicked)
                            Dim Param As New PhoneCallsGridHelper.MenuAgentTag With {.GUID = GUID, .Agent = Agent}
                            If Agent.EffectiveLineState <> ChannelState.Inactive Then
                                CallDispatchingMenu.Enabled = False
                            End If
                            CallDispatchingMenu.Image = IconManager.GetBitmap(Agent, IconSize.Small)
                            CallDispatchingMenu.Tag = Param
                            CallDispatchingtoUnQualifiedAgent.Items.Add(CallDispatchingMenu)
                        End If
                    Next
                End If

                ' Empty submenus are never added. The unqualified submenu also needs
                ' PermitUnqualifiedTransferToAgent in the local agent's effective profile. With
                ' three qualified and two unqualified agents but no such permission, only the
                ' first submenu appears.
                If DispatchList.Count > 0 Then e.Menu.Items.Add(CallDispatchingToAgent)
                If DispatchListWithoutQualification.Count > 0 AndAlso API.Agent.EffectiveAgentProfile.PermitUnqualifiedTransferToAgent Then e.Menu.Items.Add(CallDispatchingtoUnQualifiedAgent)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Every path ends here and returns Nothing; the result of this builder lives in e.Menu.
        Return Nothing
    End Function

    ''' <summary>
    ''' Offers every queue except the conversation's current one and dummy queues, and returns
    ''' Nothing when no queue remains.
    ''' </summary>
    Private Function CreateDispatchToQueueMenu(view As GridView, GUID As String) As DXMenuItem
        Try
            If API.Agent.EffectiveAgentProfile.IsSupervisor Then
                Dim Menu As New DXSubMenuItem(Localizer.Localize("CallDispatchingToQueue"))
                Menu.Image = IconManager.GetImage(ControlTypes.Dispatch, ControlState.GRAY, IconSize.Small)
                Dim Conversation = API.Conversations.TryGetValue(GUID)
                For Each Skill In API.ACDs.Values
                    If Conversation.ACD.ID <> Skill.ID AndAlso
                            Not Skill.IsDummy Then
                        Dim SkillMenu As New DXMenuItem(Skill.Name, AddressOf ContactDispatchToQueueClicked)
                        Dim Param As New PhoneCallsGridHelper.MenuQueueTag With {.GUID = GUID, .ACD = Skill}
                        ' A queue without business hours, without a current appointment, or
                        ' flagged as a holiday is listed but disabled.
                        If Skill.Business_Hours Is Nothing OrElse
                            Skill.Business_Hours.GetAppointment Is Nothing OrElse
                            Skill.Holiday Then
                            SkillMenu.Enabled = False
                        Else
                            ' Otherwise the queue is enabled only if at least one other agent is
                            ' qualified both for that queue, with the conversation's skill
                            ' qualification type, and for the conversation's language.
                            SkillMenu.Enabled = API.Agents.Any(Function(Agent) (Not Agent.ID = API.Agent.ID) AndAlso Agent.HasSkillQualification(Skill.ID, Conversation.SkillQualificationType, Int32.MaxValue) AndAlso Agent.HasLanguageQualification(Conversation.LanguageID, Int32.MaxValue))
                        End If
                        SkillMenu.Image = IconManager.GetImage(Skill, IconSize.Small)
                        ' The MenuQueueTag is read back by ContactDispatchToQueueClicked to pick
                        ' the target queue.
                        SkillMenu.Tag = Param
                        Menu.Items.Add(SkillMenu)
                    End If
                Next
                If Menu.Items.Count > 0 Then Return Menu Else Return Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Offers every non-private language other than the conversation's current one, and returns
    ''' Nothing when no language remains.
    ''' </summary>
    Private Function CreateDispatchToLanguageMenu(view As GridView, GUID As String) As DXMenuItem
        Try
            If API.Agent.EffectiveAgentProfile.IsSupervisor Then
                Dim Menu As New DXSubMenuItem(Localizer.Localize("CallDispatchingToLanguage"))
                Menu.Image = IconManager.GetImage(ControlTypes.Dispatch, ControlState.GRAY, IconSize.Small)
                Dim Conversation = API.Conversations.TryGetValue(GUID)
                For Each Language In API.Languages.Values
                    If Conversation.Language.ID <> Language.ID AndAlso
                            Not Language.IsPrivate Then
                        Dim LanguageMenu As New DXMenuItem(Language.Name, AddressOf ContactDispatchToLanguageClicked)
                        Dim Param As New PhoneCallsGridHelper.MenuLanguageTag With {.GUID = GUID, .Language = Language}
                        LanguageMenu.Image = IconManager.GetImage(Language, IconSize.Small)
                        LanguageMenu.Tag = Param
                        ' A language is enabled when any logged-in agent has some skill
                        ' qualification on the conversation's current queue and either speaks that
                        ' language or has a profile with PermitUnqualifiedTransferToQueue. The
                        ' local agent is included in this check.
                        LanguageMenu.Enabled = API.Agents.Any(Function(Agent) Agent.Login AndAlso Agent.HasAnyAcdSkillQualification(Conversation.ACD.ID, Int32.MaxValue) AndAlso (Agent.HasLanguageQualification(Language.ID, Int32.MaxValue) OrElse Agent.EffectiveAgentProfile.PermitUnqualifiedTransferToQueue))
                        Menu.Items.Add(LanguageMenu)
                    End If
                Next
                If Menu.Items.Count > 0 Then Return Menu Else Return Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a single entry that opens the transfer-target dialog. Its Tag holds the conversation
    ''' object itself, not its ID, and ContactTransferToArbitraryTargetClicked casts it back to
    ''' Struct_Conversation.
    ''' </summary>
    Private Function CreateDispatchToArbitraryTargetMenu(view As GridView, GUID As String) As DXMenuItem
        Try
            If API.Agent.EffectiveAgentProfile.IsSupervisor Then
                Dim Conversation = API.Conversations.TryGetValue(GUID)
                Dim ArbitraryTargetMenu As New DXMenuItem(Localizer.Localize("CallDispatching"), AddressOf ContactTransferToArbitraryTargetClicked)
                ArbitraryTargetMenu.Image = IconManager.GetImage(ControlTypes.Dispatch, ControlState.GRAY, IconSize.Small)
                ArbitraryTargetMenu.Tag = Conversation
                Return ArbitraryTargetMenu
            End If
            Return Nothing
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Offers new queue positions for inbound calls, emails and faxes only; every other
    ''' conversation type gets Nothing.
    ''' </summary>
    Private Function CreateMoveToPositionMenu(view As GridView, GUID As String) As DXMenuItem
        Try
            If API.Agent.EffectiveAgentProfile.IsSupervisor Then
                Dim MoveToPositionMenu As New DXSubMenuItem(Localizer.Localize("ConversationMove"))
                MoveToPositionMenu.Image = IconManager.GetImage(ControlTypes.Move, ControlState.GRAY, IconSize.Small)
                Dim Conversation = API.Conversations.TryGetValue(GUID)

                If Conversation.IsInboundCall _
                            Or Conversation.IsInboundEmail _
                            Or Conversation.IsInboundFax Then

                    'Include from here the different filter settings
                    If API.Conversations.Where(Function(C) (Not C.ACD Is Nothing AndAlso Not Conversation.ACD Is Nothing AndAlso C.ACD.ID = Conversation.ACD.ID)).Count <= 10 Then
                        'Select between which positions should be elected
                        For Each Other As Struct_Conversation In API.Conversations.Where(Function(C) (Not C.ACD Is Nothing AndAlso Not Conversation.ACD Is Nothing AndAlso C.ACD.ID = Conversation.ACD.ID))
                            ' In the small-queue case (ten or fewer conversations in the same
                            ' queue, this one included), the position of every other conversation
                            ' becomes a target and the conversation's own position is skipped. A
                            ' conversation without a queue matches nothing there, so no items are
                            ' made and Nothing is returned.
                            If Not Conversation.Position = Other.Position Then

                                Dim MoveToPosition As New DXMenuItem(Localizer.Localize("CallMoveToPosition").Replace("%P%", CStr(Other.Position)), AddressOf ContactPositionMoveToClicked)
                                Dim Param As New PhoneCallsGridHelper.MenuMoveToTag With {.GUID = GUID, .Position = Other.Position}
                                ' A larger position number gets a MoveDown icon and a smaller one
                                ' gets a MoveUp icon; an equal position never reaches this point.
                                If Conversation.Position < Other.Position Then
                                    MoveToPosition.Image = IconManager.GetImage(ControlTypes.MoveDown, ControlState.GRAY, IconSize.Small)
                                ElseIf Conversation.Position > Other.Position Then
                                    MoveToPosition.Image = IconManager.GetImage(ControlTypes.MoveUp, ControlState.GRAY, IconSize.Small)
                                End If
                                MoveToPosition.Tag = Param
                                MoveToPositionMenu.Items.Add(MoveToPosition)
                            End If
                        Next
                    Else
                        ' Larger queues get a short list instead: first, one up, one down and
                        ' last, with duplicates dropped and the current position skipped. At
                        ' position 7 of 25 the list is 1, 6, 8, 25. At position 1 it is 1, 2, 25,
                        ' and only 2 and 25 become items.
                        Dim Max As Integer = GetMaxPosition(Conversation.ACD.ID)
                        ' Prev and Following are clamped to 1 and Max, so they never leave the
                        ' occupied range of positions.
                        Dim Prev As Integer = If(Conversation.Position > 1, Conversation.Position - 1, 1)
                        Dim Following As Integer = If(Conversation.Position < Max, Conversation.Position + 1, Max)

                        Dim Pos As List(Of Integer) = New List(Of Integer)
                        Pos.Add(1) ' First

                        If Not Pos.Contains(Prev) Then Pos.Add(Prev)
                        If Not Pos.Contains(Following) Then Pos.Add(Following)
                        If Not Pos.Contains(Max) Then Pos.Add(Max)

                        For Each C As Integer In Pos
                            If Not Conversation.Position = C Then

                                Dim MoveToPosition As New DXMenuItem(Localizer.Localize("CallMoveToPosition").Replace("%P%", CStr(C)), AddressOf ContactPositionMoveToClicked)
                                Dim Param As New PhoneCallsGridHelper.MenuMoveToTag With {.GUID = GUID, .Position = C}
                                If Conversation.Position < C Then
                                    MoveToPosition.Image = IconManager.GetImage(ControlTypes.MoveDown, ControlState.GRAY, IconSize.Small)
                                ElseIf Conversation.Position > C Then
                                    MoveToPosition.Image = IconManager.GetImage(ControlTypes.MoveUp, ControlState.GRAY, IconSize.Small)
                                End If
                                MoveToPosition.Tag = Param
                                MoveToPositionMenu.Items.Add(MoveToPosition)
                            End If
                        Next

                    End If

                    ' An empty submenu is returned as Nothing, so the caller adds no item.
                    If MoveToPositionMenu.Items.Count > 0 Then Return MoveToPositionMenu Else Return Nothing

                End If

                Return Nothing


            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function


    ''' <summary>
    ''' Returns the highest Position among conversations in the given queue, found by a full scan of
    ''' API.Conversations. The result is 0 when the queue has no conversations or the scan fails.
    ''' </summary>
    Private Function GetMaxPosition(SkillID As Integer) As Integer
        Try
            Dim MaxPosition As Integer = 0
            For Each Conversation As Struct_Conversation In API.Conversations
                If Not Conversation.ACD Is Nothing AndAlso _
                    Conversation.ACD.ID = SkillID AndAlso _
                    Conversation.Position > MaxPosition Then
                    MaxPosition = Conversation.Position
                End If
            Next
            Return MaxPosition
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Builds the monitoring submenu for connected and post-call conversations. Entries are added
    ''' only for supervisors, and only when the conversation's agent is not the local agent. Phone
    ''' calls get three intrusion modes plus a recording toggle, and webchats get the three modes
    ''' only while their IntrusionMode is None. Any other channel gets no entries, in which case
    ''' Nothing is returned.
    ''' </summary>
    Private Function CreateConversationMonitorMenu(view As GridView, GUID As String) As DXMenuItem
        Try
            Dim Conversation = API.Conversations.TryGetValue(GUID)
            If Conversation IsNot Nothing Then

                ' The title joins the localized channel type with the localized word for
                ' monitoring.
                Dim MonitorSubMenu As New DXSubMenuItem(Localizer.Localize(Conversation.ChannelType) & " " & Localizer.Localize("Monitoring"))
                MonitorSubMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.Inactive, IconSize.Small)

                If API.Agent.EffectiveAgentProfile.IsSupervisor Then
                    Dim Agent = Conversation.Agent
                    ' The monitored agent's name and numbers are logged before any entry is built.
                    Trace.Info("Monitoring: Agent[", Agent.Name, "] Internals[", Agent.InternalNumbers, "] Externals[", Agent.PublicNumbers, "] Extension[", Agent.Extension, "]")

                    If Not API.Agent.ID = Agent.ID Then

                        Select Case Conversation.ChannelType

                            Case ChannelType.PhoneCall
                                Dim NoneIntrusionMenu As New DXMenuItem(Localizer.Localize(IntrusionMode.None), AddressOf ConversationMonitorClicked)
                                NoneIntrusionMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.SuperVisorListen, IconSize.Small)
                                NoneIntrusionMenu.Enabled = True
                                ' ConversationMonitoringTag pairs the conversation with the chosen
                                ' intrusion mode for ConversationMonitorClicked.
                                Dim Param1 As New PhoneCallsGridHelper.ConversationMonitoringTag With {.Conversation = Conversation, .IntrusionMode = IntrusionMode.None}
                                NoneIntrusionMenu.Tag = Param1
                                MonitorSubMenu.Items.Add(NoneIntrusionMenu)

                                Dim FullIntrusionMenu As New DXMenuItem(Localizer.Localize(IntrusionMode.Full), AddressOf ConversationMonitorClicked)
                                FullIntrusionMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.SuperVisorBarge, IconSize.Small)
                                FullIntrusionMenu.Enabled = True
                                Dim Param2 As New PhoneCallsGridHelper.ConversationMonitoringTag With {.Conversation = Conversation, .IntrusionMode = IntrusionMode.Full}
                                FullIntrusionMenu.Tag = Param2
                                MonitorSubMenu.Items.Add(FullIntrusionMenu)

                                Dim ConferenceIntrusionMenu As New DXMenuItem(Localizer.Localize(IntrusionMode.Conference), AddressOf ConversationMonitorClicked)
                                ConferenceIntrusionMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.ConferenceActive, IconSize.Small)
                                ConferenceIntrusionMenu.Enabled = True
                                Dim Param3 As New PhoneCallsGridHelper.ConversationMonitoringTag With {.Conversation = Conversation, .IntrusionMode = IntrusionMode.Conference}
                                ConferenceIntrusionMenu.Tag = Param3
                                MonitorSubMenu.Items.Add(ConferenceIntrusionMenu)

                                ' The recording entry works as a toggle. While a call is
                                ' recording, the entry offers Stop and tags Recording = True,
                                ' which PhoneCallRecordingClicked reads as the current state and
                                ' answers with a stop message.
                                If Conversation.IsRecording Then
                                    Dim RecordingMenu As New DXMenuItem(Localizer.Localize("StopRecording"), AddressOf PhoneCallRecordingClicked)
                                    RecordingMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.ConferenceActive, IconSize.Small)
                                    RecordingMenu.Enabled = True
                                    Dim Recording As New PhoneCallsGridHelper.PhoneCallRecordingTag With {.Contact = Conversation, .Recording = True}
                                    RecordingMenu.Tag = Recording
                                    MonitorSubMenu.Items.Add(RecordingMenu)
                                Else
                                    Dim RecordingMenu As New DXMenuItem(Localizer.Localize("StartRecording"), AddressOf PhoneCallRecordingClicked)
                                    RecordingMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.ConferenceActive, IconSize.Small)
                                    RecordingMenu.Enabled = True
                                    Dim Recording As New PhoneCallsGridHelper.PhoneCallRecordingTag With {.Contact = Conversation, .Recording = False}
                                    RecordingMenu.Tag = Recording
                                    MonitorSubMenu.Items.Add(RecordingMenu)
                                End If

                            Case ChannelType.WebChat
                                ' A webchat that is already under some intrusion mode gets no
                                ' entries, so its submenu stays empty.
                                If Conversation.IntrusionMode = IntrusionMode.None Then

                                    Dim NoneIntrusionMenu As New DXMenuItem(Localizer.Localize(IntrusionMode.None), AddressOf ConversationMonitorClicked)
                                    NoneIntrusionMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.SuperVisorListen, IconSize.Small)
                                    NoneIntrusionMenu.Enabled = True
                                    Dim Param1 As New PhoneCallsGridHelper.ConversationMonitoringTag With {.Conversation = Conversation, .IntrusionMode = IntrusionMode.None}
                                    NoneIntrusionMenu.Tag = Param1
                                    MonitorSubMenu.Items.Add(NoneIntrusionMenu)

                                    Dim FullIntrusionMenu As New DXMenuItem(Localizer.Localize(IntrusionMode.Full), AddressOf ConversationMonitorClicked)
                                    FullIntrusionMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.SuperVisorBarge, IconSize.Small)
                                    FullIntrusionMenu.Enabled = True
                                    Dim Param2 As New PhoneCallsGridHelper.ConversationMonitoringTag With {.Conversation = Conversation, .IntrusionMode = IntrusionMode.Full}
                                    FullIntrusionMenu.Tag = Param2
                                    MonitorSubMenu.Items.Add(FullIntrusionMenu)

                                    Dim ConferenceIntrusionMenu As New DXMenuItem(Localizer.Localize(IntrusionMode.Conference), AddressOf ConversationMonitorClicked)
                                    ConferenceIntrusionMenu.Image = IconManager.GetImage(Conversation.ChannelType, ChannelState.ConferenceActive, IconSize.Small)
                                    ConferenceIntrusionMenu.Enabled = True
                                    Dim Param3 As New PhoneCallsGridHelper.ConversationMonitoringTag With {.Conversation = Conversation, .IntrusionMode = IntrusionMode.Conference}
                                    ConferenceIntrusionMenu.Tag = Param3
                                    MonitorSubMenu.Items.Add(ConferenceIntrusionMenu)

                                End If
                        End Select

                    End If

                End If

                ' An empty submenu is returned as Nothing, so the caller adds no monitoring item.
                If MonitorSubMenu.Items.Count > 0 Then Return MonitorSubMenu Else Return Nothing

            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Starts monitoring for the clicked entry; the channel type of the tagged conversation decides
    ''' how.
    ''' </summary>
    Private Sub ConversationMonitorClicked(sender As Object, e As EventArgs)
        Try
            Dim DispatchMenu As DXMenuItem = CType(sender, DXMenuItem)
            Dim Param = CType(DispatchMenu.Tag, PhoneCallsGridHelper.ConversationMonitoringTag)
            If Param.Conversation IsNot Nothing Then
                Select Case Param.Conversation.ChannelType
                    Case ChannelType.PhoneCall
                        ' Phone calls are handled through the phone manager, and only when the
                        ' conversation has an agent.
                        If Param.Conversation.Agent IsNot Nothing Then
                            Trace.Info("PhoneCallMonitorClicked: ", Param.Conversation, " ", Param.IntrusionMode, " ", Param.Conversation.Agent.Extension)
                            API.PhoneManager.CallIntrusion(Param.Conversation, Param.IntrusionMode)
                        End If
                    Case ChannelType.EMail,
                         ChannelType.Fax
                        ' Emails and faxes are supervised through a message with State True and
                        ' the local agent as supervisor; no intrusion mode is sent for them.
                        Dim Message As New MSG_Supervise_EMails With {.GUID = Param.Conversation.GUID, .State = True, .SupervisorAgentID = API.Agent.ID}
                        API.SendMessage(Message)
                    Case ChannelType.WebChat
                        ' For webchats, the chat window is opened through InvokeIfRequired first,
                        ' and then the intrusion request with the chosen mode is sent.
                        Me.InvokeIfRequired(
                            Sub()
                                Dim Form = New WebChatClientForm(Param.Conversation, Me.API)
                                Form.Show()
                            End Sub
                            )

                        Dim Message As New MSG_Agent_Chat_Intrusion With {.ConversationGUID = Param.Conversation.GUID, .IntrusionMode = Param.IntrusionMode, .SupervisorAgentID = API.Agent.ID}
                        API.SendMessage(Message)
                End Select
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The tag's Recording flag is the state when the menu was built: True sends a stop request and
    ''' False sends a start request. Both requests are addressed with the conversation's agent ID
    ''' and GUID.
    ''' </summary>
    Private Sub PhoneCallRecordingClicked(sender As Object, e As EventArgs)
        Try
            Dim RecordingMenu As DXMenuItem = CType(sender, DXMenuItem)
            Dim Param = CType(RecordingMenu.Tag, PhoneCallsGridHelper.PhoneCallRecordingTag)
            ' Nothing is sent when the conversation or its agent is missing.
            If Param.Contact IsNot Nothing AndAlso Param.Contact.Agent IsNot Nothing Then
                Trace.Info("PhoneCallRecordingTagClicked: ", Param.Contact, " ", Param.Recording, " ", Param.Contact.Agent.Extension)
                If Param.Recording Then
                    API.SendMessage(New MSG_Conversation_StopRecording With {.AgentID = Param.Contact.Agent.ID, .GUID = Param.Contact.GUID})
                Else
                    API.SendMessage(New MSG_Conversation_StartRecording With {.AgentID = Param.Contact.Agent.ID, .GUID = Param.Contact.GUID})
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a dispatch-to-agent request built from the MenuAgentTag that CreateDispatchToAgentMenu
    ''' attached.
    ''' </summary>
    Private Sub ContactDispatchClicked(sender As Object, e As EventArgs)
        Try
            Dim CallDispatchMenu As DXMenuItem = CType(sender, DXMenuItem)
            Dim Param = CType(CallDispatchMenu.Tag, PhoneCallsGridHelper.MenuAgentTag)
            API.SendMessage(New MSG_Conversation_DispatchToAgent With {.GUID = Param.GUID, .AgentID = Param.Agent.ID})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a dispatch-to-queue request with the queue ID from the MenuQueueTag.
    ''' </summary>
    Private Sub ContactDispatchToQueueClicked(sender As Object, e As EventArgs)
        Try
            Dim DispatchMenu As DXMenuItem = CType(sender, DXMenuItem)
            Dim Param = CType(DispatchMenu.Tag, PhoneCallsGridHelper.MenuQueueTag)
            API.SendMessage(New MSG_Conversation_DispatchToQueue With {.GUID = Param.GUID, .TargetQueue = Param.ACD.ID})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a dispatch-to-language request with the language ID from the MenuLanguageTag.
    ''' </summary>
    Private Sub ContactDispatchToLanguageClicked(sender As Object, e As EventArgs)
        Try
            Dim DispatchMenu As DXMenuItem = CType(sender, DXMenuItem)
            Dim Param = CType(DispatchMenu.Tag, PhoneCallsGridHelper.MenuLanguageTag)
            API.SendMessage(New MSG_Conversation_DispatchToLanguage With {.GUID = Param.GUID, .TargetLanguage = Param.Language.ID})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends a terminate request for the conversation ID stored as a string in the item's Tag.
    ''' </summary>
    Private Sub ContactTerminateClicked(sender As Object, e As EventArgs)
        Try
            Dim TerminateMenu As DXMenuItem = CType(sender, DXMenuItem)
            Dim GUID As String = CStr(TerminateMenu.Tag)
            API.SendMessage(New MSG_Conversation_Terminate With {.GUID = GUID})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ContactPositionMoveToClicked(sender As Object, e As EventArgs)
        Try
            Dim MovePositionMenu As DXMenuItem = CType(sender, DXMenuItem)
            ' The tag is cast twice, once for the GUID and once for the target position.
            API.SendMessage(New MSG_Conversation_MoveToPosition With {.GUID = CType(MovePositionMenu.Tag, PhoneCallsGridHelper.MenuMoveToTag).GUID, .Position = CType(MovePositionMenu.Tag, PhoneCallsGridHelper.MenuMoveToTag).Position})
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the transfer-target dialog for the conversation stored in the menu tag. Inbound and
    ''' outbound fax conversations construct the dialog with True; all others construct it with
    ''' False.
    ''' </summary>
    Private Sub ContactTransferToArbitraryTargetClicked(sender As Object, e As EventArgs)
        Try
            Dim ArbitraryTargetMenu As DXMenuItem = CType(sender, DXMenuItem)
            Dim Conversation As Struct_Conversation = CType(ArbitraryTargetMenu.Tag, Struct_Conversation)

            Select Case Conversation.ConversationType
                Case ConversationType.InboundFax, ConversationType.OutboundFax
                    Target = New TargetForm(True)
                Case Else
                    Target = New TargetForm(False)
            End Select

            ' The conversation ID is stored on the form, so Target_FormClosed can send it together
            ' with the chosen target.
            Target.GUID = Conversation.ID
            Me.InvokeIfRequired(
                Sub()
                    FormHelper.ShowFormular(Target, False)
                End Sub
                )
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub Target_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Target.FormClosed
        Try
            ' Only a dialog closed with OK sends the transfer; any other way of closing it sends
            ' nothing.
            If Target.DialogResult = DialogResult.OK Then
                Dim Message As New MSG_Conversation_DispatchToArbitraryTarget
                With Message
                    .GUID = Target.GUID
                    .Target = Target.Target
                End With
                API.SendMessage(Message)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all of these conversation events, and each one refreshes only the row of
    ''' the affected conversation, found by its ID.
    ''' </summary>
    Private Sub _API_ConversationACDsChanged(sender As Object, e As ConversationEventArgs) Handles _API.ConversationSkillChanged, _API.ConversationAgentChanged, _API.ConversationAttachedDataElementAdded, _API.ConversationAttachedDataElementRemoved, _API.ConversationAttachedDataReceived, _API.ConversationContactClassChanged, _API.ConversationContactIDChanged, _API.ConversationLanguageChanged, _API.ConversationPBXClusterMemberChanged, _API.ConversationQueueTimeChanged, _API.ConversationQuickPicked, _API.ConversationRecipientChanged, _API.ConversationRecordingChanged, _API.ConversationRegistered, _API.ConversationSenderChanged, _API.ConversationStartTimeChanged, _API.ConversationStateChanged, _API.ConversationTypeChanged, _API.ConversationVIPClassChanged, _API.my_ConversationVisibilityChanged, _API.my_ConversationResponsabilityChanged, _API.ConversationIsSupervisedChanged
        Try
            UpdateView(e.Conversation.ID)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Position changes are received here, but this handler takes no action, unlike the handler
    ''' above, which calls UpdateView.
    ''' </summary>
    Private Sub _API_ConversationPositionChanged(sender As Object, e As ConversationEventArgs) Handles _API.ConversationPositionChanged
    End Sub

    ''' <summary>
    ''' Builds and binds the data table in a fixed order. First the table is created on the UI
    ''' thread over all conversations, keeping only those whose MatchesLocalVisibilityFilter is
    ''' true. Then one column is added per supported field and the table is compiled. Finally the
    ''' table is set as the grid's data source on the UI thread, after both earlier steps.
    ''' </summary>
    Public Overrides Sub CreateExpressionTable()
        Try
            Me.InvokeIfRequired(
                Sub()
                    Try
                        ExpressionTable = New wellevex.MCCParser.ExpressionTable(Of Struct_Conversation)(New Dictionary(Of String, Object), New ValueEnumerable(Of Struct_Conversation)(API.Conversations), Function(Conversation As Struct_Conversation) Conversation.MatchesLocalVisibilityFilter, MyReferenceName)
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub
                )

            ExpressionTable.Control = Me
            For Each Col In SupportedFields
                ' Each field name is passed as both arguments, so column names match the
                ' Struct_Conversation members. CustomDrawCell relies on this when it compares
                ' FieldName with NameOf(Agent), and every handler relies on it when reading "ID".
                ExpressionTable.AddColumn(Col, Col)
            Next
            ExpressionTable.Compile()

            Me.InvokeIfRequired(
                Sub()
                    Try
                        ListViewGrid.DataSource = ExpressionTable
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub
                )
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SupportedFields lists every column the grid can show and drives CreateExpressionTable;
    ''' DefaultFields is the subset shown by default. ID has to stay in SupportedFields because
    ''' every handler reads the row's "ID" column.
    ''' </summary>
    Public Overrides Sub SetSupportedFields()
        SupportedFields = {NameOf(Struct_Conversation.ID),
                           NameOf(Struct_Conversation.Language),
                           NameOf(Struct_Conversation.Skill),
                           NameOf(Struct_Conversation.State),
                           NameOf(Struct_Conversation.Sender),
                           NameOf(Struct_Conversation.Agent),
                           NameOf(Struct_Conversation.AttachedDataDisplayText),
                           NameOf(Struct_Conversation.StartTime),
                           NameOf(Struct_Conversation.QueueTime),
                           NameOf(Struct_Conversation.StartedTimeSpan),
                           NameOf(Struct_Conversation.QueuedTimeSpan),
                           NameOf(Struct_Conversation.CallBackStartTime),
                           NameOf(Struct_Conversation.CallBackStartTimeSpan),
                           NameOf(Struct_Conversation.VIPClass),
                           NameOf(Struct_Conversation.ConversationClass),
                            NameOf(Struct_Conversation.PBX),
                           NameOf(Struct_Conversation.Position),
                           NameOf(Struct_Conversation.Recipient),
                           NameOf(Struct_Conversation.QuickPickedBy),
                           NameOf(Struct_Conversation.ConversationType),
                           NameOf(Struct_Conversation.IsRecording),
                           NameOf(Struct_Conversation.IsSupervised),
                           NameOf(Struct_Conversation.IntrusionMode)}
        DefaultFields = {NameOf(Struct_Conversation.ID),
                           NameOf(Struct_Conversation.Language),
                           NameOf(Struct_Conversation.Skill),
                           NameOf(Struct_Conversation.State),
                           NameOf(Struct_Conversation.Sender),
                           NameOf(Struct_Conversation.Agent),
                           NameOf(Struct_Conversation.StartedTimeSpan),
                           NameOf(Struct_Conversation.QueuedTimeSpan),
                           NameOf(Struct_Conversation.Position),
                           NameOf(Struct_Conversation.ConversationType)} 'Here is the default for the Conversations Grid
    End Sub
End Class
