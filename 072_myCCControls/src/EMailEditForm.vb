' Shows one mail or fax conversation to an agent, and builds, sends, parks, reviews, transfers or
' rejects the reply through the agent API. There are three constructors: one for a live
' conversation, one for a bare MimeMessage and one for received mail or fax content, which is
' shown display-only. The first constructor registers the form in a shared dictionary keyed by
' conversation GUID, and FormClosed removes it again. Each API event handler acts only when its
' GUID equals conversationGUID, and UI work is marshalled with InvokeIfRequired. The reply is
' rebuilt from the reply editor plus the attachment table, which mixes received parts (Received
' True) with files the agent added (Received False). The view mode and supervision flags decide
' which accordion buttons remain.
Imports System.IO
Imports VellaTo.ControlExtensions
Imports wellevex.Agent
Imports wellevex.EMail.MimeExtensions
Imports MimeKit
Imports MimeMessageCreator
Imports VellaTo
Imports wellevex.Tickets
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Menu
Imports System.Collections.Concurrent
Imports DevExpress.XtraRichEdit.API.Native
Imports wellevex.Client
Imports wellevex.Messaging
Imports wellevex.EMail
Imports wellevex.Messaging.MessageBase
Imports wellevex.Localization
Imports wellevex.Tickets.EntryExtensions
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports DevExpress.Office.Utils

Public Class EMailEditForm : Inherits XtraForm : Implements IUITranslation

    ''' <summary>
    ''' Registry of open forms, keyed by conversation GUID. Only the live-conversation constructor
    ''' adds to it. FormClosed removes entries both under conversationGUID and under the original
    ''' message's MessageId.
    ''' </summary>
    Shared EMailForms As ConcurrentDictionary(Of String, EMailEditForm) = New ConcurrentDictionary(Of String, EMailEditForm)

    ''' <summary>
    ''' Uses the Item indexer, which throws KeyNotFoundException when no form is registered for the
    ''' ID, so callers can test HasForm first.
    ''' </summary>
    Public Shared Function GetCurrentEMailForm(ConversationID As String) As EMailEditForm
        Return EMailForms.Item(ConversationID)
    End Function

    Private IconsManager As New IconManager.IconManager

    Private conversation As Struct_Conversation
    Private WithEvents api As AgentAPI
    ''' <summary>
    ''' Defaults to EMail and is overwritten by the conversation and content constructors. The
    ''' MimeMessage constructor keeps this default, so its icons are the mail variants.
    ''' </summary>
    Private currentChannelType As ChannelType = GeneralEnums.ChannelType.EMail
    Private conversationGUID As String
    ''' <summary>
    ''' Only the content constructor changes this. In DisplayOnly mode, Customer makes the send
    ''' buttons create a manual reply, and Agent removes the send buttons altogether.
    ''' </summary>
    Private emailSenderType As SenderType = SenderType.Customer
    ''' <summary>
    ''' Columns are Received, Filename and PathName. Received True marks a part listed from a server
    ''' message, and False marks a file added locally or a part of the corresponding reply.
    ''' </summary>
    Private attachmentTable As DataTable = New DataTable
    ''' <summary>
    ''' 5 * 1024 * 1024 = 5,242,880 bytes is the per-file limit checked when the agent adds an
    ''' attachment. It is Shared, so every form uses one value.
    ''' </summary>
    Public Shared MaxMailFaxSize As Integer = 5 * 1024 * 1024

    ''' <summary>
    ''' Set before Close when the server reports the conversation finished or finalized, or when
    ''' another agent takes it over. FormClosing then closes without asking to reject.
    ''' </summary>
    Private _conversationHandled As Boolean = False
    Private skill As GeneralDefinitions.Struct_Skill

    Private _language As Struct_Language

    ''' <summary>
    ''' The setter also writes the shared Struct_BoilerPlate.Language, so boilerplate texts follow
    ''' whichever form assigned a language last.
    ''' </summary>
    Private Property Language As Struct_Language
        Get
            Return _language
        End Get
        Set(value As Struct_Language)
            _language = value
            Struct_BoilerPlate.Language = Language
        End Set
    End Property

    Private _viewMode As ViewMode = ViewMode.Edit

    ''' <summary>
    ''' Applies side effects only when the mode actually changes. Because the field starts as Edit,
    ''' assigning Edit in the constructor leaves the editor and the buttons untouched.
    ''' </summary>
    Private Property currentViewMode As ViewMode
        Get
            Return _viewMode
        End Get
        Set(value As ViewMode)
            If Not value = _viewMode Then
                _viewMode = value
                ' The editor and the accordion must be changed on the UI thread, and this setter
                ' can run before the handle exists or from an API event thread.
                InvokeIfRequired(Me,
                             Sub()
                                 Try
                                     EMailRichEditor.ViewMode = currentViewMode
                                     ' DisplayOnly strips every action that changes the
                                     ' conversation: park, reject, close, adding attachments, and
                                     ' the transfer, find and history panels.
                                     If currentViewMode = ViewMode.DisplayOnly Then
                                         EMail_Accordion.Elements.Remove(BTN_ParkOrCorrect)
                                         EMail_Accordion.Elements.Remove(BTN_Reject)
                                         EMail_Accordion.Elements.Remove(BTN_CloseAsAnswered)
                                         Attachments_Accordion.Elements.Remove(BTN_AddAttachment)
                                         Transfer_Accordion.Visible = False
                                         Find_Accordion.Visible = False
                                         History_Accordion.Visible = False

                                         ' For a message sent by an agent, the send buttons go as
                                         ' well. Only customer messages keep a send action, which
                                         ' then creates a manual reply.
                                         If emailSenderType = SenderType.Agent Then
                                             EMail_Accordion.Elements.Remove(BTN_SendOrReview)
                                             EMail_Accordion.Elements.Remove(BTN_SendAllOrReview)
                                         End If
                                     End If
                                 Catch ex As Exception
                                     Trace.Error(ex)
                                 End Try
                             End Sub)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passes straight through to the ribbon of the reply editor, marshalled to the UI thread on
    ''' write.
    ''' </summary>
    Public Property RibbonMenuMinimized As Boolean
        Get
            Return EMailRichEditor.ReplyRichEditRibbon.Minimized
        End Get
        Set(value As Boolean)
            InvokeIfRequired(Me, Sub() EMailRichEditor.ReplyRichEditRibbon.Minimized = value)
        End Set
    End Property

    Public Shared Function HasForm(ByVal ID As String) As Boolean
        Return EMailForms.ContainsKey(ID)
    End Function

    ''' <summary>
    ''' Holds the message loaded into the reply editor, or the displayed content.
    ''' GetCurrentCommentedMimeMessage copies From, To and Subject from it.
    ''' </summary>
    Dim receivedCommentedMimeMessage As CommentedMimeMessage
    ''' <summary>
    ''' Holds the customer's original as received from the server. It is preferred over the message
    ''' above as the source of the reply's Cc.
    ''' </summary>
    Dim receivedCommentedOriginalMimeMessage As CommentedMimeMessage

    ''' <summary>
    ''' Constructor for a live conversation. The form is registered before anything else runs, so it
    ''' stays registered even if a later step throws and is only traced. The controls receive the
    ''' api and conversation before the view mode is chosen.
    ''' </summary>
    Public Sub New(ByVal conversation As Struct_Conversation, api As AgentAPI)
        Try
            EMailForms.TryAdd(conversation.GUID, Me)

            InitializeComponent()
            AttachedDataEditControl.API = api
            AttachedDataEditControl.conversation = conversation
            EMailRichEditor.API = api
            EMailRichEditor.Conversation = conversation
            ExtendedSwitchBoardControl.API = api
            ExtendedSwitchBoardControl.Conversation = conversation
            TicketView.API = api
            LastConnectedAgentsListBoxControl.API = api
            LastConnectedAgentsListBoxControl.SetConversation(conversation)

            ' Must follow InitializeComponent, because it binds the attachment grid created there.
            createTable()

            Me.conversation = conversation
            conversationGUID = conversation.GUID

            Me.api = api

            skill = conversation.Skill
            Me.Language = conversation.Language

            currentChannelType = conversation.ChannelType
            ' INCOMING and Correcting open the answer in Review mode. When pastStates.Any reports
            ' WaitingForCorrections for api.Agent, the mode is Parked. Any other state edits a
            ' fresh reply.
            If conversation.State = ConversationState.INCOMING Then
                currentViewMode = ViewMode.Review
            ElseIf conversation.pastStates.Any(ConversationState.WaitingForCorrections, api.Agent) Then
                currentViewMode = ViewMode.Parked
            ElseIf conversation.State = ConversationState.Correcting Then
                currentViewMode = ViewMode.Review
            Else
                currentViewMode = ViewMode.Edit
            End If

            ' The channel type is already set here, so the accordion shows the mail or fax icon.
            ' TranslateUI finds no received message yet, so it only sets captions and icons.
            ' hideControls hides every panel until Load expands the EMail accordion.
            setAccordionIcons()
            TranslateUI()
            hideControls()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Constructor for a bare MimeMessage. There is no conversation, and nothing is registered in
    ''' EMailForms. Load therefore requests nothing from the server, and setIcons takes its branch
    ''' for a missing conversation.
    ''' </summary>
    Public Sub New(ByVal email As MimeMessage, api As AgentAPI)
        Try
            InitializeComponent()

            receivedCommentedMimeMessage = New CommentedMimeMessage(email)
            EMailRichEditor.API = api
            ExtendedSwitchBoardControl.API = api
            TicketView.API = api
            LastConnectedAgentsListBoxControl.API = api
            createTable()

            Me.api = api

            setAccordionIcons()
            TranslateUI()
            ' TranslateUI has already filled the header labels from the wrapped message by this
            ' point.
            hideControls()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Constructor for received mail or fax content. It always ends in DisplayOnly mode, and it
    ''' caches the message under its GUID so that subject lookups and attachment opening can find
    ''' it.
    ''' </summary>
    Public Sub New(ByVal MessageData As MailFaxContentReceiveEventArgs, api As AgentAPI)
        Try
            InitializeComponent()
            EMailRichEditor.API = api
            ExtendedSwitchBoardControl.API = api
            TicketView.API = api
            LastConnectedAgentsListBoxControl.API = api

            createTable()

            Me.api = api

            receivedCommentedMimeMessage = New CommentedMimeMessage(MessageData.Data.Data)
            receivedCommentedMimeMessage.Comments = MessageData.Comments
            ' TryAdd keeps an entry that already exists under this GUID and does not replace it.
            api.CommentedOriginalMimeMessges.TryAdd(MessageData.GUID, receivedCommentedMimeMessage)

            currentChannelType = MessageData.ChannelType
            conversationGUID = MessageData.GUID
            emailSenderType = MessageData.SenderType

            skill = api.Skills.TryGetValue(MessageData.SkillID)
            Me.Language = api.Languages.TryGetValue(MessageData.LanguageID)
            ' The editor receives a new Struct_Conversation whose only set member is Language, so
            ' its language-dependent features work without a live conversation.
            EMailRichEditor.Conversation = New Struct_Conversation With {.Language = Language}

            ' This runs the setter's DisplayOnly branch, which removes the editing buttons, and
            ' also the send buttons when SenderType is Agent.
            currentViewMode = ViewMode.DisplayOnly

            If currentViewMode = ViewMode.Review Or currentViewMode = ViewMode.Parked Then
                setReceivedMimeMessage(receivedCommentedMimeMessage, True)
            Else
                ' The content goes into ReceivedEmailRichEdit because inReplyEdit is False.
                setReceivedMimeMessage(receivedCommentedMimeMessage, False)
            End If

            setAccordionIcons()
            TranslateUI()
            hideControls()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every side panel starts hidden. Expanding the EMail accordion in Load, or clicking an
    ''' accordion element, makes one visible.
    ''' </summary>
    Private Sub hideControls()
        Try
            FindControl.Visible = False
            TicketView.Visible = False
            ExtendedSwitchBoardControl.Visible = False
            AttachedDataEditControl.Visible = False
            EMailRichEditor.Visible = False
            AttachmentsGridControl.Visible = False
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub setAccordionIcons()
        Try
            Attachments_Accordion.Image = IconManager.My.Resources.Icons32.tag_white
            ' Only EMail and Fax replace the image. Any other channel type keeps the image set in
            ' the designer.
            If currentChannelType = ChannelType.EMail Then
                EMail_Accordion.Image = IconManager.My.Resources.Icons32.mail_white
            ElseIf currentChannelType = ChannelType.Fax Then
                EMail_Accordion.Image = IconManager.My.Resources.Icons32.print_white
            End If
            Find_Accordion.Image = IconManager.My.Resources.Icons32.search_white
            History_Accordion.Image = IconManager.My.Resources.Icons32.eye_white
            Transfer_Accordion.Image = IconManager.My.Resources.Icons32.forward_white
            AttachedData_Accordion.Image = IconManager.My.Resources.Icons32.contacts_white
            PreviousAgents_Accordion.Image = IconManager.My.Resources.Icons32.agent_list_white
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the attachment table and its grid columns. It is called once per constructor, because
    ''' adding the same DataColumn names a second time throws DuplicateNameException.
    ''' </summary>
    Private Sub createTable()
        Try
            With attachmentTable.Columns
                .Add("Received", GetType(Boolean))
                .Add("Filename", GetType(String))
                .Add("PathName", GetType(String))
            End With

            ' Binding after the columns exist makes the grid generate one column for each field,
            ' which the loop below then configures.
            AttachmentsGridControl.DataSource = attachmentTable
            Dim column As GridColumn
            For Each column In AttachmentsGridView.Columns
                Dim Option_ = column.OptionsColumn
                Option_.ReadOnly = True
                Option_.AllowEdit = False
                ' PathName and Received stay in the data but are hidden. Rows write "FileName",
                ' which the DataRow resolves to the "Filename" column because column lookup falls
                ' back to a case-insensitive match.
                If column.FieldName = "PathName" Or column.FieldName = "Received" Then
                    column.Visible = False
                Else
                    column.Caption = Localizer.Localize(column.FieldName)
                End If
            Next

            ' Unbound column whose per-row bitmap (the shell icon for the file extension) comes
            ' from CustomUnboundColumnData. Both image columns ask for visible index 0, so both
            ' appear before Filename.
            With AttachmentsGridView.Columns.AddField("Image")
                .VisibleIndex = 0
                .UnboundType = DevExpress.Data.UnboundColumnType.Object
                .DisplayFormat.FormatType = DevExpress.Utils.FormatType.None
                .ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                .Caption = " "
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
                .OptionsColumn.AllowSize = False
                .OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
                .OptionsColumn.AllowIncrementalSearch = True
                .OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.False
                .OptionsColumn.AllowMove = False
                .OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
                .OptionsColumn.AllowShowHide = False
                .OptionsColumn.FixedWidth = True
                .Width = 20
                .OptionsColumn.ShowInCustomizationForm = True
                .ShowButtonMode = ShowButtonModeEnum.ShowOnlyInEditor
            End With

            ' Second unbound column, showing a green badge for received rows and a yellow badge
            ' for local ones.
            With AttachmentsGridView.Columns.AddField("ReceivedImage")
                .VisibleIndex = 0
                .UnboundType = DevExpress.Data.UnboundColumnType.Object
                .DisplayFormat.FormatType = DevExpress.Utils.FormatType.None
                .ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
                .Caption = " "
                .OptionsColumn.AllowEdit = False
                .OptionsColumn.AllowFocus = False
                .OptionsColumn.AllowSize = False
                .OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
                .OptionsColumn.AllowIncrementalSearch = True
                .OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.False
                .OptionsColumn.AllowMove = False
                .OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
                .OptionsColumn.AllowShowHide = False
                .OptionsColumn.FixedWidth = True
                .Width = 20
                .OptionsColumn.ShowInCustomizationForm = True
                .ShowButtonMode = ShowButtonModeEnum.ShowOnlyInEditor
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Receives the answer under review or parked, which Load requests for Review and Parked. The
    ''' answer fills the headers and the attachment rows, and its body goes into the reply editor.
    ''' Tickets are then requested with the GUID as request ID, so that TicketsReceived can match
    ''' them.
    ''' </summary>
    Private Sub API_MimeMessageReceived(sender As Object, e As AgentMimeMessageReceivedEventArgs) Handles api.my_AgentMimeMessageReceived
        Try
            If e.GUID = conversationGUID Then
                receivedCommentedMimeMessage = e.CommentedMimeMessage
                displayEMail(e.CommentedMimeMessage)
                setReceivedMimeMessage(receivedCommentedMimeMessage, True)
                api.FindTickets(e.TicketID, e.GUID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Receives the customer's original, which Load always requests. Its body goes into the
    ''' received editor. Both handlers call displayEMail, so whichever message arrives last sets the
    ''' header labels, and the attachment rows of both accumulate.
    ''' </summary>
    Private Sub API_OriginalMimeMessageReceived(sender As Object, e As AgentMimeMessageReceivedEventArgs) Handles api.my_AgentOriginalMimeMessageReceived
        Try
            If e.GUID = conversationGUID Then
                receivedCommentedOriginalMimeMessage = e.CommentedMimeMessage
                displayEMail(e.CommentedMimeMessage)
                setReceivedMimeMessage(receivedCommentedOriginalMimeMessage, False)
                api.FindTickets(e.TicketID, e.GUID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the header labels and the window title from a message. Nothing is skipped quietly,
    ''' because TranslateUI calls this before any message has arrived.
    ''' </summary>
    Private Sub displayEMail(ByVal mimeMessage As CommentedMimeMessage)
        InvokeIfRequired(Me,
            Sub()
                Try
                    If Not mimeMessage Is Nothing Then
                        EMailRichEditor.SubjectLabelControl.Text = $"{Localizer.Localize("Subject")}: {mimeMessage.Subject}"
                        EMailRichEditor.ReceivedLabelControl.Text = $"{Localizer.Localize("Date")}: {mimeMessage.Date.ToString}"
                        ' Only the first To address is shown. The null-conditional operators leave
                        ' the value blank when To is missing.
                        EMailRichEditor.RecipinetLabelControl.Text = $"{Localizer.Localize("Recipient")}: {mimeMessage.To?.FirstOrDefault?.ToString}"
                        'Workaround für instext
                        If mimeMessage.Sender IsNot Nothing Then
                            ' Sender takes precedence over From for both the label and the window
                            ' title.
                            EMailRichEditor.SenderLabelControl.Text = $"{Localizer.Localize("Sender")}: {CType(mimeMessage.Sender, InternetAddress).ToString}"
                        Else
                            EMailRichEditor.SenderLabelControl.Text = $"{Localizer.Localize("Sender")}: {mimeMessage.From?.ToString}"
                        End If

                        ' The whole Cc list is rendered as one comma-separated string.
                        EMailRichEditor.CarbonCopyLabelControl.Text = $"{Localizer.Localize("CC")}: {mimeMessage.Cc.ToString}"

                        If mimeMessage.Sender IsNot Nothing Then
                            ' The title reads as "<localized channel type>: <sender> [<subject>]".
                            ' Without a conversation, the part before the colon is empty.
                            Text = $"{If([conversation] Is Nothing, Nothing, Localizer.Localize([conversation].ChannelType))}: {CType(mimeMessage.Sender, InternetAddress).ToString} [{mimeMessage.Subject}]"
                        Else
                            Text = $"{If([conversation] Is Nothing, Nothing, Localizer.Localize([conversation].ChannelType))}: {mimeMessage.From?.ToString} [{mimeMessage.Subject}]"
                        End If

                        ' Appends rows flagged as received. Nothing is cleared first, so every
                        ' message displayed adds its attachments to the table.
                        fillReceivedAttachmentsTable(mimeMessage, True)
                        Set_BarText(mimeMessage)
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Fills the status bar. The first From entry is cast to MailboxAddress for its display name. A
    ''' message with no From address, or a missing conversation, raises an exception that is traced,
    ''' and the remaining captions keep their old text.
    ''' </summary>
    Private Sub Set_BarText(ByVal EMail As MimeMessage)
        InvokeIfRequired(Me,
            Sub()
                Try
                    Customer_BarText.Caption = $"{Localizer.Localize("Name")}: {CType(EMail.From.FirstOrDefault, MailboxAddress).Name}"
                    CustomerAddress_BarText.Caption = $"{Localizer.Localize("EMail")}: {EMail.From.FirstOrDefault}"
                    To_BarText.Caption = $"{Localizer.Localize("To")}: {EMail.To.FirstOrDefault}"
                    Language_BarText.Caption = $"{Localizer.Localize("Language")}: {[conversation].Language.Name}"
                    Skill_BarText.Caption = $"{Localizer.Localize("Skill")}: {[conversation].ACD.Name}"
                    ReceivedTime_BarText.Caption = $"{Localizer.Localize("ReceivedTime")}: {[conversation].StartTime}"
                    ' The send time is the raw Date header of the message, whereas the received
                    ' time comes from the conversation's StartTime.
                    SendTime_BarText.Caption = $"{Localizer.Localize("SendTime")}: {EMail.Headers(HeaderId.Date)}"
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Adds one row for each MIME part flagged as an attachment. The MIME file name is split into
    ''' name and directory. A plain name such as "report.pdf" gives an empty PathName, so
    ''' GetCurrentCommentedMimeMessage never treats that row as a local file path.
    ''' </summary>
    Private Sub fillReceivedAttachmentsTable(ByVal mimeMessage As CommentedMimeMessage, AsReceived As Boolean)
        Try
            If Not mimeMessage.Attachments Is Nothing Then
                For Each attachment As MimePart In mimeMessage.Attachments
                    If attachment.IsAttachment Then
                        Dim attachmentRow As DataRow = attachmentTable.NewRow()
                        attachmentRow("FileName") = Path.GetFileName(attachment.FileName)
                        attachmentRow("PathName") = Path.GetDirectoryName(attachment.FileName)
                        attachmentRow("Received") = AsReceived
                        attachmentTable.Rows.Add(attachmentRow)
                        ' Each row is accepted immediately, so the table holds no pending changes,
                        ' and later Rows.Remove deletes rows outright.
                        attachmentTable.AcceptChanges()
                    End If
                Next
                attachmentTable.AcceptChanges()
                ' Refreshes the count in the accordion caption after rows are added.
                updateAttachementAccordion()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The caption is "Attachments" for an empty table and, for example, "Attachments (3)" for
    ''' three rows, with the word localized.
    ''' </summary>
    Private Sub updateAttachementAccordion()
        InvokeIfRequired(Me, Sub()
                                 If attachmentTable?.Rows.Count = 0 Then
                                     Attachments_Accordion.Text = Localizer.Localize("Attachments")
                                 Else
                                     Attachments_Accordion.Text = $"{Localizer.Localize("Attachments")} ({attachmentTable.Rows.Count})"
                                 End If
                             End Sub)
    End Sub
    ''' <summary>
    ''' Renders a message into the reply editor (inReplyEdit True) or the received editor. It joins
    ''' every HTML body part, turns cid image references into data URIs, falls back to plain-text
    ''' parts only when no HTML part exists, and then re-creates the stored comments. Afterwards it
    ''' refreshes the boilerplate view and may request the default template.
    ''' </summary>
    Private Sub setReceivedMimeMessage(ByVal mimeMessage As CommentedMimeMessage, ByVal inReplyEdit As Boolean)
        Dim replyHasContent As Boolean = False
        Dim htmlContent As String = String.Empty
        Dim RichEdit As DevExpress.XtraRichEdit.RichEditControl

        ' The editor is chosen outside the lambda, so the marshalled code always writes into the
        ' same control.
        If inReplyEdit Then RichEdit = EMailRichEditor.ReplyRichEdit Else RichEdit = EMailRichEditor.ReceivedEmailRichEdit

        InvokeIfRequired(Me,
            Sub()
                Try
                    ' The editor is cleared first, so loading a message again replaces the
                    ' previous body instead of appending to it.
                    RichEdit.HtmlText = String.Empty

                    Dim doc As Document = RichEdit.Document
                    For Each part As MimePart In mimeMessage.BodyParts
                        If Not part.IsAttachment Then
                            ' MediaSubtype is compared without regard to case, so "HTML" matches
                            ' as well. Several HTML parts are concatenated in body order.
                            If String.Compare(part.ContentType.MediaSubtype, "html", True) = 0 Then
                                replyHasContent = True
                                htmlContent &= CType(part, TextPart).Text
                            End If
                        End If
                        If part.ContentDisposition IsNot Nothing Then
                            ' An inline part's bytes are embedded in place of its reference. For
                            ' example, "cid:img1" in an image/png part becomes
                            ' "data:image/png;<transfer encoding>,<base64>". Only the exact
                            ' prefixes "cid:" and "CID:" are replaced, and a mixed-case prefix
                            ' stays unchanged.
                            If part.ContentDisposition.Disposition = "inline" Then
                                Dim EMailImageStream = New MemoryStream
                                part.Content.Open.CopyTo(EMailImageStream)
                                EMailImageStream.ReadToEnd
                                Dim Bytes = EMailImageStream.ToArray
                                Dim base64 = Convert.ToBase64String(Bytes, Base64FormattingOptions.InsertLineBreaks)
                                htmlContent = htmlContent.Replace($"cid:{part.ContentId}", $"data:{part.ContentType.MimeType};{part.ContentTransferEncoding},{base64}")
                                htmlContent = htmlContent.Replace($"CID:{part.ContentId}", $"data:{part.ContentType.MimeType};{part.ContentTransferEncoding},{base64}")
                            End If
                        End If
                    Next
                    ' The HTML is added only once, after the loop, so every inline replacement is
                    ' already in it. An empty string adds nothing.
                    If Not String.IsNullOrEmpty(htmlContent) Then doc.AppendHtmlText(htmlContent, InsertOptions.MatchDestinationFormatting)

                    doc.CaretPosition = doc.CreatePosition(1)

                    'Workaround für instext
                    If Not replyHasContent Then
                        ' Runs only when no HTML part was found. Each non-attachment plain-text
                        ' part is appended in order.
                        For Each part As TextPart In mimeMessage.BodyParts.OfType(Of TextPart)()
                            If Not part.IsAttachment Then
                                If String.Compare(part.ContentType.MediaSubtype, "plain", True) = 0 Then
                                    replyHasContent = True
                                    doc.AppendHtmlText(part.Text, InsertOptions.KeepSourceFormatting)
                                End If
                            End If
                        Next
                    End If

                    ' Comment ranges are document offsets, so they are applied only after the
                    ' whole body is in place. Offsets beyond the text make CreateRange throw,
                    ' which is traced, and the comments after that one are skipped.
                    If mimeMessage.Comments IsNot Nothing AndAlso
                            mimeMessage.Comments.Count > 0 Then
                        For Each commentEntry As Struct_Comment In mimeMessage.Comments
                            Dim docRange As DocumentRange = RichEdit.Document.CreateRange(commentEntry.Start, commentEntry.Length)
                            Dim docReplyComment As Comment = RichEdit.Document.Comments.Create(docRange, commentEntry.AgentName, commentEntry.CommentDate)
                            Dim docReplyCommentContent As SubDocument = docReplyComment.BeginUpdate
                            docReplyCommentContent.InsertHtmlText(docReplyCommentContent.CreatePosition(0), commentEntry.Comment)
                            docReplyComment.EndUpdate(docReplyCommentContent)
                        Next
                    End If

                    doc = Nothing
                    ' Publishes the plain text just loaded as the shared boilerplate message and
                    ' rebuilds the boilerplate list from it.
                    GeneralDefinitions.Struct_BoilerPlate.Message = RichEdit.Text
                    EMailRichEditor.BoilerplateControl.fillBoilerPlateView()

                    ' The default template is requested when pastStates.Any does not report
                    ' EMAIL_COMPOSE for this agent, or when the reply editor holds only
                    ' whitespace. The handler inserts the template only in Edit mode.
                    If Not [conversation].pastStates.Any(ConversationState.EMAIL_COMPOSE, api.Agent) OrElse EMailRichEditor.ReplyRichEdit.Text.Trim.Length = 0 Then api.Request_DefaultTemplate(conversationGUID)
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Inserts the server's default template at position 0 of the reply editor, so it lands above
    ''' any text already there. Template variables are resolved against the conversation first, and
    ''' an empty template inserts nothing.
    ''' </summary>
    Private Sub _API_DefaultTemplateReceived(sender As Object, e As DefaultTemplateReceivedEventArgs) Handles api.DefaultTemplateReceived
        Try
            If e.GUID = conversationGUID AndAlso currentViewMode = ViewMode.Edit Then
                InvokeIfRequired(Me,
                 Sub()
                     Try
                         If Not String.IsNullOrEmpty(e.Template) Then
                             Dim msgTemplate = EMailEditorHelpers.ReplaceTemplateVariables([conversation], e.Template, api)
                             EMailRichEditor.ReplyRichEdit.Document.InsertHtmlText(
                                 EMailRichEditor.ReplyRichEdit.Document.CreatePosition(0),
                                 msgTemplate, InsertOptions.KeepSourceFormatting)
                         End If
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
    ''' Skipped for inbound mail and fax conversations. For each ticket, it picks the newest e-mail
    ''' whose SenderType is not the enum's zero value, by descending Start, and asks the server for
    ''' its content. That content arrives in api_CorrespondingMailFaxContentReceived.
    ''' </summary>
    Private Sub RequestRelatedEMail()
        Try
            If Not [conversation].ConversationType = ConversationType.InboundEMail And
                Not [conversation].ConversationType = ConversationType.InboundFax Then

                For Each currentTicket As Ticket In Tickets
                    Dim eMailList As List(Of EMail) = currentTicket.EMails
                    Dim relevantEMails = eMailList.Where(Function(entry As EMail) _
                                                                (entry.SenderType) <> 0)
                    Dim validEMail = relevantEMails.OrderByDescending(Function(entry As EMail) _
                                                                    entry.Start).FirstOrDefault

                    If validEMail IsNot Nothing Then
                        api.Request_CorrespondingConversationContent(validEMail.GUID, validEMail.ID)
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Chooses captions, tooltips and icons for the action buttons from the supervision state.
    ''' Review variants apply when the agent's profile is e-mail supervised, or when the
    ''' conversation is supervised and this agent answers it. Correct replaces Park when the
    ''' conversation is supervised and someone else is the answering agent. Without a conversation,
    ''' only the two send buttons are set.
    ''' </summary>
    Private Sub setIcons()
        InvokeIfRequired(Me,
              Sub()
                  Try
                      If Not [conversation] Is Nothing Then
                          If api.Agent.EffectiveAgentProfile.IsEMailSupervised OrElse
                              ([conversation].IsSupervised AndAlso [conversation].AnsweringAgent IsNot Nothing AndAlso
                              [conversation].AnsweringAgent.ID = api.Agent.ID) Then

                              ' The red background distinguishes the review action from a plain
                              ' send, which uses the bare sending icon.
                              BTN_SendOrReview.Image = IconsManager.CombineImageWithBackground(IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.Sending), IconManager.My.Resources.Icons8.back_red)
                              BTN_SendOrReview.SuperTip = New DevExpress.Utils.SuperToolTip
                              BTN_SendOrReview.SuperTip.Items.Add(Localizer.Tip("ReviewContact"))
                              BTN_SendOrReview.Text = Localizer.Localize("Review")

                              BTN_SendAllOrReview.Image = IconsManager.CombineImageWithBackground(IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.Sending), IconManager.My.Resources.Icons8.back_red)
                              BTN_SendAllOrReview.SuperTip = New DevExpress.Utils.SuperToolTip
                              BTN_SendAllOrReview.SuperTip.Items.Add(Localizer.Tip("ReviewContact"))
                              BTN_SendAllOrReview.Text = Localizer.Localize("Review")
                          Else
                              BTN_SendOrReview.Image = IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.Sending)
                              BTN_SendOrReview.SuperTip = New DevExpress.Utils.SuperToolTip
                              BTN_SendOrReview.SuperTip.Items.Add(Localizer.Tip("SendContact"))
                              BTN_SendOrReview.Text = Localizer.Localize("Send")

                              BTN_SendAllOrReview.Image = IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.Sending)
                              BTN_SendAllOrReview.SuperTip = New DevExpress.Utils.SuperToolTip
                              BTN_SendAllOrReview.SuperTip.Items.Add(Localizer.Tip("SendAllContact"))
                              BTN_SendAllOrReview.Text = Localizer.Localize("SendAll")
                          End If

                          If [conversation].IsSupervised AndAlso [conversation].AnsweringAgent IsNot Nothing AndAlso
                                Not [conversation].AnsweringAgent.ID = api.Agent.ID Then
                              ' The green background marks Correct, which sends the answer back,
                              ' as distinct from Park.
                              BTN_ParkOrCorrect.Image = IconsManager.CombineImageWithBackground(IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.OnHold), IconManager.My.Resources.Icons8.back_green)
                              BTN_ParkOrCorrect.SuperTip = New DevExpress.Utils.SuperToolTip
                              BTN_ParkOrCorrect.SuperTip.Items.Add(Localizer.Tip("CorrectContact"))
                              BTN_ParkOrCorrect.Text = Localizer.Localize("Correct")
                          Else
                              BTN_ParkOrCorrect.Image = IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.OnHold)
                              BTN_ParkOrCorrect.SuperTip = New DevExpress.Utils.SuperToolTip
                              BTN_ParkOrCorrect.SuperTip.Items.Add(Localizer.Tip("ParkContact"))
                              BTN_ParkOrCorrect.Text = Localizer.Localize("Park")
                          End If

                          BTN_Reject.Image = IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.Rejected)
                          BTN_Reject.SuperTip = New DevExpress.Utils.SuperToolTip
                          BTN_Reject.SuperTip.Items.Add(Localizer.Tip("RejectContact"))
                          BTN_Reject.Text = Localizer.Localize("Reject")

                          BTN_CloseAsAnswered.Image = IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.EmailHandled)
                          BTN_CloseAsAnswered.SuperTip = New DevExpress.Utils.SuperToolTip
                          BTN_CloseAsAnswered.SuperTip.Items.Add(Localizer.Tip("CloseAsSend"))
                          BTN_CloseAsAnswered.Text = Localizer.Localize("CloseAsSend")

                          Transfer_Accordion.SuperTip = New DevExpress.Utils.SuperToolTip
                          Transfer_Accordion.SuperTip.Items.Add(Localizer.Tip("OpenSwitchboard"))
                          Transfer_Accordion.Text = Localizer.Localize("Transfer")
                      Else
                          BTN_SendOrReview.Image = IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.Sending)
                          BTN_SendOrReview.SuperTip.Items.Add(Localizer.Tip("SendContact"))
                          BTN_SendOrReview.Text = Localizer.Localize("Send")

                          BTN_SendAllOrReview.Image = IconsManager.GetImage(currentChannelType, SwyxWareRelated.ChannelState.Sending)
                          BTN_SendAllOrReview.SuperTip.Items.Add(Localizer.Tip("SendAllContact"))
                          BTN_SendAllOrReview.Text = Localizer.Localize("SendAll")
                      End If
                  Catch ex As Exception
                      Trace.Error(ex)
                  End Try
              End Sub)
    End Sub

    ''' <summary>
    ''' The editor is visible exactly while the EMail accordion is expanded, and collapsing it hides
    ''' the editor.
    ''' </summary>
    Private Sub activateSelectedElements()
        EMailRichEditor.Visible = EMail_Accordion.Expanded
    End Sub
    ''' <summary>
    ''' The EMail and Attachments accordions exclude each other: expanding one collapses the other
    ''' and hides the remaining panels. A collapse enters neither branch, but editor visibility is
    ''' still updated.
    ''' </summary>
    Private Sub AccordionControl_ExpandStateChanged(sender As Object, e As DevExpress.XtraBars.Navigation.ExpandStateChangedEventArgs) Handles AccordionControl.ExpandStateChanged
        Try
            If e.Element Is EMail_Accordion AndAlso EMail_Accordion.Expanded Then
                Attachments_Accordion.Expanded = False
                FindControl.Visible = False
                ExtendedSwitchBoardControl.Visible = False
                TicketView.Visible = False
                AttachedDataEditControl.Visible = False
                AttachmentsGridControl.Visible = False
                LastConnectedAgentsListBoxControl.Visible = False
            ElseIf e.Element Is Attachments_Accordion AndAlso Attachments_Accordion.Expanded Then
                EMail_Accordion.Expanded = False
                FindControl.Visible = False
                ExtendedSwitchBoardControl.Visible = False
                TicketView.Visible = False
                AttachedDataEditControl.Visible = False
                AttachmentsGridControl.Visible = True
                LastConnectedAgentsListBoxControl.Visible = False
            End If

            activateSelectedElements()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the panel-style accordion elements. Both expandable groups are collapsed, and at
    ''' most the panel belonging to the clicked element is shown.
    ''' </summary>
    Private Sub Accordion_Click(sender As Object, e As EventArgs) Handles Attachments_Accordion.Click, History_Accordion.Click, Find_Accordion.Click, Transfer_Accordion.Click, AttachedData_Accordion.Click, PreviousAgents_Accordion.Click
        Try
            EMail_Accordion.Expanded = False
            Attachments_Accordion.Expanded = False
            FindControl.Visible = sender Is Find_Accordion
            AttachedDataEditControl.Visible = sender Is AttachedData_Accordion
            AttachmentsGridControl.Visible = Attachments_Accordion.Expanded
            TicketView.Visible = sender Is History_Accordion
            ExtendedSwitchBoardControl.Visible = sender Is Transfer_Accordion
            LastConnectedAgentsListBoxControl.Visible = sender Is PreviousAgents_Accordion
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Load completes the set-up that depends on the conversation: icons, the EMail group expanded
    ''' (which shows the editor through ExpandStateChanged) and the supervision limits. It then
    ''' requests the original, plus the answer for Review and Parked, and restores the size saved on
    ''' HandleDestroyed.
    ''' </summary>
    Private Sub EMailEditForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            setIcons()
            Attachments_Accordion.Expanded = False
            EMail_Accordion.Expanded = True

            If Not conversation Is Nothing AndAlso Not api Is Nothing Then
                ' In supervision, rejecting, closing unanswered, sending to all and transferring
                ' are unavailable, so those elements are removed. Single send and park remain.
                If [conversation].IsSupervised OrElse api.Agent.EffectiveAgentProfile.IsEMailSupervised Then
                    EMail_Accordion.Elements.Remove(BTN_Reject)
                    EMail_Accordion.Elements.Remove(BTN_CloseAsAnswered)
                    EMail_Accordion.Elements.Remove(BTN_SendAllOrReview)

                    Transfer_Accordion.Visible = False
                End If

                ' The original arrives asynchronously in API_OriginalMimeMessageReceived.
                api.Request_Conversation_Original_MimeMessage([conversation].ID)
                ' The review and corrections views show the answer under review in the editor.
                If currentViewMode = ViewMode.Review OrElse currentViewMode = ViewMode.Parked Then api.Request_Conversation_MimeMessage([conversation].ID)
            End If

            ' Set here rather than in the constructors, so that every constructor path receives
            ' it.
            FindControl.API = api

            Size = My.Settings.EMailFormSize
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each chosen file is opened only to read its length. A file within MaxMailFaxSize becomes a
    ''' local row (Received False) whose directory is kept in PathName, so the file can be attached
    ''' when the reply is built.
    ''' </summary>
    Private Sub BTN_AddAttachment_Click(sender As Object, e As EventArgs) Handles BTN_AddAttachment.Click
        Try
            Dim fileDialog As OpenFileDialog = New OpenFileDialog
            If fileDialog.ShowDialog = DialogResult.OK Then
                Dim fileNames As String() = fileDialog.FileNames
                For Each fileName In fileNames
                    Dim stream As FileStream = New FileStream(fileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                    If stream.Length <= MaxMailFaxSize Then
                        stream.Flush()
                        stream.Close()

                        Dim attachmentRow As DataRow = attachmentTable.NewRow
                        attachmentRow("FileName") = Path.GetFileName(fileName)
                        attachmentRow("PathName") = Path.GetDirectoryName(fileName)
                        attachmentRow("Received") = False
                        attachmentTable.Rows.Add(attachmentRow)
                        attachmentTable.AcceptChanges()
                    Else
                        XtraMessageBox.AllowCustomLookAndFeel = True
                        ' "%S%" in the localized text becomes, for a 6,000,000-byte file, "6000000
                        ' Max: [5242880]".
                        XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localizer.Localize("MaxMailSizeExceeded").Replace("%S%", $"{stream.Length} Max: [{MaxMailFaxSize}]"))
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The send-all button passes toAll True, and the single send button passes False. The flag
    ''' only matters when the message is sent rather than reviewed.
    ''' </summary>
    Private Sub BTN_SendAllOrReview_Click(sender As Object, e As EventArgs) Handles BTN_SendAllOrReview.Click
        sendCommentedMimeMessage(True)
    End Sub

    Private Sub BTN_SendOrReview_Click(sender As Object, e As EventArgs) Handles BTN_SendOrReview.Click
        sendCommentedMimeMessage(False)
    End Sub

    ''' <summary>
    ''' Instead of answering in place, asks the server to create a new outbound conversation. Its
    ''' recipient is the received From, with the received subject, a new channel GUID and the
    ''' received message as base bytes. Channel types other than Fax and EMail leave
    ''' ConversationType at its default. The form closes as soon as the request is sent.
    ''' </summary>
    Private Sub createManualReply()

        Try


            Dim msg = New VellaTo.AgentMessaging.MSG_Agent_TryCreateManualConversation()
            msg.AgentID = api.Agent.ID
            msg.Language = Language
            msg.Skill = skill
            msg.Recipient = receivedCommentedMimeMessage.From().ToString
            msg.Subject = receivedCommentedMimeMessage.Subject
            msg.ChannelID = Guid.NewGuid.ToString
            msg.BaseMessage = receivedCommentedMimeMessage.ToByteArray

            If currentChannelType = ChannelType.Fax Then
                msg.ConversationType = ConversationType.OutboundFax
            ElseIf currentChannelType = ChannelType.EMail Then
                msg.ConversationType = ConversationType.OutboundEMail
            End If

            api.SendMessage(msg)
            InvokeIfRequired(Me, Sub() Close())

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Either creates a manual reply (customer content shown DisplayOnly) or builds the reply and
    ''' sends it, or routes it to review. The accordion is disabled while this runs and is
    ''' re-enabled in Finally, even after an exception.
    ''' </summary>
    Private Sub sendCommentedMimeMessage(ByVal toAll As Boolean)
        Try
            InvokeIfRequired(Me, Sub() AccordionControl.Enabled = False)
            If emailSenderType = SenderType.Customer AndAlso currentViewMode = ViewMode.DisplayOnly Then
                createManualReply()
            Else
                ' Comments are taken and stripped from the reply editor before the message is
                ' built, so the HTML read afterwards no longer contains them. This happens even
                ' when the reply turns out to be empty.
                Dim comments = getComments()
                If Not isReplyEmpty() Then
                    ' The built message is serialized and read back into a new
                    ' CommentedMimeMessage, which then gets the extra recipient and the subject.
                    Dim ToArray As Byte() = GetCurrentCommentedMimeMessage.ToByteArray
                    Dim messageToSend As CommentedMimeMessage = New CommentedMimeMessage(ToArray)

                    'TO evtl. austauschen
                    If [conversation].IsManuallyCreated Then
                        Dim sender As MailboxAddress = Nothing
                        ' A failed recipient lookup is only traced, and sending continues.
                        Try
                            sender = [conversation].Recipient.GetFirstMailboxAddress
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                        messageToSend.To.Add(sender)
                    End If

                    ' The subject is taken from the cached original. If the original has not
                    ' arrived yet, the indexer throws and nothing is sent.
                    messageToSend.Subject = api.CommentedOriginalMimeMessges.Item(conversationGUID).Subject

                    'EMailReview
                    If (api.Agent.EffectiveAgentProfile.IsEMailSupervised Or [conversation].IsSupervised) AndAlso Not api.Agent.EffectiveAgentProfile.IsSupervisor Then
                        api.Request_Review_EMail(messageToSend, conversationGUID, comments)
                    Else
                        api.Send_EMail(messageToSend, conversationGUID, toAll, comments)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        Finally
            InvokeIfRequired(Me, Sub() AccordionControl.Enabled = True)
        End Try
    End Sub

    ''' <summary>
    ''' Only a truly empty reply counts as empty, so whitespace is sent. The template check in
    ''' setReceivedMimeMessage trims instead.
    ''' </summary>
    Private Function isReplyEmpty() As Boolean
        Return String.IsNullOrEmpty(EMailRichEditor.ReplyRichEdit.Text)
    End Function

    ''' <summary>
    ''' Builds the reply from the reply editor's HTML. It adds local file attachments and, when a
    ''' corresponding message is cached, that message's attachments. From, To and Subject come from
    ''' receivedCommentedMimeMessage, and Cc comes from the original when present. It returns
    ''' Nothing after a traced failure.
    ''' </summary>
    Public Function GetCurrentCommentedMimeMessage() As CommentedMimeMessage
        Try
            Dim attachmentList As New List(Of String)
            For Each row As System.Data.DataRow In attachmentTable.Rows
                If Not CBool(row.Item("Received")) Then
                    ' A local row contributes its full path, for example PathName "C:\Docs" and
                    ' FileName "a.pdf" give "C:\Docs\a.pdf". Rows with an empty PathName are
                    ' skipped.
                    If Not String.IsNullOrEmpty(row.Item("PathName")) Then attachmentList.Add(CStr(row.Item("PathName")) & Path.DirectorySeparatorChar & CStr(row.Item("FileName")))
                End If
            Next

            Dim messageCreator As MimeMessageCreator

            If api.CommentedCorrespondingMimeMessages.ContainsKey(conversationGUID) Then
                For Each attachmentEntity In DirectCast(api.CommentedCorrespondingMimeMessages.Item(conversationGUID), CommentedMimeMessage).Attachments
                    If TypeOf attachmentEntity Is MimePart Then
                        ' A path equal to the FileName of a corresponding attachment is dropped,
                        ' because the creator receives that part directly. This prevents the same
                        ' attachment from being added twice.
                        If attachmentList.Contains(DirectCast(attachmentEntity, MimePart).FileName) Then
                            attachmentList.Remove(DirectCast(attachmentEntity, MimePart).FileName)
                        End If
                    End If
                Next

                messageCreator = New MimeMessageCreator(EMailRichEditor.ReplyRichEdit.HtmlText,
                                                        attachmentList,
                                                        DirectCast(api.CommentedCorrespondingMimeMessages.Item(conversationGUID), CommentedMimeMessage).Attachments)
            Else
                messageCreator = New MimeMessageCreator(EMailRichEditor.ReplyRichEdit.HtmlText,
                                                        attachmentList)
            End If

            Dim createdMimeMessage = messageCreator.CreateMimeMessage()
            If Not receivedCommentedMimeMessage Is Nothing Then
                createdMimeMessage.From.AddRange(receivedCommentedMimeMessage.From)
                createdMimeMessage.To.AddRange(receivedCommentedMimeMessage.To)
                createdMimeMessage.Subject = receivedCommentedMimeMessage.Subject
            End If
            ' The received mail's Cc (its original, as the window shows it), which the server keeps for a reply to all.
            Dim received = If(receivedCommentedOriginalMimeMessage, receivedCommentedMimeMessage)
            If received IsNot Nothing Then createdMimeMessage.Cc.AddRange(received.Cc)

            Return createdMimeMessage
        Catch ex As Exception
            Trace.Error(ex)

        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The handled flag must be set before Close, so that FormClosing does not ask to reject a
    ''' conversation the server has already finished.
    ''' </summary>
    Private Sub api_my_ConversationStateChanged(sender As Object, e As ConversationStateChangedEventArgs) Handles api.my_ConversationStateChanged
        Try
            If e.Conversation.GUID = conversationGUID Then
                If e.State = ConversationState.Finished OrElse e.State = ConversationState.Finalized Then
                    _conversationHandled = True
                    InvokeIfRequired(Me, Sub() Close())
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private ReadOnly Property Tickets() As IEnumerable(Of Ticket)
        Get
            Return TicketView.Tickets
        End Get
    End Property

    ''' <summary>
    ''' Tickets are matched on the GUID passed to FindTickets as request ID. Related e-mail is
    ''' requested when pastStates.Any reports EMAIL_COMPOSE, which Activated reports to the server.
    ''' </summary>
    Private Sub _agentApi_TicketsReceived(sender As Object, e As TicketReceiveEventArgs) Handles api.TicketsReceived
        Try
            If e.RequestID = conversationGUID Then
                TicketView.Tickets = e.Tickets
                If conversation.pastStates.Any(ConversationState.EMAIL_COMPOSE) Then
                    RequestRelatedEMail()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the two unbound image cells. ListSourceRowIndex indexes attachmentTable directly,
    ''' because the table is the grid's data source.
    ''' </summary>
    Private Sub AttachmentsGridView_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles AttachmentsGridView.CustomUnboundColumnData
        Try
            If e.Column.FieldName = "Image" Then
                Dim row As DataRow = attachmentTable.Rows.Item(e.ListSourceRowIndex)
                ' An exception from the icon lookup is traced, and that cell stays empty.
                e.Value = getAssociatedIcon(System.IO.Path.GetExtension(row.Item("FileName")))
            ElseIf e.Column.FieldName = "ReceivedImage" Then
                Dim row As DataRow = attachmentTable.Rows.Item(e.ListSourceRowIndex)
                If CBool(row.Item("Received")) Then
                    e.Value = IconsManager.CombineImageWithBackground(IconManager.My.Resources.Icons16.back_green, IconManager.My.Resources.Icons16.cart_white)
                Else
                    e.Value = IconsManager.CombineImageWithBackground(IconManager.My.Resources.Icons16.back_yellow, IconManager.My.Resources.Icons16.cart_white)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps file extensions to icon sources. It is built once per form, when the field is
    ''' initialized.
    ''' </summary>
    Dim ApplicationIcons As Hashtable = myCCControls.FileTypeAndIcon.RegisteredFileType.GetFileTypeAndIcon()
    Private currentImageSize As ImageSize
    Private currentSize As Size

    ''' <summary>
    ''' Looks up the icon source for an extension such as ".pdf" and extracts a large icon, or a
    ''' small one for ImageSize.Small. An extension missing from the table gives a null Hashtable
    ''' entry, whose ToString throws. That exception reaches the caller.
    ''' </summary>
    Private Function getAssociatedIcon(fileType As String) As Bitmap
        Try
            Dim iconPath As String = ApplicationIcons.Item(fileType).ToString
            If String.IsNullOrEmpty(iconPath) Then
                Return Nothing
            End If

            Dim fileIcon As System.Drawing.Icon = Nothing
            Dim largeIcon As Boolean = True
            If currentImageSize = ImageSize.Small Then
                largeIcon = False
            End If
            fileIcon = myCCControls.FileTypeAndIcon.RegisteredFileType.ExtractIconFromFile(iconPath, largeIcon)

            If Not fileIcon Is Nothing Then
                Return fileIcon.ToBitmap
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Asks to reject only when the form could change the conversation (any mode other than
    ''' DisplayOnly) and the server has not finished it. Yes rejects, with AgentReject for manually
    ''' created conversations and InformProcess otherwise, and lets the form close. No cancels
    ''' closing.
    ''' </summary>
    Private Sub EMailEditForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not currentViewMode = ViewMode.DisplayOnly Then
                If Not _conversationHandled Then
                    XtraMessageBox.AllowCustomLookAndFeel = True
                    ' The prompt text and caption share the key "Reject" plus the channel type
                    ' name, for example "RejectEMail".
                    If XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localizer.Localize($"Reject{[conversation].ChannelType.ToString}"), Localizer.Localize($"Reject{[conversation].ChannelType.ToString}"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                        If [conversation].IsManuallyCreated Then
                            api.MSG_RejectConversation([conversation], GeneralEnums.RejectReason.AgentReject)
                        Else
                            api.MSG_RejectConversation([conversation], GeneralEnums.RejectReason.InformProcess)
                        End If

                    Else
                        e.Cancel = True
                    End If
                Else
                    e.Cancel = False 'Conversation schon am Server gemeldet Bearbeitung abgeschlosen Fenster kann geschlossen werden
                End If
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Removes this form's registry entries and the messages cached under its GUID. Setting the
    ''' WithEvents field to Nothing detaches every api handler, so later API events no longer reach
    ''' the closed form.
    ''' </summary>
    Private Sub EMailEditForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' The two-argument TryRemove removes by key alone; the second argument only receives
            ' the removed value.
            EMailForms.TryRemove(conversationGUID, Me)
            If Not receivedCommentedOriginalMimeMessage Is Nothing Then
                EMailForms.TryRemove(receivedCommentedOriginalMimeMessage.MessageId, Me)
            End If
            If Not api.CommentedOriginalMimeMessges Is Nothing Then
                api.CommentedOriginalMimeMessges.TryRemove(conversationGUID, Nothing)
            End If
            If Not api.CommentedCorrespondingMimeMessages Is Nothing Then
                api.CommentedCorrespondingMimeMessages.TryRemove(conversationGUID, Nothing)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        api = Nothing
    End Sub

    ''' <summary>
    ''' When the conversation now belongs to another agent, the form closes without a reject prompt,
    ''' because the handled flag is set first.
    ''' </summary>
    Private Sub _API_ConversationAgentChanged(ByVal sender As Object, ByVal e As ConversationAgentEventArgs) Handles api.ConversationAgentChanged
        Try
            If e.Conversation.GUID = conversationGUID Then
                If e.Conversation.Agent <> api.Agent Then
                    _conversationHandled = True
                    InvokeIfRequired(Me,
                        Sub()
                            Try
                                Close()
                            Catch ex As Exception
                                Trace.Error(ex)
                            End Try
                        End Sub)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Parks the current reply or sends it back for corrections. The comments are taken first, the
    ''' same way as when sending. A supervisor working on a supervised conversation requests
    ''' corrections, and everyone else parks. An empty reply does nothing.
    ''' </summary>
    Private Sub BTN_Park_Click(sender As Object, e As EventArgs) Handles BTN_ParkOrCorrect.Click
        Try
            Dim comments = getComments()
            If Not isReplyEmpty() Then
                Dim currentMessage = GetCurrentCommentedMimeMessage()

                'TO evtl. austauschen
                If [conversation].IsManuallyCreated Then
                    Dim recipientAddress As MailboxAddress = Nothing
                    Try
                        recipientAddress = [conversation].Recipient.GetFirstMailboxAddress
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                    currentMessage.To.Add(recipientAddress)
                End If

                ' The subject comes from the cached original, so both this path and sending keep
                ' the received subject.
                currentMessage.Subject = api.CommentedOriginalMimeMessges.Item(conversationGUID).Subject
                If [conversation].IsSupervised AndAlso api.Agent.EffectiveAgentProfile.IsSupervisor Then
                    api.Request_Corrections_EMail(currentMessage.ToByteArray, conversationGUID, comments)
                Else
                    api.Park_EMail(currentMessage.ToByteArray, conversationGUID, comments)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a related or previously saved reply into the reply editor. Its attachments become rows
    ''' flagged False, so they can be deleted from the context menu, and
    ''' GetCurrentCommentedMimeMessage passes them on as parts.
    ''' </summary>
    Private Sub api_CorrespondingMailFaxContentReceived(sender As Object, e As MailFaxContentReceiveEventArgs) Handles api.CorrespondingMailFaxContentReceived
        InvokeIfRequired(Me,
            Sub()
                Try
                    If e.GUID = conversationGUID Then
                        setReceivedMimeMessage(api.CommentedCorrespondingMimeMessages.Item(conversationGUID), True)
                        fillReceivedAttachmentsTable(api.CommentedCorrespondingMimeMessages.Item(conversationGUID), False)
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Re-applies every text that depends on language: the header labels from the received message,
    ''' the button captions and icons, and the accordion captions.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        InvokeIfRequired(Me,
            Sub()
                Try
                    displayEMail(receivedCommentedMimeMessage)
                    setIcons()

                    ' The EMail accordion is captioned with the localized channel type of the
                    ' conversation.
                    EMail_Accordion.Text = Localizer.Localize([conversation].ChannelType)
                    updateAttachementAccordion()
                    Find_Accordion.Text = Localizer.Localize("Find")
                    History_Accordion.Text = Localizer.Localize("History")
                    AttachedData_Accordion.Text = Localizer.Localize("AttachedData")
                    PreviousAgents_Accordion.Text = Localizer.Localize("PreviousAgents")
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' On a double left-click, the row's file name is looked up in the original's attachments and
    ''' then in the corresponding message's. A matching part is decoded into the user's Documents
    ''' folder under its file name, overwriting any existing file, and then opened. Rows with no
    ''' matching part open the local file from PathName and FileName.
    ''' </summary>
    Private Sub AttachmentsGridView_RowClick(sender As Object, e As RowClickEventArgs) Handles AttachmentsGridView.RowClick
        Try
            If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso
               e.Clicks >= 2 Then

                Dim FocusedDataRow = attachmentTable.Rows(e.RowHandle)
                Dim SelectedCommentedMimePart As MimePart = Nothing
                If api.CommentedOriginalMimeMessges.ContainsKey(conversationGUID) Then
                    SelectedCommentedMimePart = DirectCast(api.CommentedOriginalMimeMessges.Item(conversationGUID), CommentedMimeMessage).Attachments.Where(Function(entry) DirectCast(entry, MimePart).FileName = CStr(FocusedDataRow.Item("FileName"))).FirstOrDefault
                End If

                If SelectedCommentedMimePart Is Nothing AndAlso api.CommentedCorrespondingMimeMessages.ContainsKey(conversationGUID) Then
                    SelectedCommentedMimePart = DirectCast(api.CommentedCorrespondingMimeMessages.Item(conversationGUID), CommentedMimeMessage).Attachments.Where(Function(entry) DirectCast(entry, MimePart).FileName = CStr(FocusedDataRow.Item("FileName"))).FirstOrDefault
                End If
                If Not SelectedCommentedMimePart Is Nothing Then
                    Dim myDocumentPath = String.Format("{0}\{1}", Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), Path.GetFileName(SelectedCommentedMimePart.FileName))
                    ' The file is created and the decoded content written before Process.Start is
                    ' called.
                    Using fs As System.IO.FileStream = File.Create(myDocumentPath)
                        SelectedCommentedMimePart.Content.DecodeTo(fs)
                        fs.Flush()
                        fs.Close()
                        System.Diagnostics.Process.Start(myDocumentPath)

                    End Using
                Else
                    System.Diagnostics.Process.Start(Path.Combine(FocusedDataRow("PathName"), FocusedDataRow("FileName")))
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rejecting is offered only when neither the conversation nor the profile is supervised.
    ''' Otherwise an explanation is shown and nothing is sent. Manually created conversations are
    ''' rejected with AgentReject, and all others with InformProcess.
    ''' </summary>
    Private Sub BTN_Reject_Click(sender As Object, e As EventArgs) Handles BTN_Reject.Click
        Try

            If Not [conversation].IsSupervised AndAlso Not api.Agent.EffectiveAgentProfile.IsEMailSupervised Then
                XtraMessageBox.AllowCustomLookAndFeel = True
                If XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localizer.Localize($"Reject{[conversation].ChannelType.ToString}"), Localizer.Localize($"Reject{[conversation].ChannelType.ToString}"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    If [conversation].IsManuallyCreated Then
                        api.MSG_RejectConversation([conversation], GeneralEnums.RejectReason.AgentReject)
                    Else
                        api.MSG_RejectConversation([conversation], GeneralEnums.RejectReason.InformProcess)
                    End If
                End If
            Else
                XtraMessageBox.AllowCustomLookAndFeel = True
                XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, $"{Localizer.Localize([conversation].ChannelType)}: {Localizer.Localize("RejectDenyInSupervision")}", Localizer.Localize($"Reject{[conversation].ChannelType.ToString}"), MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing unanswered is sent as a reject with reason CloseUnanswered, under the same
    ''' supervision rule as rejecting. The denial message reuses the Reject caption key.
    ''' </summary>
    Private Sub BTN_CloseAsAnswered_Click(sender As Object, e As EventArgs) Handles BTN_CloseAsAnswered.Click
        Try
            If Not [conversation].IsSupervised AndAlso Not api.Agent.EffectiveAgentProfile.IsEMailSupervised Then
                XtraMessageBox.AllowCustomLookAndFeel = True
                If XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localizer.Localize($"CloseUnanswered{[conversation].ChannelType.ToString}"), Localizer.Localize($"CloseUnanswered{[conversation].ChannelType.ToString}"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                    api.MSG_RejectConversation([conversation], GeneralEnums.RejectReason.CloseUnanswered)
                End If
            Else
                XtraMessageBox.AllowCustomLookAndFeel = True
                XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, $"{Localizer.Localize([conversation].ChannelType)}: {Localizer.Localize("CloseAsAnsweredDenyInSupervision")}", Localizer.Localize($"Reject{[conversation].ChannelType.ToString}"), MessageBoxButtons.OK)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Before a transfer, the current reply and its comments are saved under the GUID, replacing
    ''' any earlier corresponding message. Here the message is built before getComments strips the
    ''' comments from the editor, which is the reverse of the send and park paths.
    ''' </summary>
    Private Sub ExtendedSwitchBoardControl_OnEMailTransfer(sender As Object, e As EventArgs) Handles ExtendedSwitchBoardControl.OnEMailTransfer
        Try
            If api.CommentedCorrespondingMimeMessages.ContainsKey(conversationGUID) Then
                api.CommentedCorrespondingMimeMessages.Item(conversationGUID) = GetCurrentCommentedMimeMessage()
                api.CommentedCorrespondingMimeMessages.Item(conversationGUID).Comments = getComments()
            Else
                api.CommentedCorrespondingMimeMessages.TryAdd(conversationGUID, GetCurrentCommentedMimeMessage())
                api.CommentedCorrespondingMimeMessages.Item(conversationGUID).Comments = getComments()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the comments through the editor control, then deletes every comment from the reply
    ''' document. The count is taken at the start of the loop, and index 0 is removed each time:
    ''' three comments mean three removals of the current first comment. A failing single removal is
    ''' ignored, and a failure elsewhere returns Nothing.
    ''' </summary>
    Public Function getComments() As IEnumerable(Of Struct_Comment)
        Try
            Dim comments As List(Of Struct_Comment) = EMailRichEditor.getComments()

            For curCount As Integer = 1 To EMailRichEditor.ReplyRichEdit.Document.Comments.Count
                If EMailRichEditor.ReplyRichEdit.Document.Comments.Count > 0 Then
                    Try
                        EMailRichEditor.ReplyRichEdit.Document.Comments.RemoveAt(0)
                    Catch ex As Exception
                    End Try
                End If
            Next

            Return comments
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Reports EMAIL_COMPOSE to the server while the form is active, and EMAIL_IDLE when it loses
    ''' focus. The null-conditional operator matters because api is Nothing after FormClosed.
    ''' </summary>
    Private Sub EMailEditForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Try
            api?.Request_ConversationState([conversation], GeneralEnums.ConversationState.EMAIL_COMPOSE)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Private Sub EMailEditForm_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        Try
            api?.Request_ConversationState([conversation], GeneralEnums.ConversationState.EMAIL_IDLE)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each popup assigns a new menu item, and because the field is WithEvents, the Click handler
    ''' moves to the newest item.
    ''' </summary>
    Private WithEvents deleteAttachmentMenu As DXMenuItem
    ''' <summary>
    ''' Offers the delete item only for rows not flagged as received. A right-click outside any row
    ''' gives no data row, so the exception is traced and no item is added.
    ''' </summary>
    Private Sub AttachmentsGridView_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles AttachmentsGridView.PopupMenuShowing
        Try
            Dim FocusedDataRow = AttachmentsGridView.GetDataRow(e.HitInfo.RowHandle)
            If Not CBool(FocusedDataRow.Item("Received")) Then
                deleteAttachmentMenu = New DXMenuItem("Löschen")
                e.Menu.Items.Add(deleteAttachmentMenu)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the focused row. If the cached corresponding message has a part with the same file
    ''' name, that part is also removed from its parent multipart, so a later reply or transfer no
    ''' longer carries it. With api set to Nothing, the condition is false and only the row is
    ''' removed.
    ''' </summary>
    Private Sub deleteAttachmentMenu_Click(sender As Object, e As EventArgs) Handles deleteAttachmentMenu.Click
        Try
            Dim FocusedDataRow = AttachmentsGridView.GetDataRow(AttachmentsGridView.FocusedRowHandle)
            If api?.CommentedCorrespondingMimeMessages.ContainsKey(conversationGUID) Then
                Dim SelectedCommentedMimePart As MimePart = Nothing
                For Each entry In DirectCast(api.CommentedCorrespondingMimeMessages.Item(conversationGUID), CommentedMimeMessage).Attachments
                    If TypeOf (entry) Is MimePart Then
                        If DirectCast(entry, MimePart).FileName = CStr(FocusedDataRow.Item("FileName")) Then
                            SelectedCommentedMimePart = DirectCast(entry, MimePart)
                            Exit For
                        End If
                    End If
                Next

                If Not SelectedCommentedMimePart Is Nothing Then
                    ' Attachments only lists the body's parts, so the part leaves the multipart that holds it.
                    Using iter As New MimeIterator(api.CommentedCorrespondingMimeMessages.Item(conversationGUID))
                        While iter.MoveNext()
                            If iter.Current Is SelectedCommentedMimePart Then TryCast(iter.Parent, Multipart)?.Remove(SelectedCommentedMimePart) : Exit While
                        End While
                    End Using
                End If
            End If
            attachmentTable.Rows.Remove(FocusedDataRow)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the last window size, which Load applies to the next form that opens.
    ''' </summary>
    Private Sub EMailEditForm_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        My.Settings.EMailFormSize = Size
    End Sub
End Class
