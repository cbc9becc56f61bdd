Imports DevExpress.XtraEditors
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports System.ComponentModel
Imports VellaTo
Imports RentaRen
Imports wellevex.Client
Imports wellevex.Tickets
Imports wellevex.Tapi
Imports wellevex.Agent
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports VellaTo.AgentMessaging
Imports VellaTo.PhoneControlMessaging
Imports VellaTo.ClientToClientMessaging
Imports VellaTo.ChatMessaging
Imports DevExpress.XtraBars
Imports wellevex.Localization
Imports wellevex.Agent.AgentAPIExtensions
Imports VellaTo.ControlExtensions


Partial Public Class WebChatClientForm
    Inherits DevExpress.XtraEditors.XtraForm
    Implements IUITranslation


    Private Sub CreateTable()
        With Me.RichEditFeed.Document
            .Delete(RichEditFeed.Document.Range)
            .Tables.Create(.Range.Start, 1, 4)
            Dim T As Table = .Tables(0)
            Try
                T.BeginUpdate()
                Dim TableGridNormal As TableStyle = RichEditFeed.Document.TableStyles.CreateNew()
                TableGridNormal.LineSpacingType = ParagraphLineSpacing.Single
                TableGridNormal.Alignment = ParagraphAlignment.Left
                TableGridNormal.FontSize = 10
                TableGridNormal.Name = "MyTableGridNormal"
                RichEditFeed.Document.TableStyles.Add(TableGridNormal)
                Dim TableGridNumberEight As TableStyle = RichEditFeed.Document.TableStyles.CreateNew()
                TableGridNumberEight.Parent = TableGridNormal
                With TableGridNumberEight.TableBorders
                    .Bottom.LineStyle = BorderLineStyle.None
                    .Left.LineStyle = BorderLineStyle.None
                    .Right.LineStyle = BorderLineStyle.None
                    .Top.LineStyle = BorderLineStyle.None
                    .InsideVerticalBorder.LineStyle = BorderLineStyle.None
                    .InsideHorizontalBorder.LineStyle = BorderLineStyle.None
                End With
                TableGridNumberEight.CellBackgroundColor = Color.Transparent
                TableGridNumberEight.Name = "MyTableGridNumberEight"
                RichEditFeed.Document.TableStyles.Add(TableGridNumberEight)
                .InsertSingleLineText(T(0, 0).Range.Start, Localizer.Localize("Time"))
                .InsertSingleLineText(T(0, 1).Range.Start, Localizer.Localize("Peer"))
                .InsertSingleLineText(T(0, 2).Range.Start, Localizer.Localize("Intrusion"))
                .InsertSingleLineText(T(0, 3).Range.Start, Localizer.Localize("Message"))

                Dim timeParagraphs As ParagraphProperties = .BeginUpdateParagraphs(T(0, 0).Range)
                timeParagraphs.Alignment = ParagraphAlignment.Left
                .EndUpdateParagraphs(timeParagraphs)

                Dim peerParagraphs As ParagraphProperties = .BeginUpdateParagraphs(T(0, 1).Range)
                peerParagraphs.Alignment = ParagraphAlignment.Left
                .EndUpdateParagraphs(peerParagraphs)

                Dim intrusionParagraphs As ParagraphProperties = .BeginUpdateParagraphs(T(0, 2).Range)
                intrusionParagraphs.Alignment = ParagraphAlignment.Left
                .EndUpdateParagraphs(intrusionParagraphs)

                Dim messageParagraphs As ParagraphProperties = .BeginUpdateParagraphs(T(0, 3).Range)
                messageParagraphs.Alignment = ParagraphAlignment.Left
                .EndUpdateParagraphs(messageParagraphs)

                T.Style = .TableStyles("MyTableGridNumberEight")
                T.RightPadding = DevExpress.Office.Utils.Units.InchesToDocumentsF(0.08)
                T.LeftPadding = DevExpress.Office.Utils.Units.InchesToDocumentsF(0.08)
                T.RightPadding = DevExpress.Office.Utils.Units.InchesToDocumentsF(0.08)
                T.LeftPadding = DevExpress.Office.Utils.Units.InchesToDocumentsF(0.08)
            Finally
                T.EndUpdate()
            End Try
        End With
    End Sub

    Private Sub Add_Message(ByVal [Time] As DateTime, ByVal Peer As String, ByVal Message As String, ByVal ParticipantType As VellaTo.ParticipantType, ByVal IntrusionMode As IntrusionMode)
        Me.InvokeIfRequired(Sub()
                                Dim N As Table
                                N = Me.RichEditFeed.Document.Tables(0)
                                Dim P As SubDocument
                                P = Me.RichEditFeed.Document
                                N.Rows.Append()
                                P.InsertSingleLineText(N(N.Rows.Count - 1, 0).Range.Start, [Time].ToString)
                                P.InsertSingleLineText(N(N.Rows.Count - 1, 1).Range.Start, Peer)
                                P.InsertSingleLineText(N(N.Rows.Count - 1, 2).Range.Start, VellaTo.Enum_Extensions.ToFriendlyString(IntrusionMode))
                                P.InsertHtmlText(N(N.Rows.Count - 1, 3).Range.Start, Message)
                            End Sub)
    End Sub
    Private Sub AddMessage(ByVal Peer As String, ByVal Message As String, ByVal Direction As VellaTo.ParticipantType, ByVal IntrusionMode As IntrusionMode)
        Try
            Add_Message(wellevex.ServerTime.Now, Peer, Message, Direction, IntrusionMode)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub AddComments(comments As IEnumerable(Of Struct_Comment))
        Me.Comments = comments
    End Sub

    Private Sub AddMessages(ByVal Feed As IEnumerable(Of ChatData))
        Dim doc As SubDocument = Me.RichEditFeed.Document
        doc.BeginUpdate()
        Try
            If doc IsNot Nothing Then
                If doc.Tables.Count = 0 Then
                    Me.CreateTable()
                End If
                Dim T As Table = doc.Tables(0)
                T.BeginUpdate()
                Try
                    For Each dataEntry In Feed
                        Me.InvokeIfRequired(Sub()
                                                Dim N As Table
                                                N = Me.RichEditFeed.Document.Tables(0)
                                                Dim P As SubDocument
                                                P = Me.RichEditFeed.Document
                                                N.Rows.Append()
                                                P.InsertSingleLineText(N(N.Rows.Count - 1, 0).Range.Start, dataEntry.Time.ToString())
                                                P.InsertSingleLineText(N(N.Rows.Count - 1, 1).Range.Start, dataEntry.PeerName)
                                                P.InsertSingleLineText(N(N.Rows.Count - 1, 2).Range.Start, VellaTo.Enum_Extensions.ToFriendlyString(dataEntry.IntrusionMode))
                                                P.InsertHtmlText(N(N.Rows.Count - 1, 3).Range.Start, dataEntry.Message)
                                            End Sub)
                    Next
                Catch ex As Exception
                    Trace.[Error](ex)
                Finally
                    T.EndUpdate()
                End Try
                Me.RichEditFeed.ScrollToCaret()
            End If
            Me.RichEditMyText.Focus()
        Catch ex As Exception
            Trace.[Error](ex)
        Finally
            doc.EndUpdate()
        End Try
    End Sub

    Private Sub AddMessage(ByVal AddDate As DateTime, ByVal Peer As String, ByVal Message As String, ByVal Direction As VellaTo.ParticipantType, ByVal IntrusionMode As IntrusionMode)
        Try
            Add_Message(AddDate, Peer, Message, Direction, IntrusionMode)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub setButtonVisibility()
        Me.InvokeIfRequired(
            Sub()
                Try
                    If API.Agent IsNot Nothing AndAlso API.Agent.EffectiveAgentProfile IsNot Nothing Then
                        With API.Agent.EffectiveAgentProfile
                            If .AllowQuickACDTransfer Or .AllowQuickAgentTransfer Then
                                Me.BTN_SwitchBoard.Visible = If(Me.WebChat IsNot Nothing, Not Me.WebChat.IsManuallyCreated, True)
                            Else
                                Me.BTN_SwitchBoard.Visible = False
                            End If
                        End With
                    Else
                        Me.BTN_SwitchBoard.Visible = If(Me.WebChat IsNot Nothing, Not Me.WebChat.IsManuallyCreated, True)
                    End If

                    If API.Agent.EffectiveAgentProfile.PermitAttachedDataChange Then
                        Me.BTN_AttachedData.Image = FormHelper.IconsManager.GetImage(ControlTypes.AttachedData, IconManager.ControlState.GREEN, IconManager.IconSize.Medium)
                        Me.BTN_AttachedData.Enabled = True
                    Else
                        Me.BTN_AttachedData.Image = FormHelper.IconsManager.GetImage(ControlTypes.AttachedData, IconManager.ControlState.GRAY, IconManager.IconSize.Medium)
                        Me.BTN_AttachedData.Enabled = False
                    End If
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    Private Sub WebChatClient_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            If Not String.IsNullOrEmpty(Me.GUID) Then
                Me.API.Request_WebChatFeed(Me.GUID)
            End If
            Me.LastSend_BarText.Caption = $"{Localizer.Localize("SendTime")}: {wellevex.ServerTime.Now}"
            setButtonVisibility()
            setCurrentUIData()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        Me.InvokeIfRequired(Sub()
                                Try
                                    Dim Feed As String
                                    Dim MyText As String
                                    Dim c As Globalization.CultureInfo
                                    Feed = Me.RichEditFeed.Document.HtmlText
                                    MyText = Me.RichEditMyText.Document.HtmlText
                                    c = Me.SpellChecker.Culture
                                    For Each item As Control In Controls
                                        If TypeOf item Is IDisposable Then
                                            item.Dispose()
                                        End If
                                    Next
                                    Controls.Clear()
                                    Me.InitializeComponent()
                                    Me.SpellChecker.Culture = c

                                    Me.BoilerPlates.API = Me.API
                                    Me.BoilerPlates.Conversation = Me.WebChat
                                    Me.BoilerPlates.UpdateBoilerPlates()
                                    Me.RichEditMyText.Document.HtmlText = String.Empty
                                    Me.RichEditMyText.Document.AppendHtmlText(MyText, InsertOptions.KeepSourceFormatting)
                                    Me.RichEditFeed.Document.HtmlText = String.Empty
                                    Me.RichEditFeed.Document.AppendHtmlText(Feed, InsertOptions.KeepSourceFormatting)
                                    Me.RichEditMyText.AllowDrop = True

                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Sub)
    End Sub

    Private Sub BTN_SwitchBoard_Click(sender As Object, e As System.EventArgs) Handles BTN_SwitchBoard.Click
        Dim sb As ExtendedSwitchBoardControl
        Try
            Me.AllowStateChange = False
            sb = New ExtendedSwitchBoardControl With {.Conversation = Me.WebChat, .API = Me.API}
            SwitchBoardForm = New XtraForm With {.Text = Me.Text, .Width = 400, .Height = 300}
            SwitchBoardForm.Controls.Add(sb)
            sb.Dock = DockStyle.Fill
            SwitchBoardForm.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
            SwitchBoardForm.Show()
            AddHandler SwitchBoardForm.Activated, AddressOf MakeContactActive
            AddHandler SwitchBoardForm.Deactivate, AddressOf MakeContactHold
            AddHandler SwitchBoardForm.Shown, AddressOf SwitchBoardShown
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub SwitchBoardShown(sender As Object, e As EventArgs)
        AllowStateChange = True
    End Sub

    Private Sub MakeContactActive(sender As Object, e As EventArgs)
        Try
            If Me.AllowStateChange Then
                For Each channel In Me.API.Agent.Channels.Values
                    If TypeOf channel Is wellevex.Agent.ClientChannel Then
                        If CType(channel, wellevex.Agent.ClientChannel).Conversation IsNot Nothing AndAlso CType(channel, wellevex.Agent.ClientChannel).Conversation.ID = Me.GUID Then
                            DirectCast(channel, wellevex.Agent.ClientChannel).RequestChannelStateChange(ChannelState.SwitchToHoldAnother)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub MakeContactHold(sender As Object, e As EventArgs)
        Try
            If Me.AllowStateChange Then
                For Each channel In Me.API.Agent.Channels.Values
                    If TypeOf channel Is wellevex.Agent.ClientChannel Then
                        If CType(channel, wellevex.Agent.ClientChannel).Conversation IsNot Nothing AndAlso CType(channel, wellevex.Agent.ClientChannel).Conversation.ID = Me.GUID Then
                            DirectCast(channel, wellevex.Agent.ClientChannel).RequestChannelStateChange(ChannelState.OnHold)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTN_Reject_Click(sender As Object, e As System.EventArgs) Handles BTN_Reject.Click
        Try
            XtraMessageBox.AllowCustomLookAndFeel = True
            If XtraMessageBox.Show(Me.LookAndFeel.ActiveLookAndFeel, Localizer.Localize("Reject" & _webChat.ChannelType.ToString), Localizer.Localize("Reject"), MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Me.CloseImmediately = True
                If Me.API IsNot Nothing Then
                    Me.API.MSG_RejectConversation(WebChat, RejectReason.AgentReject)
                End If
                Me.Close()
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    ' The list's ItemSelected is handled by BoilerPlates_OnItemSelected, with the double-clicked boilerplate.
    Private Sub BoilerPlates_DoubleClick()
        Me.BoilerPlates_OnItemSelected(Me.BoilerPlates.SelectedBoilerPlate)
    End Sub

    Private Sub _API_my_AgentConfigChanged(ByVal sender As Object, ByVal e As AgentEventArgs) Handles _API.my_AgentConfigChanged
        Try
            setButtonVisibility()
        Catch exn As Exception
            Trace.[Error](exn)
        End Try
    End Sub

    Private Sub Find()
        Try
            Dim searchStrings As New List(Of String)()
            Dim callerName As String = String.Empty
            WebChat?.AttachedData.TryGetStringValue("CallerName", callerName)
            If Not String.IsNullOrEmpty(callerName) Then
                searchStrings.Add(callerName)
            End If

            searchStrings.Add(WebChat?.Sender)

            Me.API.FindTickets(0, Me.RequestID, {ChannelType.WebChat}.ToList(), Nothing, Nothing, Nothing, Date.MinValue, DateTime.MaxValue, searchStrings)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub _Api_TicketsReceived(sender As System.Object, e As TicketReceiveEventArgs) Handles _API.TicketsReceived
        Try
            If Me.WebChat IsNot Nothing Then
                If (e.RequestID = Me.RequestID Or e.RequestID = Me.WebChat.GUID) And e.Tickets IsNot Nothing Then
                    If Me.TicketView.Tickets Is Nothing Then
                        Me.TicketView.Tickets = New List(Of Ticket)
                    End If
                    Dim list = Me.TicketView.Tickets.ToList()
                    For Each item In e.Tickets
                        If Not Me.TicketView.Tickets.Contains(item) Then
                            list.Add(item)
                        End If
                    Next
                    Me.TicketView.Tickets = list
                End If
            End If
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub BTN_Close_Click(sender As System.Object, e As EventArgs) Handles BTN_Close.Click
        Me.Close()
    End Sub

    Private Sub BTN_FindTicket_Click(sender As Object, e As System.EventArgs) Handles BTN_FindTicket.Click
        Try
            Dim ff As Global.myCCControls.FindForm
            ff = Global.myCCControls.FindForm.Create(Me.API)
            ff.Show()
            ff.BringToFront()
            ff.Activate()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub _API_ConversationIntrusionModeChanged(ByVal sender As Object, ByVal e As ConversationIntrusionModeEventArgs) Handles _API.ConversationIntrusionModeChanged
        Me.InvokeIfRequired(Sub()
                                Me.RichEditFeed.Document.InsertText(Me.RichEditFeed.Document.Range.Start, e.Timestamp & vbTab & e.Conversation.Sender & vbTab & e.IntrusionMode.ToString & vbTab & e.Message.ToString & vbCrLf)
                                Me.RichEditFeed.ScrollToCaret()
                            End Sub)
    End Sub

    Private Sub BTN_IncreaseIntrusionMode_Click(sender As Object, e As EventArgs) Handles BTN_IncreaseIntrusionMode.Click
        Dim newMode As IntrusionMode

        Try
            If WebChat IsNot Nothing Then
                Select Case (WebChat.IntrusionMode)
                    Case IntrusionMode.None
                        newMode = IntrusionMode.Listen

                    Case IntrusionMode.Listen
                        newMode = IntrusionMode.Whisper

                    Case IntrusionMode.Whisper
                        newMode = IntrusionMode.Conference

                    Case IntrusionMode.Conference
                        newMode = IntrusionMode.Listen
                End Select

                Dim msg As New MSG_Agent_Chat_Intrusion()

                msg.ConversationGUID = WebChat.GUID
                msg.SupervisorAgentID = API.Agent.ID
                msg.IntrusionMode = newMode

                Me.API.SendMessage(msg)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTN_ShowLastConnectedAgents_Click(sender As Object, e As EventArgs) Handles BTN_ShowLastConnectedAgents.Click
        Try
            If Me.LastConnectedAgentsListBoxControl.Visible Then
                Me.LastConnectedAgentsListBoxControl.Visible = False
                Me.TicketView.Visible = True
                Me.BTN_ShowLastConnectedAgents.Image = FormHelper.IconsManager.GetImage(ControlTypes.MoveUp, IconManager.ControlState.GREEN, IconManager.IconSize.Medium)
            Else
                Me.LastConnectedAgentsListBoxControl.Visible = True
                Me.TicketView.Visible = False
                Me.BTN_ShowLastConnectedAgents.Image = FormHelper.IconsManager.GetImage(ControlTypes.MoveDown, IconManager.ControlState.GREEN, IconManager.IconSize.Medium)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub _API_my_ConversationStateChanged(sender As Object, e As wellevex.Client.ConversationStateChangedEventArgs) Handles _API.my_ConversationStateChanged
        Try
            If e.Conversation.ID = Me.GUID Then
                If e.State <> ConversationState.Alerting AndAlso
                    e.State <> ConversationState.Connecting AndAlso
                    e.State <> ConversationState.WaitingForAgent Then
                    Me.InvokeIfRequired(
                    Sub()
                        Me.CloseImmediately = True
                        MyBase.Close()
                    End Sub)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub _API_my_ConversationAgentChanged(ByVal sender As System.Object, ByVal e As wellevex.Client.ConversationAgentEventArgs) Handles _API.my_ConversationAgentChanged
        Try
            If e.Conversation.ID = Me.GUID Then
                If e.Agent IsNot API.Agent Then
                    Me.InvokeIfRequired(
                    Sub()
                        Me.CloseImmediately = True
                        MyBase.Close()
                    End Sub)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
