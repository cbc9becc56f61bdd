' Runs the agent side of a web chat window: sending typed messages, sending comments, inserting
' boilerplate text with template variables filled in, dragging boilerplates into the editor, and
' restoring window and splitter geometry. Pressing Enter in RichEditMyText sends the editor's HTML
' through SendAgentMessage, and the matching KeyUp clears the editor. Selecting or dropping a
' boilerplate goes through BoilerPlates_OnItemSelected. If that boilerplate has no content for the
' chat's language, it sets AwaitContent and asks the server for it. UpdateMissingContent, hooked
' up in the API setter, inserts the content once the boilerplate store reports a change.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Export
Imports DevExpress.XtraRichEdit.Export.Html
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.Tickets
Imports wellevex.EMail
Imports VellaTo
Imports System.IO.Compression
Imports DevExpress.Office.Utils
Imports DevExpress.XtraBars.Controls
Imports VellaTo.CustomCall
Imports System.Data
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports DevExpress.Mvvm.Native
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraSpellChecker
Imports VellaTo.Sessions
Imports wellevex.CoreLib
Imports VellaTo.DialoguePlan
Imports VellaTo.ConversationMessaging
Imports DevExpress.Utils.Internal
Imports DevExpress.Utils.Menu
Imports wellevex.Localization
Imports VellaTo.Security
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports System.Xml.Serialization

Partial Public Class WebChatClientForm
    Inherits DevExpress.XtraEditors.XtraForm
    Implements IUITranslation

#Region "Windows Form Designer Code"
#End Region

    ''' <summary>
    ''' The first call records the form's location, size and both splitter positions, and later
    ''' calls put them back. A stored value equal to its type's default counts as not yet recorded,
    ''' so it is captured again rather than restored.
    ''' </summary>
    Private Sub setCurrentUIData()
        Try

            If Me.currentLocation = Nothing Then
                Me.currentLocation = Me.Location
            Else
                Me.Location = Me.currentLocation
            End If

            If Me.currentSize = Nothing Then
                Me.currentSize = Me.Size
            Else
                Me.Size = Me.currentSize
            End If

            If Me.currentHorizontalSplitterPosition = Nothing Then
                Me.currentHorizontalSplitterPosition = HorizontalSplitterControl.SplitterPosition
            Else
                HorizontalSplitterControl.SplitterPosition = Me.currentHorizontalSplitterPosition
            End If

            If Me.currentVerticalSplitterPosition = Nothing Then
                Me.currentVerticalSplitterPosition = MainSplitControl.SplitterPosition
            Else
                MainSplitControl.SplitterPosition = Me.currentVerticalSplitterPosition
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private WithEvents _API As AgentAPI
    ''' <summary>
    ''' Assigning a non-null API passes it to the boilerplate list, the ticket view and the
    ''' last-agents list. It shows the find-ticket button only if the agent's profile permits
    ''' search, and subscribes UpdateMissingContent to boilerplate changes. Assigning Nothing only
    ''' clears the field.
    ''' </summary>
    Private Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(value As AgentAPI)
            Try
                _API = value
                If API IsNot Nothing Then
                    BoilerPlates.API = API
                    TicketView.API = API
                    LastConnectedAgentsListBoxControl.API = API
                    BTN_FindTicket.Visible = API.Agent.EffectiveAgentProfile.PermitSearchModule
                    AddHandler API.BoilerPlates.ValueChanged, AddressOf UpdateMissingContent
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The setter is marshalled to the UI thread, but the getter reads the ribbon directly.
    ''' </summary>
    Public Property RibbonMenuMinimized As Boolean
        Get
            Return MainRibbon.Minimized
        End Get
        Set(value As Boolean)
            Me.InvokeIfRequired(Sub()
                                    MainRibbon.Minimized = value
                                End Sub)


        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing when no conversation is attached.
    ''' </summary>
    Public ReadOnly Property GUID As String
        Get
            Return WebChat?.GUID
        End Get
    End Property

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property WebChat As Struct_Conversation
        Get
            Return Me._webChat
        End Get
    End Property

    ''' <summary>
    ''' Null or empty text is ignored. Only the intruding-agent branch marks the message with the
    ''' conversation's IntrusionMode; the other two branches send an identical plain agent message.
    ''' </summary>
    Private Sub SendAgentMessage(ByVal MessageText As String)

        Try
            If Not String.IsNullOrEmpty(MessageText) Then

                ' Every branch sends as Agent: there is no AgentIM participant type, so a supervisor
                ' who intrudes without being the assigned agent sends as Agent too.
                If WebChat.IntrusionMode = IntrusionMode.none Then
                    'Normal conversation
                    API.SendMessage(New ConversationMessaging.MSG_WebChat_Message With {.GUID = Me.GUID, .ChatMessage = New ChatMessage(API.Agent.Name, ParticipantType.Agent, MessageText)})
                Else
                    ' The ID match means an agent who is also the assigned agent sends without the
                    ' intrusion marker, even while intrusion is active.
                    If WebChat.Agent.ID = API.Agent.ID Then
                        'This agent is already in the conversation we are forwarding the message as the assigned agent
                        API.SendMessage(New ConversationMessaging.MSG_WebChat_Message With {.GUID = Me.GUID, .ChatMessage = New ChatMessage(API.Agent.Name, ParticipantType.Agent, MessageText)})
                    Else
                        'This is an IM and we are an intruding agent
                        API.SendMessage(New ConversationMessaging.MSG_WebChat_Message With {.GUID = Me.GUID, .ChatMessage = New ChatMessage(API.Agent.Name, ParticipantType.Agent, MessageText) With {.IntrusionMode = WebChat.IntrusionMode}})
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub SendComments()
        Try
            ' Sends the form's whole Comments value, tagged with this agent's ID and the chat
            ' GUID.
            Dim MsgWraper As New ConversationMessaging.MSG_WebChat_Comments With {.AgentID = API.ID, .ChatComments = Comments, .GUID = Me.GUID}
            API.SendMessage(MsgWraper)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Sends the editor's full HtmlText, not the body-only export from GetHTMLOnly. Emptiness is
    ''' tested on the plain text, so an editor holding only formatting sends nothing.
    ''' </summary>
    Private Sub RichEditMyText_KeyDown(sender As Object, e As KeyEventArgs) Handles RichEditMyText.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' The modifiers must exactly equal Control or Shift to block sending. For example,
                ' Ctrl+Shift+Enter has modifiers Control Or Shift, which equals neither, so it
                ' sends.
                If Not e.Modifiers = Keys.Control And Not e.Modifiers = Keys.Shift Then
                    If Not String.IsNullOrEmpty(RichEditMyText.Document.Text) Then
                        SendAgentMessage(RichEditMyText.Document.HtmlText)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Exports only the body element with inline CSS, so the result can be embedded in another
    ''' page. Any export failure yields an empty string.
    ''' </summary>
    Private Function GetHTMLOnly(ByVal RichEdit As RichEditControl) As String
        Try
            Dim options As HtmlDocumentExporterOptions = New HtmlDocumentExporterOptions()
            options.ExportRootTag = ExportRootTag.Body
            options.CssPropertiesExportType = DevExpress.XtraRichEdit.Export.Html.CssPropertiesExportType.Inline
            Dim exporter As HtmlExporter = New HtmlExporter(RichEdit.Model, options)

            Return exporter.Export()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return String.Empty
    End Function
    Private Sub RichEditMyText_KeyUp(sender As Object, e As KeyEventArgs) Handles RichEditMyText.KeyUp
        Try
            If e.KeyCode = Keys.Enter Then
                ' This uses the same modifier test as RichEditMyText_KeyDown, so the editor is cleared
                ' only for the keys that send.
                If Not e.Modifiers = Keys.Control And Not e.Modifiers = Keys.Shift Then
                    ' Clearing on KeyUp rather than KeyDown lets the KeyDown handler read the text
                    ' before it disappears.
                    Me.RichEditMyText.Document.HtmlText = String.Empty
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Posted asynchronously to the UI thread because ValueChanged may fire from the API's side.
    ''' Without AwaitContent it does nothing, so updates that were not requested never touch the
    ''' editor.
    ''' </summary>
    Public Sub UpdateMissingContent(sender As Object, e As ValueEventArgs(Of Struct_BoilerPlate))
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         If AwaitContent Then
                                             ' Reads the refreshed entry from the API's store by
                                             ' the changed item's ID, not from the event value
                                             ' itself.
                                             Dim BoilerPlate As Struct_BoilerPlate = API.BoilerPlates.TryGetValue(e.Value.ID)
                                             If BoilerPlate IsNot Nothing AndAlso BoilerPlate.Content IsNot Nothing AndAlso BoilerPlate.Content.ContainsKey(WebChat.Language) Then
                                                 RichEditMyText.Document.InsertHtmlText(RichEditMyText.Document.CaretPosition, ReplaceTemplateVariables(BoilerPlate.Content(WebChat.Language)), InsertOptions.MatchDestinationFormatting)
                                                 RichEditMyText.Focus()
                                             End If
                                             ' Cleared after the first change event seen while
                                             ' waiting, whether or not anything was inserted.
                                             AwaitContent = False
                                         End If
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Acts only while the conversation is connected. Content for the chat's language is inserted
    ''' at the caret, with variables replaced and matched to the surrounding formatting. Missing
    ''' content, or a missing or null entry for that language, triggers a server request, and the
    ''' insertion happens later in UpdateMissingContent at the caret position it has then.
    ''' </summary>
    Private Sub BoilerPlates_OnItemSelected(BoilerPlate As Struct_BoilerPlate) Handles BoilerPlates.ItemSelected
        Try
            If WebChat.State = ConversationState.Connected Then
                If BoilerPlate IsNot Nothing Then
                    If BoilerPlate.Content IsNot Nothing Then
                        If BoilerPlate.Content.ContainsKey(WebChat.Language) AndAlso BoilerPlate.Content(WebChat.Language) IsNot Nothing Then
                            RichEditMyText.Document.InsertHtmlText(RichEditMyText.Document.CaretPosition, ReplaceTemplateVariables(BoilerPlate.Content(WebChat.Language)), InsertOptions.MatchDestinationFormatting)
                        Else
                            AwaitContent = True
                            Me.API.Request_GetBoilerPlate(BoilerPlate.ID)
                        End If
                    Else
                        AwaitContent = True
                        Me.API.Request_GetBoilerPlate(BoilerPlate.ID)
                    End If
                End If

            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces fixed, case-sensitive placeholders with agent and conversation data. Recipient
    ''' feeds %RECIPIENT%, %DESTINATIONNUMBER% and %FAXNUMBER%, and Sender feeds %SENDER%,
    ''' %CALLERNUMBER% and %CHATPEER%. An empty template is returned unchanged.
    ''' </summary>
    Private Function ReplaceTemplateVariables(ByVal Template As String) As String
        Try
            If Not Template = String.Empty Then
                ' The whole chain is assigned at once, so an exception inside it returns the
                ' original template untouched. An exception in the contact loop below returns a
                ' partly replaced one.
                Template =
                    Template.Replace("%AGENTNAME%", If(API.Agent IsNot Nothing, API.Agent.Name, "")).
                         Replace("%AGENTEXTENSION%", If(WebChat.Agent IsNot Nothing, WebChat.Agent.Extension, "")).
                         Replace("%SKILL%", WebChat.SkillName).
                         Replace("%CALLID%", WebChat.ConversationID).
                         Replace("%TIME%", If(WebChat.StartTime <> Nothing, WebChat.StartTime, wellevex.ServerTime.Now.ToString)).
                         Replace("%LANGUAGE%", If(WebChat.Language IsNot Nothing, WebChat.Language.Name, "")).
                         Replace("%DESTINATIONNUMBER%", If(WebChat.Recipient IsNot Nothing, WebChat.Recipient, "")).
                         Replace("%RECIPIENT%", If(WebChat.Recipient IsNot Nothing, WebChat.Recipient, "")).
                         Replace("%CALLERNUMBER%", If(WebChat.Sender IsNot Nothing, WebChat.Sender, "")).
                         Replace("%SENDER%", If(WebChat.Sender IsNot Nothing, WebChat.Sender, "")).
                         Replace("%CHATPEER%", If(WebChat.Sender IsNot Nothing, WebChat.Sender, "")).
                         Replace("%FAXNUMBER%", If(WebChat.Recipient IsNot Nothing, WebChat.Recipient, "")).
                         Replace("%MODE%", If(WebChat.Campaign IsNot Nothing, WebChat.Campaign.ConversationType.ToString, ""))
                'Append Contact data
                If WebChat.AttachedData IsNot Nothing Then
                    If WebChat.AttachedData.Data IsNot Nothing Then
                        ' Each visible contact data entry becomes a placeholder of its key in
                        ' upper case. For example, key "City" replaces "%CITY%" with that entry's
                        ' string value. Hidden entries stay as literal placeholders.
                        For Each ContactDataElement In WebChat.AttachedData.Data.Values
                            If ContactDataElement.IsVisible Then
                                Template = Template.Replace($"%{ContactDataElement.Key.ToUpper}%", WebChat.AttachedData.StringValue(ContactDataElement.Key))
                            End If
                        Next
                    End If
                End If
            End If


        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Template
    End Function
    Private Sub BoilerPlates_OnMouseDown(sender As Object, e As MouseEventArgs) Handles BoilerPlates.MouseButtonDown
        ' Stores the press point so MouseMoved can measure how far the pointer has travelled.
        MousePositionAtMouseDown = e.Location
    End Sub
    ''' <summary>
    ''' A drag starts only with the left button held and a recorded press point. Point.Empty means
    ''' no press has been recorded. The pointer must move further than the system drag size on
    ''' either axis: with a drag width of 4 and a press at X=10, moving to X=15 gives 5 &gt; 4 and
    ''' starts a copy drag.
    ''' </summary>
    Private Sub BoilerPlates_OnMouseMove(sender As Object, e As MouseEventArgs) Handles BoilerPlates.MouseMoved
        Try
            CurrentMousePosition = e.Location
            If e.Button = System.Windows.Forms.MouseButtons.Left Then

                If Not MousePositionAtMouseDown = Point.Empty Then
                    If System.Math.Abs(e.X - MousePositionAtMouseDown.X) > System.Windows.Forms.SystemInformation.DragSize.Width OrElse System.Math.Abs(e.Y - MousePositionAtMouseDown.Y) > System.Windows.Forms.SystemInformation.DragSize.Height Then
                        BoilerPlates.DoDragDrop(BoilerPlates.SelectedBoilerPlate, DragDropEffects.Copy)
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Accepts a copy only while the chat is connected and the pointer lies over text. The caret
    ''' follows the pointer, so the drop point is visible while dragging.
    ''' </summary>
    Private Sub DoDragOver(sender As Object, e As DragEventArgs) Handles RichEditMyText.DragOver
        Try
            If WebChat IsNot Nothing AndAlso WebChat.State = ConversationState.Connected Then
                ' The screen mouse position is turned into client pixels and then into document
                ' units, because GetPositionFromPoint expects document units.
                Dim ClientPoint As Point = Units.PixelsToDocuments(RichEditMyText.PointToClient(MousePosition), RichEditMyText.DpiX, RichEditMyText.DpiY)
                Dim Position As DocumentPosition = RichEditMyText.GetPositionFromPoint(CType(ClientPoint, PointF))
                If Position IsNot Nothing Then
                    e.Effect = DragDropEffects.Copy
                    RichEditMyText.Document.CaretPosition = Position
                    RichEditMyText.Focus()
                Else
                    e.Effect = DragDropEffects.None
                End If

            Else
                e.Effect = DragDropEffects.None
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try


    End Sub
    Private Sub DoDrag(sender As Object, e As DragEventArgs) Handles RichEditMyText.DragDrop
        Try
            ' If the dragged data is not a Struct_BoilerPlate, this is expected to be Nothing, and
            ' InsertBoilerPlate then ignores it.
            Dim BoilerPlate As Struct_BoilerPlate = e.Data.GetData(GetType(Struct_BoilerPlate))
            InsertBoilerPlate(BoilerPlate)

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the drop position from the current mouse location, moves the caret there and
    ''' reuses the selection path. That path checks the connection state again and may defer
    ''' insertion until the content arrives.
    ''' </summary>
    Private Sub InsertBoilerPlate(ByVal BoilerPlate As Struct_BoilerPlate)
        Try
            If BoilerPlate IsNot Nothing Then
                Dim ClientPoint As Point = Units.PixelsToDocuments(RichEditMyText.PointToClient(Control.MousePosition), RichEditMyText.DpiX, RichEditMyText.DpiY)
                Dim Position As DocumentPosition = RichEditMyText.GetPositionFromPoint(CType(ClientPoint, PointF))
                If Position IsNot Nothing Then
                    RichEditMyText.Document.CaretPosition = Position
                    BoilerPlates_OnItemSelected(BoilerPlate)
                    RichEditMyText.Focus()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Marshals to the UI thread and adds the chat's messages before its comments.
    ''' </summary>
    Public Sub DisplayOnlyFeed(chat As Chat)
        Me.InvokeIfRequired(Sub()
                                AddMessages(chat.ChatData)
                                AddComments(chat.ChatComments)
                            End Sub)

    End Sub

#Region "Translation"


    Private WithEvents CustomBar As CustomBarControl
#End Region

End Class
