' Sets up and runs the chat window for one conversation. It fills the window from the
' conversation, keeps the conversation's channel state in step with window focus, adds incoming
' feeds and messages to the transcript, and cleans up on close. The constructor that takes a
' conversation sets the conversation and API first, then calls PrepareChat, which subscribes to
' the API's conversation events, and then PrepareConversationData. FormClosing removes those
' subscriptions again. The IsClosing and CloseImmediately flags are shared between the closing
' logic and the focus and conversation handlers, and the window geometry is kept in Shared fields
' when a window closes.
Imports System.ComponentModel
Imports System.Reflection
Imports System.Globalization
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports VellaTo
Imports wellevex.Localization.Localizer

Partial Public Class WebChatClientForm
    Inherits DevExpress.XtraEditors.XtraForm
    Implements IUITranslation

#Region "Structures"

#End Region

#Region "Variables"

    ''' <summary>
    ''' Every handler in this class catches its exceptions and sends them to this trace, so a
    ''' failure in a UI event is recorded and does not escape to the message loop.
    ''' </summary>
    Private Trace As wellevex.Tracing.Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())
    ''' <summary>
    ''' Gate for the Activated and Deactivated handlers: while False, focus changes request no
    ''' channel state change.
    ''' </summary>
    Private AllowStateChange As Boolean = True
    Private AwaitContent As Boolean = False
    ''' <summary>
    ''' Set at the start of FormClosing and reset only if the close is cancelled. While True, the
    ''' focus handlers request nothing, so the deactivation that comes with closing does not set the
    ''' channel to Inactive.
    ''' </summary>
    Private IsClosing As Boolean = False
    Private RequestID As String = System.Guid.NewGuid().ToString()

    ''' <summary>
    ''' Shared registry of open chat windows keyed by conversation GUID, so one dictionary is seen
    ''' by all instances and holds at most one form per GUID.
    ''' </summary>
    Public Shared WebChatClientForms As New Dictionary(Of String, WebChatClientForm)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Written in FormClosing. Because these are Shared, they always hold the location, size and
    ''' splitter positions of the most recently closed chat window.
    ''' </summary>
    Private Shared currentLocation As Point
    Private Shared currentSize As Size
    Private Shared currentHorizontalSplitterPosition As Integer
    Private Shared currentVerticalSplitterPosition As Integer

#End Region

#Region "Construtor - New"

    Public Sub New()
        Me.InitializeComponent()
        PrepareChat()
    End Sub

    ''' <summary>
    ''' A Nothing conversation puts the form in display-only mode and skips registration and
    ''' conversation data. The conversation and API are assigned before PrepareChat because
    ''' PrepareChat uses API.
    ''' </summary>
    Public Sub New(ByVal conversation As VellaTo.GeneralDefinitions.Struct_Conversation, ByVal apiInstance As wellevex.Agent.AgentAPI)
        Me.InitializeComponent()
        Me._webChat = conversation
        If conversation Is Nothing Then DisplayOnly = True
        Me.API = apiInstance

        PrepareChat()

        If Not conversation Is Nothing Then
            ' A second form for the same GUID makes Add throw, so the constructor fails.
            WebChatClientForms.Add(conversation.GUID, Me)
            PrepareConversationData()
        End If
    End Sub
#End Region

#Region "Methods"

    ''' <summary>
    ''' Fills the title, status bar captions, boilerplate list and spell checker culture from the
    ''' conversation. The title format gives text such as "Channel: Sender[ Skill, Language]", with
    ''' the channel type passed through the localizer.
    ''' </summary>
    Private Sub PrepareConversationData()
        ' An exception ends the setup at that step and is traced. Captions and settings
        ' after it keep their designer values.
        Try
            'Überschrift
            Me.Text = String.Format("{0}: {1}[ {2}, {3}]", wellevex.Localization.Localizer.Localize(WebChat.ChannelType), WebChat.Sender, WebChat.SkillName, WebChat.Language.Name)

            '' Damit nur Bausteine der Sprache des Chats angezeigt werden seit Revision 1360
            VellaTo.GeneralDefinitions.Struct_BoilerPlate.Language = WebChat.Language
            ' The language was just set on a Shared member, so it applies to boilerplates
            ' everywhere. This form's list is then bound to the conversation and reloaded with
            ' that filter.
            BoilerPlates.Conversation = WebChat
            BoilerPlates.UpdateBoilerPlates()

            Me.Customer_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Name"), WebChat.Sender)
            Me.Language_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Language"), WebChat.Language.Name)
            Me.Skill_BarText.Caption = String.Format("{0}: {1}", wellevex.Localization.Localizer.Localize("Skill"), WebChat.SkillName)
            Me.BTN_IncreaseIntrusionMode.Image = FormHelper.IconsManager.GetImage(WebChat.ChannelType, VellaTo.SwyxWareRelated.ChannelState.Inactive, IconManager.IconSize.Small)
            Me.LastConnectedAgentsListBoxControl.SetConversation(WebChat)

            ' The intrusion button stays visible only when the conversation belongs to a different
            ' agent than the one logged in.
            If WebChat.Agent.ID = API.Agent.ID Then
                Me.BTN_IncreaseIntrusionMode.Visible = False
            End If

            ' A Nothing or empty dictionary list is skipped. Otherwise the first dictionary whose
            ' original name equals the conversation language's dictionary name sets the culture.
            ' If none matches, the spell checker keeps its existing culture.
            If Not (API.SpellCheckerDictionaries Is Nothing) AndAlso API.SpellCheckerDictionaries.Count > 0 Then
                For Each item As VellaTo.GeneralDefinitions.Struct_SpellCheckerDictionary In API.SpellCheckerDictionaries
                    If item.DictionaryOriginalName = WebChat.Language.DictionaryName Then
                        Me.RichEditMyText.SpellChecker.Culture = New CultureInfo(item.Culture)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called from both constructors. It prepares the bars, subscribes to conversation events, sets
    ''' the button icons and builds the comments grid. Any exception stops the remaining steps and
    ''' is traced.
    ''' </summary>
    Private Sub PrepareChat()
        Try
            ' The bar manager is forced to initialize so that the status bar's internal bar
            ' control exists before reflection reads it.
            BarManager.ForceInitialize()

            ' "BarControl" is a non-public instance property read through reflection. If it cannot
            ' be found, pi is Nothing, GetValue throws, and the rest of the setup is skipped.
            Dim pi As PropertyInfo = ChatStatusBar.GetType().GetProperty("BarControl", BindingFlags.Instance Or BindingFlags.NonPublic)
            CustomBar = CType(pi.GetValue(ChatStatusBar, Nothing), DevExpress.XtraBars.Controls.CustomBarControl)

            Me.RichEditMyText.Text = String.Empty
            Me.RichEditFeed.ReadOnly = True

            ' These three subscriptions are removed again in FormClosing. An added conversation is
            ' handled like a changed one.
            AddHandler API.Conversations.ValueRemoved, AddressOf ConversationRemoved
            AddHandler API.Conversations.ValueChanged, AddressOf ConversationStateChanged
            AddHandler API.Conversations.ValueAdded, AddressOf ConversationStateChanged

            Me.BTN_SwitchBoard.Image = FormHelper.IconsManager.GetImage(VellaTo.ControlTypes.SWITCHBOARD, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
            Me.BTN_Reject.Image = FormHelper.IconsManager.GetImage(VellaTo.GeneralEnums.ChannelType.WebChat, VellaTo.SwyxWareRelated.ChannelState.Rejected, IconManager.IconSize.Small)
            Me.BTN_Close.Image = FormHelper.IconsManager.GetImage(VellaTo.GeneralEnums.ChannelType.WebChat, VellaTo.SwyxWareRelated.ChannelState.Active, IconManager.IconSize.Small)
            Me.BTN_FindTicket.Image = FormHelper.IconsManager.GetImage(VellaTo.ControlTypes.Find, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
            Me.BTN_ShowLastConnectedAgents.Image = FormHelper.IconsManager.GetImage(VellaTo.ControlTypes.Recent, IconManager.ControlState.GRAY, IconManager.IconSize.Small)

            ' The button gets the same gray icon in both branches. Only the agent profile's
            ' permission decides whether it is enabled.
            If API.Agent.EffectiveAgentProfile.PermitAttachedDataChange Then
                BTN_AttachedData.Image = FormHelper.IconsManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                BTN_AttachedData.Enabled = True
            Else
                BTN_AttachedData.Image = FormHelper.IconsManager.GetImage(VellaTo.ControlTypes.AttachedData, IconManager.ControlState.GRAY, IconManager.IconSize.Small)
                BTN_AttachedData.Enabled = False
            End If

            LastConnectedAgentsListBoxControl.API = API
            TicketView.API = API


            CreateTable()
            Find()

            ' The table is cleared and rebuilt with exactly these three columns. The grid column
            ' lookups by name below rely on the names "Agent", "Date" and "Comment".
            With commentsTable
                .Rows.Clear()
                .Columns.Clear()
                .Columns.Add("Agent", GetType(System.String))
                .Columns.Add("Date", GetType(System.DateTime))
                .Columns.Add("Comment", GetType(System.String))
            End With

            ' Agent and Date are read-only with a fixed width of 120 pixels. Comment takes the
            ' remaining width through ColumnAutoWidth.
            Me.CommentsGridControl.DataSource = commentsTable
            Me.CommentsGridView.OptionsView.ColumnAutoWidth = True
            Me.CommentsGridView.OptionsView.EnableAppearanceEvenRow = True
            Me.CommentsGridView.OptionsView.EnableAppearanceOddRow = True

            Me.CommentsGridView.Columns("Agent").Caption = wellevex.Localization.Localizer.Localize("Agent")
            Me.CommentsGridView.Columns("Agent").OptionsColumn.AllowEdit = False
            Me.CommentsGridView.Columns("Agent").Width = 120
            Me.CommentsGridView.Columns("Agent").OptionsColumn.FixedWidth = True
            Me.CommentsGridView.Columns("Agent").OptionsColumn.AllowSize = False

            Me.CommentsGridView.Columns("Date").Caption = wellevex.Localization.Localizer.Localize("Date")
            Me.CommentsGridView.Columns("Date").OptionsColumn.AllowEdit = False
            Me.CommentsGridView.Columns("Date").Width = 120
            Me.CommentsGridView.Columns("Date").OptionsColumn.FixedWidth = True
            Me.CommentsGridView.Columns("Date").OptionsColumn.AllowSize = False

            Me.CommentsGridView.Columns("Comment").Caption = wellevex.Localization.Localizer.Localize("Comment")
            Me.CommentsGridView.Columns("Comment").ColumnEdit = New RepositoryItemRichTextEdit With {.AutoHeight = True}

            ' A row height of -1 lets rows size to their content, which works together with the
            ' AutoHeight rich text editor so that multi-line comments are shown in full.
            Me.CommentsGridView.RowHeight = -1
            ' Editing a comment row opens a custom form built from the API and the display-only
            ' flag.
            Me.CommentsGridView.OptionsEditForm.CustomEditFormLayout = New CommentEditControl(API, DisplayOnly)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unless CloseImmediately is set, the agent is asked once for each channel that carries this
    ''' conversation and is not in the End state. Yes remembers that channel and stops the loop. No
    ''' cancels the close, but the loop goes on, so another matching channel would prompt again. If
    ''' the close is not cancelled, the steps below clean up in order.
    ''' </summary>
    Private Sub WebChatForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            IsClosing = True
            'Checks
            Dim terminationChannel As wellevex.Agent.ClientChannel = Nothing
            If Not CloseImmediately Then
                For Each channel As VellaTo.GeneralDefinitions.Struct_Channel In API.Agent.Channels.Values()
                    If TypeOf (channel) Is wellevex.Agent.ClientChannel Then
                        If CType(channel, wellevex.Agent.ClientChannel).Conversation.ID = Me.GUID _
                            AndAlso Not (CType(channel, wellevex.Agent.ClientChannel).Conversation.State = VellaTo.GeneralEnums.ConversationState.End) Then

                            XtraMessageBox.AllowCustomLookAndFeel = True
                            If XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, wellevex.Localization.Localizer.Localize("Terminate" & WebChat.ChannelType.ToString()), wellevex.Localization.Localizer.Localize("Terminate"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                                terminationChannel = CType(channel, wellevex.Agent.ClientChannel)
                                Exit For
                            Else
                                e.Cancel = True
                            End If
                        End If
                    End If
                Next
            End If

            If Not e.Cancel Then
                ' Pending comments are sent before API is cleared below, because sending may need
                ' it.
                If Comments.Count <> 0 Then SendComments()

                ' An intrusion-end message is sent only when this agent was intruding on a chat
                ' owned by another agent.
                If WebChat?.IntrusionMode AndAlso WebChat?.Agent.ID <> API.Agent.ID Then
                    Dim intrusionEnd As New VellaTo.AgentMessaging.MSG_Agent_Chat_Intrusion_End() With {
                        .ConversationGUID = WebChat.GUID
                    }
                    API.SendMessage(intrusionEnd)
                End If

                ' The event handlers are removed so that the API's collections stop calling into a
                ' form that is closing.
                If Not API Is Nothing Then
                    RemoveHandler API.Conversations.ValueRemoved, AddressOf ConversationRemoved
                    RemoveHandler API.BoilerPlates.ValueChanged, AddressOf UpdateMissingContent

                    RemoveHandler API.Conversations.ValueChanged, AddressOf ConversationStateChanged
                    RemoveHandler API.Conversations.ValueAdded, AddressOf ConversationStateChanged
                End If

                'Kill Switchboard
                If Not SwitchBoardForm Is Nothing Then
                    SwitchBoardForm.Close()
                    SwitchBoardForm.Dispose()
                    SwitchBoardForm = Nothing
                End If

                If Not BoilerPlates Is Nothing Then
                    BoilerPlates.Dispose()
                    BoilerPlates = Nothing
                End If

                ' From here on, API is Nothing. The Activated and Deactivated handlers are
                ' protected because IsClosing is already True.
                API = Nothing

                ' The geometry is stored in the Shared fields, which overwrites the values from
                ' any window that closed earlier.
                currentLocation = Me.Location
                currentSize = Me.Size
                currentHorizontalSplitterPosition = Me.HorizontalSplitterControl.SplitterPosition
                currentVerticalSplitterPosition = MainSplitControl.SplitterPosition

                ' The conversation is ended last, through the channel object captured in the loop,
                ' so it does not depend on the API reference that was just cleared.
                If Not terminationChannel Is Nothing Then
                    terminationChannel.RequestChannelStateChange(VellaTo.SwyxWareRelated.ChannelState.Inactive)
                End If

            Else
                ' The close was cancelled, so focus changes may request channel states again.
                IsClosing = False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Gaining focus requests the Active state for the channel that carries this conversation.
    ''' Nothing happens when state changes are disabled, the form is closing, the form is
    ''' display-only without a conversation, or no channel holds the conversation.
    ''' </summary>
    Private Sub WebChatClient_Activated(sender As Object, e As EventArgs) Handles MyBase.Activated
        Try
            If AllowStateChange Then
                If Not IsClosing Then
                    If Not WebChat Is Nothing Then
                        Dim selectedChannel As wellevex.Agent.ClientChannel = API.GetChannelWithConversation(WebChat.ID)

                        If Not selectedChannel Is Nothing Then
                            selectedChannel.RequestChannelStateChange(VellaTo.SwyxWareRelated.ChannelState.Active)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The counterpart of Activated: losing focus requests the Inactive state under the same four
    ''' guards.
    ''' </summary>
    Private Sub WebChatClient_Deactivated(sender As Object, e As EventArgs) Handles MyBase.Deactivate
        Try
            If AllowStateChange Then
                If Me.IsClosing = False Then
                    If Not WebChat Is Nothing Then
                        Dim selectedChannel As wellevex.Agent.ClientChannel = API.GetChannelWithConversation(WebChat.ID)

                        If Not selectedChannel Is Nothing Then
                            selectedChannel.RequestChannelStateChange(VellaTo.SwyxWareRelated.ChannelState.Inactive)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sizes the input editor's page to the control minus 30 pixels in each direction, with zero
    ''' margins, so text wraps at the visible width. For example, a 400 by 200 pixel control at 96
    ''' dpi gives a page of 370 by 170 pixels, about 1156 by 531 document units at 300 per inch.
    ''' </summary>
    Private Sub RichEditMyText_SizeChanged(sender As Object, e As EventArgs) Handles RichEditMyText.SizeChanged
        Try
            Me.RichEditMyText.Document.Sections(0).Page.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Custom
            Me.RichEditMyText.Document.Unit = DevExpress.Office.DocumentUnit.Document

            Me.RichEditMyText.Document.Sections(0).Page.Height = DevExpress.Office.Utils.Units.PixelsToDocuments(Me.RichEditMyText.Height - 30, Me.RichEditMyText.DpiY)
            Me.RichEditMyText.Document.Sections(0).Page.Width = DevExpress.Office.Utils.Units.PixelsToDocuments(Me.RichEditMyText.Width - 30, Me.RichEditMyText.DpiX)

            Me.RichEditMyText.Document.Sections(0).Margins.Bottom = 0
            Me.RichEditMyText.Document.Sections(0).Margins.Top = 0
            Me.RichEditMyText.Document.Sections(0).Margins.Left = 0
            Me.RichEditMyText.Document.Sections(0).Margins.Right = 0
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised for changed and added conversations. For this form's conversation, if it is now
    ''' assigned to an agent ID other than this API's ID, the window closes without a prompt. The
    ''' Finalized and TimeOut states are the exceptions and leave the window open.
    ''' </summary>
    Private Sub ConversationStateChanged(sender As Object, e As VellaTo.ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_Conversation))
        Try
            If e.Value.ID = Me.GUID Then
                If e.Value.Agent.ID <> API.ID Then
                    Select Case e.Value.State
                        Case VellaTo.GeneralEnums.ConversationState.Finalized, VellaTo.GeneralEnums.ConversationState.TimeOut
                            ' do nothing...
                        Case Else
                            ' This flag makes FormClosing skip the termination prompt. The close
                            ' is posted through BeginInvokeIfRequired so that it runs on the
                            ' form's thread.
                            CloseImmediately = True
                            Me.BeginInvokeIfRequired(Sub()
                                                         Try
                                                             Me.Close()
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                    End Select
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When this conversation is removed from the API's collection, the window closes without
    ''' asking the agent.
    ''' </summary>
    Private Sub ConversationRemoved(sender As Object, e As VellaTo.ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_Conversation))
        Try
            If e.Value.ID = Me.GUID Then
                CloseImmediately = True
                Me.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Me.Close()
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
    ''' The whole handler runs through BeginInvokeIfRequired. Each listed state is stored on the
    ''' conversation with the current server time, and any other state leaves the conversation
    ''' unchanged.
    ''' </summary>
    Private Sub _API_OnChatFeedReceived(sender As Object, e As wellevex.Client.AgentWebChatFeedReceivedEventArgs) Handles _API.my_AgentChatFeedReceived
        Try
            Me.BeginInvokeIfRequired(New Action(Sub()
                                                    ' The feed of this window's conversation (what was written before it opened) goes into the window.
                                                    If e.GUID = Me.GUID AndAlso e.Feed IsNot Nothing Then AddMessages(e.Feed.Select(Function(m) New wellevex.Tickets.ChatData With {.Time = m.Time, .PeerName = m.ParticipantName, .Message = m.HtmlMessage, .IntrusionMode = m.IntrusionMode}))
                                                    Select Case e.ConversationState
                                                        Case VellaTo.GeneralEnums.ConversationState.ACW_Finished
                                                            Me.WebChat.SetState(e.ConversationState, wellevex.ServerTime.Now)

                                                        Case VellaTo.GeneralEnums.ConversationState.ACW_Unfinished,
                                                             VellaTo.GeneralEnums.ConversationState.ACW_Unfinished_Offline


                                                            Me.WebChat.SetState(e.ConversationState, wellevex.ServerTime.Now)
                                                            ' For the two unfinished after-call-work states, the
                                                            ' after-call-work timer is started with a one-second
                                                            ' interval.
                                                            Me.ACW_Timer.Interval = 1000
                                                            Me.ACW_Timer.Start()

                                                        Case VellaTo.GeneralEnums.ConversationState.Finalized,
                                                             VellaTo.GeneralEnums.ConversationState.TimeOut,
                                                             VellaTo.GeneralEnums.ConversationState.Rejected
                                                            Me.WebChat.SetState(e.ConversationState, wellevex.ServerTime.Now)

                                                        Case VellaTo.GeneralEnums.ConversationState.PostCallHandling,
                                                             VellaTo.GeneralEnums.ConversationState.WrapUp_Offline

                                                            Me.WebChat.SetState(e.ConversationState, wellevex.ServerTime.Now)
                                                    End Select
                                                End Sub))

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only messages for this form's conversation are added, together with the participant type and
    ''' the intrusion flag.
    ''' </summary>
    Private Sub API_OnChatMessageReceived(sender As Object, e As wellevex.Client.AgentWebChatMessageReceivedEventArgs) Handles _API.my_AgentChatMessageReceived
        Try
            If e.GUID = Me.GUID Then
                AddMessage(e.Message.ParticipantName, e.Message.HtmlMessage, e.Message.ParticipantType, e.Message.IntrusionMode)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One formatting bar is shared by both editors. Pressing the mouse in the input editor
    ''' attaches the bar to it and enables the transcript editor.
    ''' </summary>
    Private Sub RichEditMyText_MouseDown(sender As Object, e As EventArgs) Handles RichEditMyText.MouseDown
        Try
            Me.RichEditBar.RichEditControl = RichEditMyText

            Me.RichEditFeed.Enabled = True
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clicking the transcript moves the shared formatting bar to the transcript, which stays
    ''' read-only as set in PrepareChat.
    ''' </summary>
    Private Sub RichEditFeed_Click(sender As Object, e As EventArgs) Handles RichEditFeed.Click
        Try
            Me.RichEditBar.RichEditControl = RichEditFeed
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

End Class
