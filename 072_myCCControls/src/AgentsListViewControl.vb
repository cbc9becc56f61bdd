' Shows the agents from API.Agents in a DevExpress grid, either as a status list or as a picker
' for handing the current conversation to another agent. Rows come from an ExpressionTable built
' over logged-in, locally visible agents, and every handler turns a grid row back into its agent
' by reading the row's ID column and looking it up in API.Agents. Agent events from the API pass
' the changed agent's ID to UpdateView, while setting SupervisorView first rebuilds the field list
' and then the table built from it. In transfer mode getTransferState rates each agent as a direct
' transfer, its finalization, a private queuing or nothing, and a row click acts on that rating;
' callTransferDestination remembers the target of a started direct call transfer until the own
' line reaches Connecting. Supervisors get a context menu that sends wrapup, activity, logoff and
' e-mail supervision messages for the selected agents.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraPrinting
Imports wellevex
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.MCCParser
Imports wellevex.Messaging
Imports wellevex.Networking
Imports wellevex.OEMSettings
Imports wellevex.PhoneManager
Imports IconManager
Imports VellaTo
Imports VellaTo.AdminMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports wellevex.EMail
Imports Microsoft.VisualBasic.CompilerServices
Imports MimeKit
Imports DevExpress.XtraGrid.Columns

Public Class AgentsListViewControl
    Inherits BaseGridControl

    ''' <summary>
    ''' Raised by OnQueuedTransferTo for fax and e-mail conversations, before the private queuing
    ''' message is built further and sent.
    ''' </summary>
    Public Event OnEMailTransfer As EventHandler

    ''' <summary>
    ''' Activity type IDs that block any transfer to an agent whose Activity flag is set;
    ''' getTransferState checks them for calls and for other channels alike.
    ''' </summary>
    Private ReadOnly NoTransferPossibleStates As Integer() = New Integer() {-3, -2, -100, -5, -6}
    ' The supervisor view is only active in SUPERVISOR MODE
    ' In SUPERVISOR MODE this property indicates, that the agents view shall provide the supervisor view
    ' If the property is set to false, an agent view is provided
    Private _SupervisorView As Boolean = False

    ''' <summary>
    ''' When True the control acts as a transfer picker: icons show transfer results, the supervisor
    ''' menu is suppressed and row clicks start transfers. The setter only recomputes
    ''' SupportedFields; grid columns follow once CreateExpressionTable runs.
    ''' </summary>
    Public Property ForTransferOnly As Boolean
        Get
            Return _forTransferOnly
        End Get
        Set(value As Boolean)
            _forTransferOnly = value
            SetSupportedFields()
        End Set
    End Property

    ' In SUPERVISOR MODE this property indicates, that the agents view shall provide the supervisor view
    ' If the property is set to false, an agent view is provided
    Public Property SupervisorView As Boolean
        Get
            Return _SupervisorView
        End Get
        Set(value As Boolean)
            ' SetSupportedFields must run before CreateExpressionTable, because the table creates
            ' one column for each entry of SupportedFields.
            _SupervisorView = value
            SetSupportedFields()
            CreateExpressionTable()
        End Set
    End Property

    ''' <summary>
    ''' The contact for which an Viewpartner is wanted
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CurrentConversation As Struct_Conversation
        Get
            Return _currentConversation
        End Get
        Set(value As Struct_Conversation)
            ' Storing Nothing also drops callTransferDestination, so a half-finished direct
            ' transfer no longer limits which agents are offered for the next conversation.
            _currentConversation = value
            If CurrentConversation Is Nothing Then
                callTransferDestination = Nothing
                Exit Property
            End If
            ' Refreshes only the row of the agent owning the conversation; if that agent is
            ' Nothing, UpdateView receives Nothing.
            UpdateView(value?.Agent?.ID)
        End Set
    End Property
    Private _currentConversation As Struct_Conversation

    ''' <summary>
    ''' Is set to true, if tis view is used an an integrated part of the works council mode.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property WorksCouncilMode As Boolean

    Public Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())

    Private Sub _API_my_ConversationStateChanged(sender As Object, e As ConversationStateChangedEventArgs) Handles _API.my_ConversationStateChanged
        ' Runs on a thread-pool task so the API event returns at once; nothing awaits the task,
        ' which is why every exception is caught and traced inside it.
        Dim scheduler As Task = Task.Factory.StartNew(
            Sub()
                Try
                    ' Filters on Login and writes True back to each matching agent; agents that
                    ' are not logged in are left untouched.
                    For Each loggedAgent In API.Agents.Where(
                        Function(AG)
                            Return AG.Login
                        End Function)

                        loggedAgent.Login = True
                    Next
                    If Not e.Conversation Is Nothing AndAlso Not e.Conversation.Agent Is Nothing Then UpdateView(e.Conversation.Agent.ID.ToString())

                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Fills the unbound icon column. ListSourceRowIndex addresses ExpressionTable rows directly,
    ''' and the row's ID resolves the agent. In list mode the icon is the agent's own bitmap; in
    ''' transfer mode it combines the conversation channel with getTransferState, e.g. a phone call
    ''' and an idle qualified agent give the PhoneCall/DirectTransfer bitmap. The own agent,
    ''' unresolved IDs and a missing conversation get the Undefined/Undefined bitmap.
    ''' </summary>
    Public Sub ListViewControl_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles ListViewControl.CustomUnboundColumnData
        Try
            Dim usr As DisplayAgent = API.Agents.TryGetValue(ExpressionTable.Rows(e.ListSourceRowIndex).Item("ID"))
            If Not ForTransferOnly Then
                e.Value = IconManager.GetBitmap(usr)
            Else

                If Not usr Is Nothing AndAlso usr <> API.Agent Then
                    If Not CurrentConversation Is Nothing AndAlso _forTransferOnly Then
                        Dim TF_state As ChannelTransferResult = getTransferState(usr)
                        e.Value = IconManager.GetBitmap(ContactChannel, TF_state)
                    Else
                        e.Value = IconManager.GetBitmap(ChannelType.Undefined, ChannelTransferResult.Undefined)
                    End If
                Else
                    e.Value = IconManager.GetBitmap(ChannelType.Undefined, ChannelTransferResult.Undefined)
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListViewControl_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles ListViewControl.CustomDrawCell
        Try
            ' DateTime cells of any column are shown through the localizer instead of the grid's
            ' default format.
            If TypeOf e.CellValue Is DateTime Then
                e.DisplayText = Localization.Localizer.Localize(CType(e.CellValue, DateTime))
            ElseIf e.Column.FieldName = "ActivityType" Then
                Dim rowindex As Integer = ListViewControl.GetDataSourceRowIndex(e.RowHandle)
                Dim ag As DisplayAgent = API.Agents.TryGetValue(ExpressionTable.Rows(rowindex).Item("ID"))
                ' With ActivityType Nothing the comparison yields Nothing, which If treats as
                ' False, so only agents with a negative activity ID get the localized
                ' SpecialActivity name; positive IDs keep the grid's text.
                If ag.ActivityType?.ID < 0 Then
                    Dim siv As SpecialActivity = CType(ag.ActivityType.ID, SpecialActivity)
                    e.DisplayText = Localization.Localizer.Localize(siv)
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ListView_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles ListViewControl.PopupMenuShowing

        Try
            ' Select row that was right-clicked
            ListViewControl.SelectRow(e.HitInfo.RowHandle)
            ' Only a supervisor in list mode replaces the menu; in every other case the grid's
            ' default menu is shown unchanged.
            If (API.Agent.EffectiveAgentProfile.IsSupervisor) AndAlso Not ForTransferOnly Then
                Dim view As GridView = CType(sender, GridView)
                Dim info As GridHitInfo = view.CalcHitInfo(e.Point)
                If info.InRow Then
                    ' Clearing happens before the agent is resolved, so a click on the own row or
                    ' an unresolvable row ends with an empty menu.
                    e.Menu.Items.Clear()
                    Dim usr As Struct_Agent = Nothing
                    Try
                        ' GetDataSourceRowIndex converts the visual row handle, which differs from
                        ' the source index once the grid is sorted or grouped; a failed lookup
                        ' just leaves usr Nothing.
                        usr = API.Agents.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(info.RowHandle)).Item("ID"))
                    Catch
                    End Try
                    If usr Is Nothing OrElse usr.ID = API.Agent.ID Then
                        Exit Try
                    End If
                    Dim mnuItem As DXMenuItem

                    ' Each toggle item is labelled from the clicked agent's current state, and the
                    ' red icon marks the release variant. The handlers negate each selected
                    ' agent's own state, so with a mixed selection agents in wrapup are released
                    ' while the others enter it.
                    If usr.Wrapup = False Then
                        mnuItem = New DXMenuItem(Localization.Localizer.Localize("ActivateWrapup"), AddressOf WrapupChange_Clicked)
                        mnuItem.Image = IconManager.GetImage(ControlTypes.Wrapup)
                        mnuItem.Tag = usr
                        e.Menu.Items.Add(mnuItem)
                    Else
                        mnuItem = New DXMenuItem(Localization.Localizer.Localize("ReleaseWrapup"), AddressOf WrapupChange_Clicked)
                        mnuItem.Image = IconManager.GetImage(ControlTypes.Wrapup, ControlState.RED)
                        mnuItem.Tag = usr
                        e.Menu.Items.Add(mnuItem)
                    End If

                    If usr.Activity = False Then
                        mnuItem = New DXMenuItem(Localization.Localizer.Localize("ActivateActivity"), AddressOf ActivityChange_Clicked)
                        mnuItem.Image = IconManager.GetImage(ControlTypes.Activity)
                        mnuItem.Tag = usr
                        e.Menu.Items.Add(mnuItem)
                    Else
                        mnuItem = New DXMenuItem(Localization.Localizer.Localize("ReleaseActivity"), AddressOf ActivityChange_Clicked)
                        mnuItem.Image = IconManager.GetImage(ControlTypes.Activity, ControlState.RED)
                        mnuItem.Tag = usr
                        e.Menu.Items.Add(mnuItem)
                    End If
                    ' Logoff is offered only while the clicked agent holds no channel; this
                    ' condition is not checked again for the other selected rows.
                    If usr.TotalNumberOfChannels = 0 Then
                        mnuItem = New DXMenuItem(Localization.Localizer.Localize("Logoff"), AddressOf Logoff_Clicked)
                        mnuItem.Image = IconManager.GetImage(ControlTypes.Logoff)
                        mnuItem.Tag = usr
                        e.Menu.Items.Add(mnuItem)
                    End If

                    ' E-mail supervision can be switched only for agents whose effective profile
                    ' is not a supervisor.
                    If usr.EffectiveAgentProfile.IsSupervisor = False Then
                        If usr.EffectiveAgentProfile.IsEMailSupervised Then
                            mnuItem = New DXMenuItem(Localization.Localizer.Localize("SuperviseOff"), AddressOf IsSupervised_Clicked)
                            mnuItem.Image = IconManager.GetImage(ControlTypes.SwitchDialogMode, ControlState.RED)
                            mnuItem.Tag = usr
                            e.Menu.Items.Add(mnuItem)
                        ElseIf usr.EffectiveAgentProfile.IsSupervisor = False Then
                            mnuItem = New DXMenuItem(Localization.Localizer.Localize("SuperviseOn"), AddressOf IsSupervised_Clicked)
                            mnuItem.Image = IconManager.GetImage(ControlTypes.SwitchDialogMode)
                            mnuItem.Tag = usr
                            e.Menu.Items.Add(mnuItem)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends one wrapup message per selected row with the inverted current wrapup flag. Nothing
    ''' here changes the row; it refreshes through Agent_StateChanged when AgentWrapupChanged is
    ''' raised. The catch encloses the loop, so an unresolved ID giving Nothing stops the messages
    ''' for all rows after it.
    ''' </summary>
    Private Sub WrapupChange_Clicked(sender As Object, e As EventArgs)
        Try
            For Each row In ListViewControl.GetSelectedRows
                Dim usr As Struct_Agent = API.Agents.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(row)).Item("ID"))
                API.SendMessage(New MSG_Agent_Wrapup With {
                    .AgentID = usr.ID,
                    .WrapupState = Not usr.Wrapup
                    })
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as WrapupChange_Clicked for the activity flag: one message per selected row
    ''' carrying the inverted state, stopped at the first failing row.
    ''' </summary>
    Private Sub ActivityChange_Clicked(sender As Object, e As EventArgs)
        Try
            For Each row In ListViewControl.GetSelectedRows
                Dim usr As Struct_Agent = API.Agents.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(row)).Item("ID"))
                API.SendMessage(New MSG_Agent_Activity With {
                .AgentID = usr.ID,
                .ActivityState = Not usr.Activity
                })
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Logs off every selected agent, marking the supervisor as the activator and leaving the
    ''' reason NotSet; the zero-channel condition from the menu was checked only for the
    ''' right-clicked agent.
    ''' </summary>
    Private Sub Logoff_Clicked(sender As Object, e As EventArgs)
        Try
            For Each row In ListViewControl.GetSelectedRows
                Dim usr As Struct_Agent = API.Agents.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(row)).Item("ID"))
                API.SendMessage(New MSG_Agent_Logoff With {
                    .AgentID = usr.ID,
                    .Activator = ActionActivator.BySuperVisor,
                    .Reason = wellevex.UnregisterReason.NotSet
                    })
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Inverts IsEMailSupervised for each selected agent; the coral row colour in ListView_RowStyle
    ''' follows once AgentIsEMailSupervisedChanged arrives.
    ''' </summary>
    Private Sub IsSupervised_Clicked(sender As Object, e As EventArgs)
        Try
            For Each row In ListViewControl.GetSelectedRows
                Dim usr As Struct_Agent = API.Agents.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(row)).Item("ID"))
                API.SendMessage(New MSG_Agent_Set_IsEMailSupervised With {
                    .AgentID = usr.ID,
                    .IsEMailSupervised = Not usr.EffectiveAgentProfile.IsEMailSupervised
                    })
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary> Returns the Channel of the Contact </summary>
    Private ReadOnly Property ContactChannel As ChannelType
        Get
            ' Without a conversation the property access throws; the exception is traced and
            ' Undefined is returned instead.
            Try : Return CurrentConversation.ChannelType : Catch ex As Exception : Trace.Error(ex) : End Try
            Return ChannelType.Undefined
        End Get
    End Property

    ''' <summary>
    ''' Target of a direct call transfer started in ListView_RowCellClick. While set,
    ''' getTransferState offers only this agent, as DirectTransferFinalizer; MyLineState_Changed and
    ''' clearing CurrentConversation reset it.
    ''' </summary>
    Private callTransferDestination As DisplayAgent = Nothing
    ''' <summary>
    ''' Checks run in a fixed order and the first match wins: transfer mode and conversation, an
    ''' ongoing direct transfer, target login and identity, conversation state, skill and language
    ''' qualification, then channel-specific rules. Example: an accepted call, a logged-in qualified
    ''' agent without activity or wrapup and with line state Inactive yields DirectTransfer; the
    ''' same agent in wrapup yields PrivateQueueTransfer only when a routing target exists.
    ''' </summary>
    Private Function getTransferState(ToAgent As DisplayAgent) As ChannelTransferResult
        Try
            ' the technique differs between a "CallTransfer" and "Private Queuing"
            ' non active calls can only be transferred privately queued
            ' Active calls can only be transferred by a call transfer if the destination agent has  a call and log on state = OK channel state =idle
            ' If the agent is available for being called, the Calltransfer will be done.
            ' If the transfer of the current call is already started, the return value shall enable to  finalize the call  transfer
            ' In all other cases, a private queuing should be done
            If CurrentConversation Is Nothing OrElse Not _forTransferOnly Then Return ChannelTransferResult.NoTransferPossible   ' Transfer is not enabled

            If Not callTransferDestination Is Nothing Then
                ' Reference comparison: only the very DisplayAgent instance recorded for the
                ' started transfer may finalize it.
                If ToAgent Is callTransferDestination Then Return ChannelTransferResult.DirectTransferFinalizer
                Return ChannelTransferResult.NoTransferPossible 'An Transfer is already in progress
            End If

            If ToAgent Is Nothing OrElse ToAgent.Login = False Then Return ChannelTransferResult.NoTransferPossible 'Agent is not logged on 

            If ToAgent = API.Agent Then Return ChannelTransferResult.NoTransferPossible

            ' Only held or accepted conversations can be handed over; ringing or finished ones
            ' rate every agent as NoTransferPossible.
            If CurrentConversation Is Nothing OrElse Not (CurrentConversation.State = ConversationState.OnHold OrElse CurrentConversation.State = ConversationState.Accepted) Then Return ChannelTransferResult.NoTransferPossible
            ' Qualification is checked against the ACD when one is set, otherwise against the
            ' campaign; a qualified conversation with neither passes without any check.
            If CurrentConversation.IsQualified Then
                If Not CurrentConversation.ACD Is Nothing Then

                    If Not ToAgent.HasSkillAndLanguageQualification(CurrentConversation.ACD.ID, CurrentConversation.LanguageID, CurrentConversation.ACD.EscalationConfiguration.MinSkillQualification, CurrentConversation.ACD.EscalationConfiguration.MinLanguageQualification, CurrentConversation.SkillQualificationType) Then
                        Return ChannelTransferResult.NoTransferPossible
                    End If

                Else
                    If Not CurrentConversation.Campaign Is Nothing Then
                        If Not ToAgent.HasSkillAndLanguageQualification(CurrentConversation.Campaign.ID, CurrentConversation.LanguageID, CurrentConversation.Campaign.EscalationConfiguration.MinSkillQualification, CurrentConversation.Campaign.EscalationConfiguration.MinLanguageQualification, CurrentConversation.SkillQualificationType) Then
                            Return ChannelTransferResult.NoTransferPossible
                        End If
                    End If
                End If
            End If

            If CurrentConversation.IsCall Then

                ' A blocking activity type wins over everything else, so such an agent is not
                ' offered even for private queuing.
                If ToAgent.Activity AndAlso Not ToAgent.ActivityType Is Nothing AndAlso NoTransferPossibleStates.Contains(ToAgent.ActivityType.ID) Then Return ChannelTransferResult.NoTransferPossible
                If ToAgent.Wrapup Or ToAgent.Activity Then
                    Dim SL As Struct_Skill = Nothing
                    ' SL stays Nothing when the conversation has neither ACD nor campaign, and the
                    ' target lookup then runs with Nothing as skill.
                    If Not CurrentConversation.ACD Is Nothing Then SL = API.Skills.TryGetValue(CurrentConversation.ACD.ID) Else If Not CurrentConversation.Campaign Is Nothing Then SL = API.Skills.TryGetValue(CurrentConversation.Campaign.ID)
                    ' A busy agent can only get the call through private queuing, which needs a
                    ' PBX target for the conversation's PBX offset, skill and language; an empty
                    ' target means no transfer.
                    If Not String.IsNullOrEmpty(API.SkillLanguageTargets.Item(CurrentConversation.PBXOffset, SL, CurrentConversation.Language)) Then
                        Return ChannelTransferResult.PrivateQueueTransfer
                    Else
                        Return ChannelTransferResult.NoTransferPossible
                    End If
                End If

                If ToAgent.EffectiveLineState = ChannelState.Inactive Then Return ChannelTransferResult.DirectTransfer  'Agent not in call

                ' Connecting or Alerting means a transfer to this agent is already ringing, so
                ' finalizing is offered even if callTransferDestination was reset.
                If (ToAgent.EffectiveLineState = ChannelState.Connecting) Or ToAgent.EffectiveLineState = ChannelState.Alerting Then Return ChannelTransferResult.DirectTransferFinalizer  ' A transfer to this Agent is already in progress

            Else
                ' Non-call conversations need no free line: blocked activity types refuse, wrapup
                ' or activity queue privately, any other agent is rated DirectTransfer.
                If ToAgent.Activity AndAlso Not ToAgent.ActivityType Is Nothing AndAlso NoTransferPossibleStates.Contains(ToAgent.ActivityType.ID) Then Return ChannelTransferResult.NoTransferPossible
                If ToAgent.Wrapup Or ToAgent.Activity Then Return ChannelTransferResult.PrivateQueueTransfer
                Return ChannelTransferResult.DirectTransfer 'Agent currently not active
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

        ' Reached after exceptions and for call targets whose line is in any other state, e.g.
        ' Active, so an agent already talking is not offered.
        Return ChannelTransferResult.NoTransferPossible
    End Function

    Private Sub ListView_RowStyle(sender As Object, e As RowStyleEventArgs) Handles ListViewControl.RowStyle
        Try
            ' Negative handles belong to group and other non-data rows, which have no agent and
            ' keep their appearance.
            If e.RowHandle < 0 Then Exit Sub
            Dim usr As DisplayAgent = Nothing
            Try
                usr = API.Agents.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(e.RowHandle)).Item("ID"))
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            ' The own agent is drawn bold in the focused-cell colour so it stands out from the
            ' colleagues.
            If (Not usr Is Nothing) AndAlso usr = API.Agent Then
                ' Instruct the appearance object to use the options of the object specified below
                e.Appearance.ForeColor = ListViewControl.Appearance.FocusedCell.ForeColor
                e.Appearance.Font = New Drawing.Font(e.Appearance.Font.FontFamily, e.Appearance.Font.SizeInPoints, FontStyle.Bold)
                e.Appearance.Options.UseForeColor = True
                e.Appearance.Options.UseTextOptions = True
            Else
                If Not usr Is Nothing Then
                    ' Agents inside the local responsibility filter get the default look; others
                    ' and unresolved rows are drawn italic in the focused-cell colour.
                    If usr.MatchesLocalResponsibilityFilter Then
                        e.Appearance.Reset()
                        ' Instruct the appearance object not to use the options of the object specified below
                        e.Appearance.Options.UseForeColor = False
                        e.Appearance.Options.UseTextOptions = False
                    Else
                        ' Instruct the appearance object to use the options of the object specified below
                        e.Appearance.ForeColor = ListViewControl.Appearance.FocusedCell.ForeColor
                        e.Appearance.Font = New Drawing.Font(e.Appearance.Font.FontFamily, e.Appearance.Font.SizeInPoints, FontStyle.Italic)
                        e.Appearance.Options.UseForeColor = True
                        e.Appearance.Options.UseTextOptions = True
                    End If
                    ' Only a supervisor sees which agents are e-mail supervised, marked by a coral
                    ' background that overrides the other styling.
                    If API.Agent.EffectiveAgentProfile.IsSupervisor AndAlso usr.EffectiveAgentProfile.IsEMailSupervised Then
                        e.Appearance.BackColor = Drawing.Color.Coral
                        e.Appearance.Options.UseBackColor = True
                    End If
                Else
                    ' Instruct the appearance object to use the options of the object specified below
                    e.Appearance.ForeColor = ListViewControl.Appearance.FocusedCell.ForeColor
                    e.Appearance.Font = New Drawing.Font(e.Appearance.Font.FontFamily, e.Appearance.Font.SizeInPoints, FontStyle.Italic)
                    e.Appearance.Options.UseForeColor = True
                    e.Appearance.Options.UseTextOptions = True
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only active in transfer mode and only for other agents' rows; the action follows
    ''' getTransferState, and NoTransferPossible has no case, so such clicks do nothing.
    ''' </summary>
    Private Sub ListView_RowCellClick(sender As Object, e As RowCellClickEventArgs) Handles ListViewControl.RowCellClick
        Try
            If e.RowHandle < 0 Then Exit Sub
            If ForTransferOnly Then
                Dim usr As DisplayAgent = Nothing
                Try
                    usr = API.Agents.TryGetValue(ExpressionTable.Rows(ListViewControl.GetDataSourceRowIndex(e.RowHandle)).Item("ID"))
                Catch
                End Try

                If usr IsNot Nothing Then
                    If Not usr.ID = API.Agent.ID Then
                        Select Case getTransferState(usr)
                            Case ChannelTransferResult.DirectTransfer
                                Dim cA As New AgentConversationTransferEventArgs With {.Agent = usr, .GUID = CurrentConversation.ID}
                                ' A DirectTransfer rating leads to a real call transfer only for
                                ' phone calls; other channels are handed over through private
                                ' queuing.
                                If CurrentConversation.ChannelType = ChannelType.PhoneCall Then
                                    OnDirectTransferTo(Me, cA)
                                    ' Set after dialing so that, until the own line state changes,
                                    ' all other agents rate NoTransferPossible and only this one
                                    ' offers the finalizer.
                                    callTransferDestination = usr
                                Else
                                    OnQueuedTransferTo(Me, cA)
                                End If

                            Case ChannelTransferResult.DirectTransferFinalizer
                                Dim cA As New AgentConversationTransferEventArgs With {.Agent = usr, .GUID = CurrentConversation.ID}
                                ' Completes the transfer started earlier by joining the held line
                                ' with the new line to the target.
                                OnDirectTransferToFinalize(Me, cA)
                            Case ChannelTransferResult.PrivateQueueTransfer
                                Dim cA As New AgentConversationTransferEventArgs With {.Agent = usr, .GUID = CurrentConversation.ID}
                                OnQueuedTransferTo(Me, cA)
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub OnDirectTransferTo(sender As Object, e As AgentConversationTransferEventArgs)
        Try
            Trace.Info("Try direct Transfer of current call to ", e.Agent.Name)
            ' Dials the target's extension as a second line and announces it through
            ' Raise_LineCreated.
            Dim line As BasePhoneManagerLine = API.PhoneManager.DialTo(e.Agent.Extension)
            API.PhoneManager.Raise_LineCreated(line)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub OnDirectTransferToFinalize(sender As Object, e As AgentConversationTransferEventArgs)
        Try
            Trace.Info("Try direct Transfer of current call to ", e.Agent.Name, " finalize.")


            ' The held line is the original conversation, the Connecting or Active line the dial
            ' to the target; with several matches the first in PhoneLines order is used.
            Dim ConfLine As wellevex.PhoneManager.BasePhoneManagerLine = API.PhoneManager.PhoneLines.Values.FirstOrDefault(
                Function(Line)
                    Return Line.ChannelState = ChannelState.ConferenceOnHold
                End Function)

            Dim ActiveLine As wellevex.PhoneManager.BasePhoneManagerLine = API.PhoneManager.PhoneLines.Values.FirstOrDefault(
                Function(Line)
                    Return Line.ChannelState = ChannelState.Connecting Or Line.ChannelState = ChannelState.Active
                End Function)
            ' Both lines must exist; otherwise only an error naming both is traced and no transfer
            ' is attempted.
            If Not ConfLine Is Nothing AndAlso Not ActiveLine Is Nothing Then
                API.PhoneManager.Transfer(ConfLine.ID, ActiveLine.ID)
            Else
                Trace.Error("Direct transfer try failed. HoldLine: ", ConfLine, " ; ActiveLine: ", ActiveLine)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Private Sub OnQueuedTransferTo(sender As Object, e As AgentConversationTransferEventArgs)
        Try
            ' Looks the conversation up by ID in API.Conversations and handles only the first
            ' match; an unknown ID sends nothing.
            For Each cs As Struct_Conversation In API.Conversations
                If Not cs Is Nothing AndAlso cs.ID = e.GUID Then
                    Trace.Info("Try queued Transfer of current call to ", e.Agent.Name)
                    Dim msg As New MSG_Agent_QueueConversationPrivate
                    With msg
                        .ChannelType = cs.ChannelType
                        .To = e.Agent.ID
                        .From = API.Agent.ID
                        .ConversationID = cs.ID
                        If Not cs.Language Is Nothing Then .ToLanguage = cs.Language
                        ' Skill and PBX target depend on the conversation type. Example: a
                        ' predictive dialer call of a campaign takes the skill from the campaign
                        ' ID, then the target from the PBX offset, that skill and the language;
                        ' without campaign the ACD is used, and without either ToSkill keeps its
                        ' default for the lookup.
                        Select Case cs.ConversationType
                            Case ConversationType.PredictiveDialer,
                                ConversationType.PreviewDialer,
                                ConversationType.OutboundPredictiveFixedNumber
                                ' If the Conversation is portion of an Campaign do the Routing to the Campaign 
                                If Not cs Is Nothing AndAlso Not cs.Campaign Is Nothing Then
                                    .ToSkill = API.Skills.TryGetValue(cs.Campaign.ID)
                                ElseIf Not cs Is Nothing AndAlso Not cs.ACD Is Nothing Then
                                    .ToSkill = API.Skills.TryGetValue(cs.ACD.ID)
                                End If
                                .Target = API.SkillLanguageTargets.Item(cs.PBXOffset, .ToSkill, .ToLanguage)
                            ' A target is looked up only when the conversation has a recipient;
                            ' the ACD skill is then assigned again independent of the recipient.
                            Case ConversationType.InboundFixedNumber, ConversationType.Callback
                                If Not cs Is Nothing AndAlso Not String.IsNullOrEmpty(cs.Recipient) Then
                                    If Not cs.ACD Is Nothing Then .ToSkill = API.Skills.TryGetValue(cs.ACD.ID)
                                    .Target = API.SkillLanguageTargets.Item(cs.PBXOffset, .ToSkill, .ToLanguage)
                                End If
                                ' If the Conversation is portion of an ACD do the Routing to the ACD 
                                If Not cs Is Nothing AndAlso Not cs.ACD Is Nothing Then .ToSkill = API.Skills.TryGetValue(cs.ACD.ID)
                            Case ConversationType.OutboundCall, ConversationType.OutboundCallback,
                                ConversationType.OutboundFixedNumber
                                If Not cs Is Nothing AndAlso Not cs.ACD Is Nothing Then .ToSkill = API.Skills.TryGetValue(cs.ACD.ID)
                                .Target = API.SkillLanguageTargets.Item(cs.PBXOffset, .ToSkill, .ToLanguage)
                            ' Internal calls are queued directly to their recipient rather than to
                            ' a skill/language target.
                            Case ConversationType.InternalCall
                                If Not cs Is Nothing AndAlso Not String.IsNullOrEmpty(cs.Recipient) Then .Target = cs.Recipient
                                If Not cs Is Nothing AndAlso Not cs.ACD Is Nothing Then .ToSkill = API.Skills.TryGetValue(cs.ACD.ID)
                            Case ConversationType.InboundFax, ConversationType.InboundEMail,
                                ConversationType.OutboundEMail, ConversationType.InternalEMail
                                RaiseEvent OnEMailTransfer(Me, New EventArgs)
                                If Not cs Is Nothing AndAlso Not cs.ACD Is Nothing Then .ToSkill = API.Skills.TryGetValue(cs.ACD.ID)
                                ' When a commented copy of the message is stored for this
                                ' conversation's GUID, its bytes and comments travel with the
                                ' queuing message.
                                If API.CommentedCorrespondingMimeMessages.ContainsKey(cs.GUID) Then
                                    .Data = API.CommentedCorrespondingMimeMessages(cs.GUID).ToByteArray()
                                    .Comments = API.CommentedCorrespondingMimeMessages(cs.GUID).Comments
                                End If
                            Case Else
                                If Not cs Is Nothing AndAlso Not cs.ACD Is Nothing Then .ToSkill = API.Skills.TryGetValue(cs.ACD.ID)
                        End Select
                        ' Calls are queued only with a non-empty PBX target and otherwise just
                        ' traced; all other channels are sent without that requirement.
                        If Not cs Is Nothing AndAlso cs.IsCall Then
                            If Not String.IsNullOrEmpty(.Target) Then
                                Trace.Info("Private queuing to Agent ", e.Agent.Name, " on Target ", .Target)
                                API.SendSingleMessage(msg)
                            Else
                                Trace.Info("No Target given, Private queuing not possible. Is CalledNumber set in PBX Script?")
                            End If
                        Else
                            Trace.Info("Private queuing to Agent ", e.Agent.Name)
                            API.SendSingleMessage(msg)
                        End If
                    End With
                    Exit For
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every agent-related API event ends here and refreshes the affected agent's row through
    ''' UpdateView.
    ''' </summary>
    Private Sub Agent_StateChanged(sender As Object, e As AgentEventArgs) Handles _API.AgentActivityChanged, _API.AgentChannelAdded, _API.AgentChannelRemoved, _API.AgentChannelStateChanged,
       _API.AgentConfigChanged, _API.AgentConfigChanged, _API.AgentCTIStateChanged, _API.AgentLoggedOff, _API.AgentLoggedOn, _API.AgentMicrophoneMuteChanged, _API.AgentPBXChanged,
       _API.AgentPBXLoginModeChanged, _API.AgentWrapupChanged, _API.AgentWrapupDurationReceived, _API.AgentWrapupTerminated, _API.AgentLineStateChanged, _API.AgentIsEMailSupervisedChanged,
        _API.my_VisibilityChanged, _API.my_ResponsabilityChanged, _API.my_AgentIdleChanged
        UpdateView(e.Agent?.ID.ToString())
    End Sub

    Private Sub MyLineState_Changed(sender As Object, e As AgentEventArgs) Handles _API.my_AgentLineStateChanged
        ' If channelstate=8 the transfer is complete. So the next user can be selected
        If e.Agent.EffectiveLineState = ChannelState.Connecting Then
            ' Clearing the destination lets getTransferState offer all qualified agents again for
            ' the next transfer.
            callTransferDestination = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Supervisor view offers more columns, including memberships per channel and device data; the
    ''' default set is a subset of the supported set.
    ''' </summary>
    Public Overrides Sub SetSupportedFields()

        If _SupervisorView Then
            SupportedFields = New String() {"ID", "Name", "EffectiveState", "Activity", "ActivityType",
                                            "IsSupervisor", "Login", "Wrapup", "WrapupTillTimeSpan", "UnavailableForPhoneCallTimeSpan", "ActivityTimeSpan",
                                            "ACDMembership", "ACDCallMembership", "ACDFaxMembership", "ACDEMailMembership", "CampaignMembership",
                                            "PredictiveCampaignMembership", "PreviewCampaignMembership",
                                            "LanguageMembership", "LastStateChangeTimeSpan",
                                            "LoginTime", "LoginTimeSpan", "LoggedOnPBX",
                                            "LoginDeviceIPAddress", "MissedContacts", "RejectedContacts",
                                            "MicrophoneMuted", "CTIState", "PBXLoginMode", "IsEMailSupervised",
                                            "SuppressOutgoingNumber", "Idle", "IdleDuration"}
            DefaultFields = New String() {"ID", "Name", "EffectiveState", "Activity", "Wrapup", "Idle",
                                          "ACDMembership", "CampaignMembership", "LanguageMembership",
                                          "MissedContacts", "RejectedContacts", "MicrophoneMuted", "CTIState",
                                          "LoginDeviceIPAddress"}
        Else
            SupportedFields = New String() {"ID", "Name", "EffectiveState", "Activity", "ActivityType",
                                            "IsSupervisor", "Login", "Wrapup", "WrapupTillTimeSpan", "Idle", "IdleDuration", "UnavailableForPhoneCallTimeSpan", "ActivityTimeSpan",
                                            "ACDMembership", "CampaignMembership", "LanguageMembership",
                                            "LastStateChangeTimeSpan", "LoginTime", "LoginTimeSpan", "MicrophoneMuted", "CTIState", "PBXLoginMode"}

            DefaultFields = New String() {"ID", "Name", "EffectiveState", "Activity", "Wrapup", "Idle", "ACDMembership", "CampaignMembership", "LanguageMembership"}
        End If

        ' Add Channelstates as properties of this object

        Dim tCap As List(Of String) = SupportedFields.ToList()

        ' Appends one "<member>State" field per ChannelType member, e.g. PhoneCall gives
        ' "PhoneCallState"; the member with value 0 is skipped.
        For Each Channel As ChannelType In [Enum].GetValues(GetType(ChannelType))
            If Not CInt(Channel) = Nothing Then tCap.Add(Channel.ToString & "State")
        Next

        SupportedFields = tCap.ToArray()
    End Sub

    Public Overrides Sub CreateExpressionTable()
        Try
            If Not API Is Nothing Then

                ' Grid work is marshalled to the UI thread; columns and data source are cleared
                ' before the table is replaced so the grid never binds to a half-built table.
                InvokeIfRequired(Sub()
                                     Try
                                         ListViewControl.Columns.Clear()
                                         ListViewGrid.DataSource = Nothing
                                         ExpressionTable = New ExpressionTable(Of DisplayAgent)(
                                             New Dictionary(Of String, Object),
                                             New ValueEnumerable(Of DisplayAgent)(API.Agents),
                                             Function(Agent)
                                                 ' Only logged-in agents that pass the local
                                                 ' visibility filter become rows; other agents in
                                                 ' API.Agents are left out.
                                                 Return Agent.Login AndAlso Agent.MatchesLocalVisibilityFilter
                                             End Function,
                                             MyReferenceName)
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)

                ExpressionTable.Control = Me
                For Each fld As String In SupportedFields
                    ' These two flags live on the effective agent profile, so their columns read a
                    ' nested property path instead of a direct one.
                    If fld = "IsEMailSupervised" OrElse fld = "IsSupervisor" Then
                        ExpressionTable.AddColumn(fld, "EffectiveAgentProfile." & fld)
                    Else
                        ExpressionTable.AddColumn(fld, fld)
                    End If
                Next
                ' Compiling after all columns are added and binding only afterwards lets the grid
                ' see the complete column set at once. A failure while creating the table is only
                ' traced, so these steps then work on whatever ExpressionTable holds.
                ExpressionTable.Compile()
                InvokeIfRequired(Sub()
                                     Try
                                         ListViewGrid.DataSource = ExpressionTable
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
