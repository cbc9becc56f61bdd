' Shows, for the agent's own connected or on-hold conversation, a grid of skill tiles that the
' conversation can be transferred to, and sends the transfer request when a tile is clicked.
' Setting API hooks conversation and target events, and setting CurrentConversation picks the
' panel that holds the tiles. UpdateSwitchBoard is the single rebuild path: conversation changes,
' API events, resizing and visibility changes all lead to it. It builds a skill/language table,
' from all public skills and languages or from the configured targets depending on the channel,
' and then places one SwitchBoardItemControl per skill. ResetItems throws away every panel and
' tile so that the next rebuild starts empty.
Option Explicit On
Option Strict On

Imports VellaTo
Imports wellevex.Tracing
Imports DevExpress.XtraEditors
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions

Friend Class SwitchBoardControl
    ''' <summary>
    ''' Trace sink for the errors and verbose output of every handler below; each handler catches
    ''' its own exceptions and logs them here.
    ''' </summary>
    Private Trace As New Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch,
               wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetCallingAssembly))

#Region "Properties"
    ''' <summary>
    ''' Declared WithEvents, so the Handles clauses further down follow whatever value is stored
    ''' here; the setter only has to manage the handlers it adds by hand.
    ''' </summary>
    Private WithEvents _API As AgentAPI

    ''' <summary>
    ''' Hidden from the property grid and never serialized into designer code, so it has to be
    ''' assigned at run time.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(value As AgentAPI)
            ' The old API is read through the property before _API is overwritten at the end, so
            ' its handlers are removed first. Assigning the same instance again removes and then
            ' re-adds them, which leaves one subscription each.
            If value IsNot Nothing Then
                If API IsNot Nothing Then
                    RemoveHandler API.Conversations.ValueChanged, AddressOf ContactStateChanged
                    RemoveHandler API.Conversations.ValueAdded, AddressOf ContactStateChanged
                    RemoveHandler API.Conversations.ValueRemoved, AddressOf ContactStateChanged
                    RemoveHandler API.my_AgentSkillLanguageTargetsChanged, AddressOf ResetItems
                End If
                AddHandler value.Conversations.ValueChanged, AddressOf ContactStateChanged
                AddHandler value.Conversations.ValueAdded, AddressOf ContactStateChanged
                AddHandler value.Conversations.ValueRemoved, AddressOf ContactStateChanged
                AddHandler value.my_AgentSkillLanguageTargetsChanged, AddressOf ResetItems
            Else
                ' With Nothing, only the handlers on the old API are removed; clearing _API then
                ' also detaches the WithEvents handlers.
                If API IsNot Nothing Then
                    RemoveHandler API.Conversations.ValueChanged, AddressOf ContactStateChanged
                    RemoveHandler API.Conversations.ValueAdded, AddressOf ContactStateChanged
                    RemoveHandler API.Conversations.ValueRemoved, AddressOf ContactStateChanged
                    RemoveHandler API.my_AgentSkillLanguageTargetsChanged, AddressOf ResetItems
                End If
            End If
            _API = value
        End Set
    End Property


    ''' <summary>
    ''' Snapshot of the conversation the board is built for; the matrix builders read its
    ''' SkillQualificationType and PBXOffset.
    ''' </summary>
    Private _currentConversation As GeneralDefinitions.Struct_Conversation

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property CurrentConversation As GeneralDefinitions.Struct_Conversation
        Get
            Return _currentConversation
        End Get
        Set(value As GeneralDefinitions.Struct_Conversation)
            ' The field is stored before the UI-thread part runs, so the lambda and any later
            ' rebuild see the new value. The setter only chooses a panel and does not rebuild the
            ' tiles itself.
            _currentConversation = value
            Me.InvokeIfRequired(Sub()
                                    Try
                                        If CurrentConversation IsNot Nothing Then
                                            UsedPanel = GetContactSwitchPanel()
                                        End If
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property
#End Region

#Region "Functions"
    ''' <summary>
    ''' Builds the table for non-call channels: every pair of a public, non-deleted skill and a
    ''' public, non-deleted language. With 3 such skills and 2 such languages, up to 6 pairs are
    ''' checked. A pair is kept only if its skill has an ACD and some other logged-in agent meets
    ''' that ACD's minimum qualifications. Returns Nothing if anything throws.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Private Function CreatFullMatrix() As SkillLanguageTargetsClass.SkillLanguageTargets
        Try
            Dim SLT As New SkillLanguageTargetsClass.SkillLanguageTargets
            SLT = New SkillLanguageTargetsClass.SkillLanguageTargets

            For Each Skill As GeneralDefinitions.Struct_Skill In _API.Skills
                If Not Skill.IsPrivate And Not Skill.Deleted Then
                    For Each Language As GeneralDefinitions.Struct_Language In _API.Languages
                        If Not Language.IsPrivate And Not Language.Deleted Then
                            ' ACDs are keyed by the skill ID as a string; a skill without an ACD
                            ' has no qualification limits to test against, so its pairs are
                            ' skipped.
                            Dim ACD As VellaTo.GeneralDefinitions.Struct_ACD = API.ACDs.TryGetValue(Skill.ID.ToString)
                            If ACD Is Nothing Then Continue For
                            ' API.Agent itself is excluded, so a pair that only this agent could
                            ' serve is left off the board.
                            If API.Agents.Any(Function(AG) AG.Login AndAlso AG <> API.Agent AndAlso AG.HasSkillAndLanguageQualification(Skill.ID, Language.ID, ACD.EscalationConfiguration.MinLanguageQualification, ACD.EscalationConfiguration.MinSkillQualification, _currentConversation.SkillQualificationType)) Then
                                ' Entries built here carry an empty target, unlike those from
                                ' CreateSkillLanguageMatrix.
                                SLT.AddOrUpdate(CurrentConversation.PBXOffset, Skill, Language, String.Empty)
                            End If
                        End If
                    Next
                End If
            Next
            Return SLT
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the table for calls from the configured skill/language targets, keeping each entry's
    ''' target value. Only the language is filtered for private or deleted here; the skill filter is
    ''' applied later by the loop in UpdateSwitchBoard. The ACD and other-agent rules are the same
    ''' as in CreatFullMatrix.
    ''' </summary>
    Private Function CreateSkillLanguageMatrix() As SkillLanguageTargetsClass.SkillLanguageTargets
        Try
            Dim SLT As New SkillLanguageTargetsClass.SkillLanguageTargets
            For Each SL In _API.SkillLanguageTargets.Data
                Dim Skill = SL.Key.Skill
                Dim Language = SL.Key.Language
                If Not Language.IsPrivate And Not Language.Deleted Then
                    Dim ACD As VellaTo.GeneralDefinitions.Struct_ACD = API.ACDs.TryGetValue(Skill.ID.ToString)
                    If ACD Is Nothing Then Continue For
                    If API.Agents.Any(Function(AG) AG IsNot Nothing AndAlso AG.Login AndAlso AG <> API.Agent AndAlso AG.HasSkillAndLanguageQualification(Skill.ID, Language.ID, ACD.EscalationConfiguration.MinLanguageQualification, ACD.EscalationConfiguration.MinSkillQualification, _currentConversation.SkillQualificationType)) Then
                        SLT.AddOrUpdate(CurrentConversation.PBXOffset, Skill, Language, SL.Value)
                    End If
                End If
            Next
            Return SLT
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The checks run in this order and the first true flag wins, so a conversation flagged as both
    ''' call and e-mail counts as PhoneCall. No conversation, or no flag set, gives Undefined.
    ''' </summary>
    Private ReadOnly Property CurrentChannelType As GeneralEnums.ChannelType
        Get
            If CurrentConversation IsNot Nothing Then
                If CurrentConversation.IsCall Then Return GeneralEnums.ChannelType.PhoneCall
                If CurrentConversation.IsFax Then Return GeneralEnums.ChannelType.Fax
                If CurrentConversation.IsEmail Then Return GeneralEnums.ChannelType.eMail
                If CurrentConversation.IsWebChat Then Return GeneralEnums.ChannelType.Webchat
            End If
            Return GeneralEnums.ChannelType.Undefined
        End Get
    End Property

#End Region

#Region "Subs"
    ''' <summary>
    ''' The Agent argument is not read; any call simply triggers a full rebuild.
    ''' </summary>
    Public Sub UpdateSkillLanguage(Agent As GeneralDefinitions.Struct_Agent)
        UpdateSwitchBoard()
    End Sub

    Private Sub SwitchBoard_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        Try
            ' Clearing API first detaches every event source before the panels are released.
            ' Setting CurrentConversation to Nothing then skips the panel lookup in its setter.
            API = Nothing
            CurrentConversation = Nothing
            If _channelSwitchBoard IsNot Nothing Then
                _channelSwitchBoard.Clear()
                _channelSwitchBoard = Nothing
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared handler for target changes and for conversations that are no longer relevant. It
    ''' disposes every panel together with the tiles and tile handlers inside it, and empties the
    ''' dictionary. When a conversation is current, GetContactSwitchPanel then creates a fresh
    ''' panel.
    ''' </summary>
    Private Sub ResetItems(sender As Object, e As EventArgs)
        Try
            Me.InvokeIfRequired(Sub()
                                    Try
                                        If _channelSwitchBoard IsNot Nothing Then
                                            For Each P As DevExpress.XtraEditors.PanelControl In _channelSwitchBoard.Values
                                                P.Dispose()
                                            Next
                                            _channelSwitchBoard.Clear()
                                            ' The board of a current conversation goes on in a new panel.
                                            UsedPanel = If(CurrentConversation IsNot Nothing, GetContactSwitchPanel(), Nothing)
                                        End If
                                    Catch ex As Exception
                                        Trace.Error(ex)
                                    End Try
                                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Panels keyed by ChannelType name. GetContactSwitchPanel fills it and ResetItems empties it.
    ''' </summary>
    Private _channelSwitchBoard As New Dictionary(Of String, DevExpress.XtraEditors.PanelControl)
    ''' <summary>
    ''' The panel the tiles are placed in; UpdateSwitchBoard reads its width to work out the column
    ''' count.
    ''' </summary>
    Private UsedPanel As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' Fixed tile width in pixels; it also divides the panel width into columns.
    ''' </summary>
    Private SwitchboardItemWidth As Integer = 200
    ''' <summary>
    ''' Rebuilds the board on the UI thread. Without an API, targets, a conversation, or while the
    ''' control is hidden, every child control is hidden instead.
    ''' </summary>
    Private Sub UpdateSwitchBoard()
        Try
            If _API IsNot Nothing AndAlso _API.SkillLanguageTargets IsNot Nothing AndAlso _currentConversation IsNot Nothing AndAlso Me.Visible Then
                Me.InvokeIfRequired(Sub()
                                        Try
                                            ' Layout is suspended while tiles are moved; the
                                            ' Finally block below resumes it even when an
                                            ' exception is caught.
                                            SuspendLayout()
                                            ' Tiles are shown only while the conversation is
                                            ' Connected or OnHold and is assigned to this client's
                                            ' own agent object, compared by reference. In any
                                            ' other state the panel is hidden.
                                            If CurrentConversation IsNot Nothing AndAlso CurrentConversation.Agent IsNot Nothing AndAlso (CurrentConversation.State = GeneralEnums.ConversationState.Connected Or CurrentConversation.State = GeneralEnums.ConversationState.OnHold) AndAlso CurrentConversation.Agent Is _API.Agent Then
                                                ' Math.Round uses banker's rounding: 650/200 = 3.25
                                                ' gives 3 columns, 700/200 = 3.5 gives 4, and
                                                ' 100/200 = 0.5 gives 0. Math.Max then raises that
                                                ' to 1.
                                                Dim ColumnCount As Integer = CInt(Math.Round(CDbl(UsedPanel.Width) / CDbl(SwitchboardItemWidth)))
                                                ColumnCount = Math.Max(ColumnCount, 1)

                                                If UsedPanel IsNot Nothing Then
                                                    UsedPanel.AutoScroll = True
                                                    ' The call branch and the e-mail/fax/webchat branch
                                                    ' apply the same state test. Only an Undefined
                                                    ' channel always hides the panel.
                                                    Select Case CurrentChannelType
                                                        Case GeneralEnums.ChannelType.PhoneCall
                                                            If CurrentConversation.State = GeneralEnums.ConversationState.Connected Or CurrentConversation.State = GeneralEnums.ConversationState.OnHold Then
                                                                UsedPanel.Visible = True
                                                            Else
                                                                UsedPanel.Visible = False
                                                            End If
                                                        Case GeneralEnums.ChannelType.eMail, GeneralEnums.ChannelType.Fax, GeneralEnums.ChannelType.Webchat
                                                            If CurrentConversation.State = GeneralEnums.ConversationState.Connected Or CurrentConversation.State = GeneralEnums.ConversationState.OnHold Then
                                                                UsedPanel.Visible = True
                                                            Else
                                                                UsedPanel.Visible = False
                                                            End If
                                                        Case Else
                                                            UsedPanel.Visible = False
                                                    End Select
                                                    If UsedPanel.Visible Then
                                                        Dim SLTable As SkillLanguageTargetsClass.SkillLanguageTargets = Nothing
                                                        ' E-mail, fax and webchat use the full matrix; calls
                                                        ' use the configured targets, whose entries carry
                                                        ' target values.
                                                        Select Case CurrentChannelType
                                                            Case GeneralEnums.ChannelType.eMail, GeneralEnums.ChannelType.Fax, GeneralEnums.ChannelType.Webchat
                                                                SLTable = CreatFullMatrix()
                                                            Case Else
                                                                SLTable = CreateSkillLanguageMatrix()
                                                        End Select
                                                        If SLTable IsNot Nothing Then
                                                            Dim RowValue As Integer = 0
                                                            Dim ColValue As Integer = 0
                                                            If SLTable IsNot Nothing Then
                                                                ' Skills are visited in the order of
                                                                ' API.Skills.Values, which sets the tile order.
                                                                ' Private and deleted skills never get a tile.
                                                                For Each Skill In API.Skills.Values.Where(Function(S) Not S.IsPrivate And Not S.Deleted)
                                                                    Dim SL = SLTable.Data.Where(Function(T) T.Key.Skill = Skill)
                                                                    If SL.Count > 0 Then
                                                                        Dim SOI As SwitchBoardItemControl = Nothing
                                                                        ' Tiles are keyed by skill name, so a rebuild reuses
                                                                        ' an existing tile and only moves and refreshes it.
                                                                        ' Its click handler stays attached once.
                                                                        If UsedPanel.Controls.ContainsKey(Skill.Name) Then
                                                                            SOI = CType(UsedPanel.Controls(Skill.Name), SwitchBoardItemControl)
                                                                        Else
                                                                            SOI = New SwitchBoardItemControl With {.Skill = Skill, .Languages = SLTable.Items(SL.FirstOrDefault.Key.ClusterID, Skill)}
                                                                            SOI.Width = SwitchboardItemWidth
                                                                            SOI.Name = Skill.Name
                                                                            AddHandler SOI.TransferClicked, AddressOf Handle_SwitchBoardItemClicked
                                                                            UsedPanel.Controls.Add(SOI)
                                                                        End If
                                                                        ' Tiles fill row by row with a 5-pixel margin. With
                                                                        ' 3 columns, the fourth skill goes to column 0, row
                                                                        ' 1, at (5, 5 + Height).
                                                                        SOI.Location = New System.Drawing.Point(5 + (ColValue * SOI.Width), 5 + (RowValue * SOI.Height))
                                                                        SOI.Visible = True
                                                                        SOI.Skill = Skill
                                                                        SOI.Languages = SLTable.Items(SL.FirstOrDefault.Key.ClusterID, Skill)
                                                                        ColValue += 1
                                                                        If ColValue = ColumnCount Then
                                                                            ColValue = 0
                                                                            RowValue += 1
                                                                        End If
                                                                        ' A tile is open only when its ACD is open by both
                                                                        ' calendar and manual state. Without an ACD the tile
                                                                        ' is closed and keeps its previous Conversation.
                                                                        If _API.ACDs.ContainsKey(CStr(Skill.ID)) Then
                                                                            Dim ACD = _API.ACDs.TryGetValue(CStr(Skill.ID))
                                                                            Trace.Verbose(ACD.CalendarOpen, " :: ", ACD.ManualOpen)
                                                                            SOI.Open = ACD.CalendarOpen AndAlso ACD.ManualOpen
                                                                            SOI.Conversation = CurrentConversation
                                                                        Else
                                                                            SOI.Open = False
                                                                        End If
                                                                    ElseIf UsedPanel.Controls.ContainsKey(Skill.Name) AndAlso CType(UsedPanel.Controls(Skill.Name), SwitchBoardItemControl).Skill = Skill Then
                                                                        UsedPanel.Controls(Skill.Name).Visible = False
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    End If

                                                End If
                                            Else
                                                If UsedPanel IsNot Nothing Then UsedPanel.Visible = False
                                            End If
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        Finally
                                            ResumeLayout()
                                        End Try
                                    End Sub)
            Else
                ' Hides every direct child, including the channel panels, without disposing them;
                ' a later rebuild shows the used panel again.
                Me.InvokeIfRequired(Sub()
                                        Try
                                            For Each C As Control In Controls
                                                C.Visible = False
                                            Next
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the panel for the first name that the ChannelType enum lists, creating, docking and
    ''' registering it if needed. Both branches return inside the loop, so later names are never
    ''' reached. An existing panel is made visible and brought to the front again.
    ''' </summary>
    Private Function GetContactSwitchPanel() As DevExpress.XtraEditors.PanelControl
        Try
            Dim reply As DevExpress.XtraEditors.PanelControl = Nothing
            For Each entry In [Enum].GetNames(GetType(GeneralEnums.ChannelType))
                If Not _channelSwitchBoard.ContainsKey(entry) Then
                    reply = New PanelControl
                    Controls.Add(reply)
                    _channelSwitchBoard.Add(entry, reply)
                    reply.Visible = True
                    reply.Dock = DockStyle.Fill
                    reply.BringToFront()
                    Return reply
                Else
                    reply = _channelSwitchBoard(entry)
                    reply.Visible = True
                    reply.BringToFront()
                    Return reply
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' For each language, keeps the pair if at least one logged-in agent has that language and the
    ''' skill qualification for the current channel. Integer.MaxValue is passed as the level
    ''' argument in every check. For an Undefined channel nothing is added. On an exception, the
    ''' entries found so far are returned.
    ''' </summary>
    Private Function GetReachableSkillLanguages(skill As GeneralDefinitions.Struct_Skill, languages As Dictionary(Of GeneralDefinitions.Struct_Language, String)) As Dictionary(Of GeneralDefinitions.Struct_Language, String)
        Dim retVal As New Dictionary(Of GeneralDefinitions.Struct_Language, String)
        Try
            For Each Language In languages
                For Each Agent As GeneralDefinitions.Struct_Agent In _API.Agents.Values
                    Dim Was As Boolean = False
                    If Agent.Login AndAlso Agent.HasLanguageQualification(Language.Key, Integer.MaxValue) Then
                        Select Case CurrentChannelType
                            Case GeneralEnums.ChannelType.eMail
                                Was = Agent.HasSkillQualification(skill, GeneralEnums.SkillQualificationType.eMail, Integer.MaxValue)
                            Case GeneralEnums.ChannelType.Fax
                                Was = Agent.HasSkillQualification(skill, GeneralEnums.SkillQualificationType.Fax, Integer.MaxValue)
                            Case GeneralEnums.ChannelType.PhoneCall
                                ' Only calls use the conversation's own qualification type; the
                                ' other channels name a fixed type.
                                Was = Agent.HasSkillQualification(skill, CurrentConversation.SkillQualificationType, Integer.MaxValue)
                            Case GeneralEnums.ChannelType.Webchat
                                Was = Agent.HasSkillQualification(skill, GeneralEnums.SkillQualificationType.Webchat, Integer.MaxValue)
                            Case GeneralEnums.ChannelType.Undefined

                        End Select
                    End If
                    If Was Then
                        retVal.Add(Language.Key, Language.Value)
                        ' One qualified agent is enough, so the agent loop stops and the language
                        ' is added only once.
                        Exit For
                    End If
                Next
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Turns a tile click into a transfer request for the current conversation. A missing skill
    ''' falls back to the skill of the conversation's ACD, and a missing language falls back to the
    ''' conversation's language.
    ''' </summary>
    Private Sub Handle_SwitchBoardItemClicked(sender As SwitchBoardItemControl, e As SwitchBoardItemEventArgs)
        Try
            Dim AMessage As New VellaTo.AgentMessaging.MSG_Agent_TransferConversationToSkillLanguage
            With AMessage
                .GUID = CurrentConversation.ID
                .ChannelType = CurrentChannelType
                If e.Skill IsNot Nothing Then
                    .ToSkill = e.Skill
                Else
                    .ToSkill = API.Skills(CurrentConversation.ACD.ID)
                End If
                If e.Language IsNot Nothing Then
                    .ToLanguage = e.Language
                Else
                    .ToLanguage = CurrentConversation.Language
                End If
                ' The target comes straight from the clicked item; From is the ID of this client's
                ' agent.
                .To = e.Target
                .From = API.Agent.ID
                If .ChannelType = GeneralEnums.ChannelType.eMail Or .ChannelType = GeneralEnums.ChannelType.Fax Or .ChannelType = GeneralEnums.ChannelType.Webchat Then
                    Select Case .ChannelType
                        Case GeneralEnums.ChannelType.eMail, GeneralEnums.ChannelType.Fax
                            ' The open edit form for this conversation supplies the comments and
                            ' the commented MIME message as bytes. The null-conditional operators
                            ' leave both as Nothing when no form is open.
                            AMessage.Comments = EMailEditForm.GetCurrentEMailForm(.GUID)?.getComments
                            AMessage.Data = EMailEditForm.GetCurrentEMailForm(.GUID)?.GetCurrentCommentedMimeMessage?.ToByteArray
                        Case GeneralEnums.ChannelType.Webchat
                            ' Webchat sends only comments from the open chat window; no data bytes
                            ' are attached.
                            AMessage.Comments = WebChatClientForm.WebChatClientForms(.GUID)?.Comments
                    End Select
                End If
            End With
            API.SendSingleMessage(AMessage)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' A change counts as relevant only for the current conversation in the Connected state, and
    ''' then the tiles are refreshed in place. Every other change, including OnHold or another
    ''' conversation, first discards all panels and tiles and then rebuilds.
    ''' </summary>
    Private Sub ContactStateChanged(sender As Object, e As VellaTo.ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_Conversation))
        Dim Relevant As Boolean = CurrentConversation IsNot Nothing AndAlso e IsNot Nothing AndAlso e.Value IsNot Nothing AndAlso e.Value.ID = CurrentConversation.ID AndAlso e.Value.State = GeneralEnums.ConversationState.Connected

        If Relevant Then
            UpdateSwitchBoard()
        Else
            ResetItems(Nothing, Nothing)
            UpdateSwitchBoard()
        End If
    End Sub

#Region "Eventhandlers API"
    ''' <summary>
    ''' When the server reports a finished skill/language transfer, the phone layer transfers to the
    ''' target named in the transfer data.
    ''' </summary>
    Private Sub _API_FinishTransferContactToSkillLanguage(sender As Object, e As AgentTransferConversationEventArgs) Handles _API.my_AgentFinishTransferConversationToSkillLanguage
        API.PhoneManager.Transfer(e.TransferData.To)
    End Sub
#End Region

#Region "Eventhandlers SwitchBoard"
    ''' <summary>
    ''' The column count depends on the panel width, so a resize re-places the tiles.
    ''' </summary>
    Private Sub SwitchBoard_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        UpdateSwitchBoard()
    End Sub

    ''' <summary>
    ''' Becoming visible clears the Me.Visible gate in UpdateSwitchBoard; becoming hidden hides the
    ''' children.
    ''' </summary>
    Private Sub SwitchBoard_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        UpdateSwitchBoard()
    End Sub
#End Region
    ''' <summary>
    ''' ACD calendar or manual state changes affect the Open flag of each tile.
    ''' </summary>
    Private Sub _API_ACDStateChanged(sender As Object, e As System.EventArgs) Handles _API.AnyACDStateChanged
        UpdateSwitchBoard()
    End Sub

    ''' <summary>
    ''' Logged-in agents decide which skill/language pairs pass the other-agent test, so a log-off
    ''' can remove tiles.
    ''' </summary>
    Private Sub _API_AgentLoggedOff(sender As Object, e As wellevex.Client.AgentLogoffEventArgs) Handles _API.AgentLoggedOff
        UpdateSwitchBoard()
    End Sub

    ''' <summary>
    ''' A log-on can add tiles, because another agent may now meet a pair's minimum qualifications.
    ''' </summary>
    Private Sub _API_AgentLoggedOn(sender As Object, e As wellevex.Client.AgentLogonEventArgs) Handles _API.AgentLoggedOn
        UpdateSwitchBoard()
    End Sub

    ''' <summary>
    ''' Configuration changes can alter agent qualifications, so the matrix is built again.
    ''' </summary>
    Private Sub _API_AgentConfigChanged(sender As Object, e As wellevex.Client.AgentEventArgs) Handles _API.AgentConfigChanged
        UpdateSwitchBoard()
    End Sub

End Class
