' Hosts a reply editor beside the received e-mail and lets the agent insert boilerplates into the
' reply at the caret, by picking them in the boilerplate panel or by dragging them onto the reply.
' The ViewMode setter rearranges which groups sit on the control. The API setter wires the
' boilerplate panel and the boilerplate change event. The Conversation setter picks the
' spell-check culture from the conversation language, so API has to be set first. A boilerplate
' whose content for that language is missing is requested from the API, and UpdateMissingContent
' inserts it once the awaited boilerplate changes.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.Office.Utils
Imports DevExpress.Office.Services
Imports System.Globalization
Imports VellaTo
Imports DevExpress.XtraSpellChecker

Partial Public Class EMailRichEditor
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IUITranslation

    ''' <summary>
    ''' Read only by setViewModeUISettings; the ViewMode setter changes it and reapplies the layout
    ''' straight away.
    ''' </summary>
    Private _viewMode As ViewMode = ViewMode.Edit
    ''' <summary>
    ''' Supplies boilerplate requests, spell-check dictionaries and the agent name given to new
    ''' comments.
    ''' </summary>
    Private WithEvents _api As wellevex.Agent.AgentAPI
    ''' <summary>
    ''' ID of the boilerplate requested because its content was missing; while AwaitContent is set,
    ''' UpdateMissingContent acts only on a change with this ID.
    ''' </summary>
    Private _awaitedBoilerPlateID As Integer

    ''' <summary>
    ''' Rebuilds the control tree on the UI thread: display-only keeps just the received e-mail
    ''' directly on the control, while edit mode restores the boilerplate group, split container and
    ''' ribbon and puts the received e-mail back into the left panel. Every add and remove is
    ''' guarded by Contains, so a second call with the same mode changes nothing.
    ''' </summary>
    Private Sub setViewModeUISettings()
        Me.InvokeIfRequired(Sub()
                                Try

                                    If _viewMode = ViewMode.DisplayOnly Then
                                        If Me.Controls.Contains(BoilerplatesGroup) Then
                                            Me.Controls.Remove(BoilerplatesGroup)
                                        End If
                                        If Me.Controls.Contains(SplitContainerControl) Then
                                            Me.Controls.Remove(SplitContainerControl)
                                        End If
                                        If Not Me.Controls.Contains(ReceivedEmailGroup) Then
                                            Me.Controls.Add(ReceivedEmailGroup)
                                        End If
                                        If Me.Controls.Contains(ReplyRichEditRibbon) Then
                                            Me.Controls.Remove(ReplyRichEditRibbon)
                                        End If
                                        ' Setting Parent takes the group out of the split
                                        ' container panel, so it ends up on the control itself.
                                        ReceivedEmailGroup.Parent = Me

                                    ElseIf _viewMode = ViewMode.Edit Then
                                        If Not Me.Controls.Contains(BoilerplatesGroup) Then
                                            Me.Controls.Add(BoilerplatesGroup)
                                        End If
                                        If Not Me.Controls.Contains(SplitContainerControl) Then
                                            Me.Controls.Add(SplitContainerControl)
                                        End If
                                        If Not Me.Controls.Contains(ReplyRichEditRibbon) Then
                                            Me.Controls.Add(ReplyRichEditRibbon)
                                        End If
                                        If SplitContainerControl.Panel1.Controls.Contains(ReceivedEmailGroup) Then
                                            SplitContainerControl.Panel1.Controls.Add(ReceivedEmailGroup)
                                        End If
                                        ' Reparenting into Panel1 moves the group off the control
                                        ' itself and back into the left side of the split.
                                        ReceivedEmailGroup.Parent = SplitContainerControl.Panel1
                                    End If
                                Catch ex As Exception
                                    ' Errors are traced, not rethrown, so a failed layout leaves
                                    ' the controls as far as it got.
                                    ControlsTrace.Trace.Error(ex)
                                End Try
                            End Sub)
    End Sub

    Public Property ViewMode As ViewMode
        Get
            Return _viewMode
        End Get
        Set(value As ViewMode)
            ' The field is stored before the layout runs, because setViewModeUISettings reads the
            ' field and not the value.
            _viewMode = value
            setViewModeUISettings()
        End Set
    End Property

    Public Property API() As wellevex.Agent.AgentAPI
        Get
            Return Me._api
        End Get
        Set(ByVal value As wellevex.Agent.AgentAPI)
            Me._api = value
            ' The panel receives the same API, and boilerplate changes are routed to
            ' UpdateMissingContent; the Disposed handler removes this subscription again.
            If Not API Is Nothing Then
                Me.BoilerplateControl.API = API

                AddHandler Me.API.BoilerPlates.ValueChanged, AddressOf UpdateMissingContent
            End If
        End Set
    End Property

    Public Property Conversation As GeneralDefinitions.Struct_Conversation
        Get
            Return _Conversation
        End Get
        Set(ByVal value As GeneralDefinitions.Struct_Conversation)
            _Conversation = value
            If Not Conversation Is Nothing Then
                ' The panel is given the language so it can work with the conversation's language.
                BoilerplateControl.Language = Conversation.Language

                ' Conversation must only be set after API, because this loop reads
                ' API.SpellCheckerDictionaries. When several dictionaries match the language, the
                ' last match sets the culture; a conversation without a language (content of a ticket whose
                ' language is unknown) matches none.
                For Each Dict As GeneralDefinitions.Struct_SpellCheckerDictionary In API.SpellCheckerDictionaries
                    If Dict.DictionaryOriginalName = Conversation.Language?.DictionaryName Then
                        SpellCheckDictionary(New CultureInfo(Dict.CultureInfo.Name))
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' While a boilerplate card is selected in the panel, the caret follows the mouse. Over text
    ''' the drag shows Move, off text it shows Copy, and without a selected card the drop is
    ''' refused.
    ''' </summary>
    Private Sub ReplyRichEdit_DragOver(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ReplyRichEdit.DragOver
        Try
            If Not BoilerplateControl.selectedCardData Is Nothing Then
                ' The mouse position is turned from screen to client pixels, then into document
                ' units with the editor's DPI, because GetPositionFromPoint works in document
                ' units.
                Dim point As System.Drawing.Point = Units.PixelsToDocuments(ReplyRichEdit.PointToClient(Control.MousePosition), ReplyRichEdit.DpiX, ReplyRichEdit.DpiY)
                Dim position As DocumentPosition = ReplyRichEdit.GetPositionFromPoint(point)
                If Not position Is Nothing Then
                    ReplyRichEdit.Document.CaretPosition = position
                    ReplyRichEdit.Focus()
                    e.Effect = DragDropEffects.Move
                Else
                    e.Effect = DragDropEffects.Copy
                End If
            Else
                e.Effect = DragDropEffects.None

            End If

        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub ReplyRichEdit_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles ReplyRichEdit.DragDrop
        Try
            ' Only data carrying a Struct_BoilerPlate yields a value here; anything else leaves
            ' boilerplate as Nothing and the drop does nothing.
            Dim boilerplate As GeneralDefinitions.Struct_BoilerPlate = CType(e.Data.GetData(GetType(GeneralDefinitions.Struct_BoilerPlate)), GeneralDefinitions.Struct_BoilerPlate)


            If Not boilerplate Is Nothing Then
                Dim point As System.Drawing.Point = Units.PixelsToDocuments(ReplyRichEdit.PointToClient(Control.MousePosition), ReplyRichEdit.DpiX, ReplyRichEdit.DpiY)
                Dim position As DocumentPosition = ReplyRichEdit.GetPositionFromPoint(point)
                ' A drop away from any text position inserts nothing, even though DragOver showed
                ' Copy there.
                If Not position Is Nothing Then
                    ReplyRichEdit.Document.CaretPosition = position
                    AddBoilerplateToText(boilerplate)
                End If
            End If


        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)

        End Try
    End Sub

    Private Sub BoilerplateControl_BoilerplateSelected(sender As Object, e As GeneralDefinitions.Struct_BoilerPlate) Handles BoilerplateControl.BoilerplateSelected
        AddBoilerplateToText(e)
    End Sub

    ''' <summary>
    ''' Inserts the boilerplate's HTML for the conversation language at the caret, after
    ''' ReplaceTemplateVariables has filled in the conversation data. When that content is absent or
    ''' Nothing, the boilerplate is fetched instead: the wait cursor shows, the panel is disabled
    ''' and the ID is remembered until UpdateMissingContent handles the reply.
    ''' </summary>
    Private Sub AddBoilerplateToText(BoilerPlate As GeneralDefinitions.Struct_BoilerPlate)
        If Not BoilerPlate Is Nothing Then
            ' Conversation must be set, because its Language is the key into Content.
            If Not BoilerPlate.Content Is Nothing AndAlso BoilerPlate.Content.ContainsKey(Conversation.Language) AndAlso Not BoilerPlate.Content.Item(Conversation.Language) Is Nothing Then

                Me.InvokeIfRequired(Sub()
                                        ReplyRichEdit.Document.InsertHtmlText(ReplyRichEdit.Document.CaretPosition, EMailEditorHelpers.ReplaceTemplateVariables(Conversation, BoilerPlate.Content.Item(Conversation.Language), API))
                                        ' The caret goes to the end of the whole document, not
                                        ' just past the inserted text.
                                        ReplyRichEdit.Document.CaretPosition = ReplyRichEdit.Document.Range.End
                                        ReplyRichEdit.Focus()
                                    End Sub)

            Else
                Cursor.Current = Cursors.WaitCursor
                Me.BoilerplateControl.Enabled = False
                _awaitedBoilerPlateID = BoilerPlate.ID
                AwaitContent = True
                ' The request is sent only after the flag and the ID are set, so a change raised
                ' by it is already recognised.
                API.Request_GetBoilerPlate(BoilerPlate.ID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The spell checker starts on the invariant culture until a Conversation chooses one. The
    ''' received e-mail editor loses its context menus, and comment ranges in the reply are
    ''' highlighted for every author.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.SpellChecker.Culture = CultureInfo.InvariantCulture
        ReceivedEmailRichEdit.Text = String.Empty
        ReceivedEmailRichEdit.ContextMenuStrip = Nothing
        ReceivedEmailRichEdit.ContextMenu = Nothing

        ReplyRichEdit.Text = String.Empty
        With ReplyRichEdit.Options.Comments
            .HighlightCommentedRange = True
            .ShowAllAuthors = True
        End With

        TranslateUI()
    End Sub


    ''' <summary>
    ''' Culture detection is switched off so the given culture stays in force. The checker then
    ''' checks as you type with a Word-style dialog, loads dictionaries on demand and uses shared
    ''' dictionaries.
    ''' </summary>
    Public Sub SpellCheckDictionary(ByVal Culture As System.Globalization.CultureInfo)
        ReplyRichEdit.Options.SpellChecker.AutoDetectDocumentCulture = False
        ' For performance reasons Culture string is cached inside the spellchecker, make sure culture changes are reflected in the Dictionary!
        SpellChecker.Culture = Culture
        SpellChecker.LoadOnDemand = True
        SpellChecker.SpellCheckMode = DevExpress.XtraSpellChecker.SpellCheckMode.AsYouType
        SpellChecker.SpellingFormType = DevExpress.XtraSpellChecker.SpellingFormType.Word
        SpellChecker.UseSharedDictionaries = True
    End Sub

    ''' <summary>
    ''' This runs for every boilerplate change, but acts only on the awaited one while
    ''' AwaitContent is set. It re-enables the panel and clears the flag even when the language has
    ''' no content, so the panel is not left disabled.
    ''' </summary>
    Public Sub UpdateMissingContent(sender As Object, e As ValueEventArgs(Of GeneralDefinitions.Struct_BoilerPlate))
        Try

            ' BeginInvoke queues the work on the UI thread without blocking the thread that raised
            ' the change.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             ' Changes to other boilerplates, and any change while
                                             ' nothing is awaited, are ignored.
                                             If AwaitContent AndAlso e.Value.ID = _awaitedBoilerPlateID Then
                                                 ' The content is read from the API's current store
                                                 ' by ID rather than taken from the event argument.
                                                 Dim BoilerPlate As GeneralDefinitions.Struct_BoilerPlate = API.BoilerPlates.TryGetValue(e.Value.ID)
                                                 If Not BoilerPlate Is Nothing AndAlso Not BoilerPlate.Content Is Nothing AndAlso BoilerPlate.Content.ContainsKey(Conversation.Language) Then
                                                     ReplyRichEdit.Document.InsertHtmlText(ReplyRichEdit.Document.CaretPosition, EMailEditorHelpers.ReplaceTemplateVariables(Conversation, BoilerPlate.Content.Item(Conversation.Language), API))

                                                     ReplyRichEdit.Document.CaretPosition = ReplyRichEdit.Document.Range.End
                                                     ReplyRichEdit.Focus()
                                                 End If
                                                 BoilerplateControl.Enabled = True
                                                 AwaitContent = False
                                             End If
                                         Catch ex As Exception
                                             ControlsTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)

        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the three group captions from the localizer on the UI thread; the constructor calls it
    ''' once, and it can be called again through IUITranslation.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        Me.InvokeIfRequired(
            Sub()
                BoilerplatesGroup.Text = wellevex.Localization.Localizer.Localize("BoilerPlates")
                EMailReplyGroup.Text = wellevex.Localization.Localizer.Localize("Reply")
                ReceivedEmailGroup.Text = wellevex.Localization.Localizer.Localize("Received")
            End Sub)

    End Sub

    ''' <summary>
    ''' New comments take the logged-in agent's name as author, so API must be set before comments
    ''' are inserted.
    ''' </summary>
    Private Sub ReplyRichEdit_CommentInserted(sender As Object, e As DevExpress.XtraRichEdit.CommentEditingEventArgs)
        e.Comment.Author = API.Agent.Name
    End Sub
    ''' <summary>
    ''' Turns each comment in the reply into a Struct_Comment holding its author, date, HTML
    ''' content, the start of its commented range and the length of its own text. An error stops the
    ''' loop, and the comments gathered so far are still returned.
    ''' </summary>
    Public Function getComments() As List(Of Struct_Comment)
        Dim l As New List(Of Struct_Comment)

        Try
            For Each commentela As DevExpress.XtraRichEdit.API.Native.Comment In ReplyRichEdit.Document.Comments
                ' GetDirectoryName of the startup path gives its parent folder, e.g. C:\App\bin
                ' gives C:\App; the HTML export below uses this provider.
                Dim provider As IUriProvider = New CustomUriProvider(IO.Path.GetDirectoryName(Application.StartupPath))
                ' BeginUpdate opens the comment's own subdocument for reading, and EndUpdate has
                ' to close it before the next comment.
                Dim commentDocument As SubDocument = commentela.BeginUpdate()
                Dim commentData As New Struct_Comment With {.AgentName = commentela.Author, .Comment = commentDocument.GetHtmlText(commentDocument.Range, provider), .CommentDate = commentela.Date, .Start = commentela.Range.Start.ToInt, .Length = commentDocument.Range.Length}
                commentela.EndUpdate(commentDocument)
                l.Add(commentData)
            Next
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try

        Return l
    End Function

    ''' <summary>
    ''' Empties and hides every popup menu, so the received e-mail shows no context menu, as the
    ''' constructor also intends.
    ''' </summary>
    Private Sub ReceivedEmailRichEdit_PopupMenuShowing(sender As Object, e As DevExpress.XtraRichEdit.PopupMenuShowingEventArgs)
        ' Deaktivieren des Menüs
        DirectCast(e.Menu.Items, CollectionBase).Clear() ' Alle Menüeinträge löschen
        DirectCast(e.Menu, DXPopupMenu).HidePopup() ' Menü nicht öffnen
    End Sub

    ''' <summary>
    ''' Restores the splitter from settings once the window exists; HandleDestroyed writes it back,
    ''' so the position carries over to the next editor.
    ''' </summary>
    Private Sub EMailRichEditor_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        SplitContainerControl.SplitterPosition = My.Settings.EditRelativeSplitterPosition
    End Sub

    ''' <summary>
    ''' Removes the subscription made in the API setter.
    ''' </summary>
    Private Sub EMailRichEditor_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' A closed editor awaits no boilerplate; its handler would invoke onto a control without a
        ' window and stop the handlers after it.
        If Not API Is Nothing Then RemoveHandler API.BoilerPlates.ValueChanged, AddressOf UpdateMissingContent
    End Sub

    Private Sub EMailRichEditor_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        My.Settings.EditRelativeSplitterPosition = SplitContainerControl.SplitterPosition
        ' Settings are saved each time a handle is destroyed, not only when the application ends.
        My.Settings.Save()
    End Sub
End Class
