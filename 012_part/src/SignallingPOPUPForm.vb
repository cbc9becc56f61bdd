' A topmost popup shows a conversation being signalled to the agent, lists its visible attached
' data in a key/value grid, and counts down the signalling time on a progress bar. Assigning the
' private SignalledConversation property fills the grid, picks the countdown length from the
' channel and conversation type, sets the button icons and starts a one-second timer. The accept
' and reject buttons pass the conversation to the AgentAPI and close the form. The API's
' unregister and state-change events also close it, and the timer closes it when the countdown
' reaches zero.
Imports wellevex
Imports wellevex.Agent
Imports VellaTo
Imports wellevex.VersionCheck
Imports wellevex.Client

Public Class SignallingPOPUPForm
    Inherits DevExpress.XtraEditors.XtraForm



    ''' <summary>
    ''' Key and Value string columns are added in prepare before binding, so prepare must run before
    ''' setData adds any rows.
    ''' </summary>
    Private Data As New Data.DataTable

    ''' <summary>
    ''' Backing field shared by Conversation and SignalledConversation; the API event handlers
    ''' compare it with the event's conversation to ignore other conversations.
    ''' </summary>
    Private WithEvents _Conversation As GeneralDefinitions.Struct_Conversation

    Private WithEvents API As AgentAPI

    Private WithEvents RemainingSignallingTimeTimer As New Timer
    ''' <summary>
    ''' Set in the SignalledConversation setter and reduced by one second on each timer tick.
    ''' </summary>
    Private RemainingSignallingTime As TimeSpan
    Private IconManager As New IconManager.IconManager

#Region "New"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        prepare()
    End Sub
    ''' <summary>
    ''' prepare runs before the conversation is assigned so the grid columns exist when setData
    ''' fills them, and the caption is built afterwards because it reads _Conversation.
    ''' </summary>
    Public Sub New(API As AgentAPI, conversation As GeneralDefinitions.Struct_Conversation)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        prepare()

        Me.API = API

        Me.SignalledConversation = conversation


        ' "%1%" in the localized caption template is replaced by the localized channel type of the
        ' assigned conversation.
        Me.Text = Localization.Localizer.Localize("SignalledConversationPopup").Replace("%1%", Localization.Localizer.Localize(_Conversation.ChannelType))

    End Sub

    Private Sub prepare()
        With Data.Columns
            .Add("Key", GetType(String))
            .Add("Value", GetType(String))
        End With

        AttachedDataGridControl.DataSource = Data
        ' Only the first (Key) column gets a fixed width of 50.
        AttachedDataGridView.Columns.Item(0).Width = 50
        Me.TopMost = True
    End Sub

#End Region

    Public ReadOnly Property Conversation As GeneralDefinitions.Struct_Conversation
        Get
            Return _Conversation
        End Get
    End Property

    Private Property SignalledConversation As GeneralDefinitions.Struct_Conversation
        Get
            Return _Conversation
        End Get
        Set(value As GeneralDefinitions.Struct_Conversation)
            _Conversation = value

            Me.InvokeIfRequired(Sub()

                                    setData()

                                End Sub)

            ' The 1000 ms interval matches the one-second decrement in the Tick handler.
            RemainingSignallingTimeTimer.Interval = 1000
            RemainingSignallingTimeTimer.Start()

            ' Email and web chat take a TimeSpan straight from the ACD, while the dialer and plain
            ' call times are whole seconds turned into a TimeSpan, e.g. 30 becomes 00:00:30. If no
            ' case matches, the previous value stays, which is zero on first assignment, so the
            ' first tick closes the form.
            Select Case _Conversation.ChannelType
                Case GeneralEnums.ChannelType.EMAIL
                    RemainingSignallingTime = _Conversation.ACD.EMail_SignalingTime
                Case GeneralEnums.ChannelType.EMail
                    RemainingSignallingTime = _Conversation.ACD.EMail_SignalingTime
                Case GeneralEnums.ChannelType.PhoneCall
                    If _Conversation.ConversationType = ConversationType.PreviewDialer Then
                        RemainingSignallingTime = New TimeSpan(0, 0, _Conversation.Campaign.MaxTransferTimeToAgent)
                    ElseIf _Conversation.ConversationType = ConversationType.Webcallback Then
                        RemainingSignallingTime = _Conversation.ACD.WebCallBack_PreviewTimeSpan
                    ElseIf _Conversation.ConversationType = ConversationType.Callback Then
                        RemainingSignallingTime = _Conversation.ACD.CallBack_PreviewTimeSpan
                    Else
                        RemainingSignallingTime = New TimeSpan(0, 0, _Conversation.ACD.Call_SignalingTime)
                    End If
                Case GeneralEnums.ChannelType.WebChat
                    RemainingSignallingTime = _Conversation.ACD.WebChat_SignalingTime
            End Select

            ' Callbacks show the Dialing icon on the accept button and every other type the
            ' Accepted icon; the reject button always uses the Ringing icon.
            Select Case SignalledConversation.ConversationType
                Case VellaTo.ConversationType.Callback
                    Me.InvokeIfRequired(Sub()

                                            AcceptConversationButton.Visible = True

                                            AcceptConversationButton.BackgroundImage = IconManager.GetImage(_Conversation.ChannelType, SwyxWareRelated.ChannelState.Dialing, Global.IconManager.IconSize.Small)
                                            RejectConversationButton.BackgroundImage = IconManager.GetImage(_Conversation.ChannelType, SwyxWareRelated.ChannelState.Ringing, Global.IconManager.IconSize.Small)

                                        End Sub)
                Case Else
                    Me.InvokeIfRequired(Sub()

                                            AcceptConversationButton.Visible = True

                                            AcceptConversationButton.BackgroundImage = IconManager.GetImage(_Conversation.ChannelType, SwyxWareRelated.ChannelState.Accepted, Global.IconManager.IconSize.Small)
                                            RejectConversationButton.BackgroundImage = IconManager.GetImage(_Conversation.ChannelType, SwyxWareRelated.ChannelState.Ringing, Global.IconManager.IconSize.Small)

                                        End Sub)
            End Select


            Me.InvokeIfRequired(Sub()

                                    ' The bar starts full and drains one step per tick: 20 seconds
                                    ' gives Maximum 20, and after 5 ticks Position is 15.
                                    SignallingTimeProgressBarControl.Properties.Maximum = RemainingSignallingTime.TotalSeconds
                                    SignallingTimeProgressBarControl.Position = SignallingTimeProgressBarControl.Properties.Maximum

                                End Sub)


        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the grid from scratch each call; any exception, for example from a missing Skill or
    ''' Language, is swallowed, leaving the labels and grid only partly filled.
    ''' </summary>
    Private Sub setData()

        Try
            If SignalledConversation IsNot Nothing Then

                Data.Rows.Clear()

                TypeLabel.Text = Localization.Localizer.Localize(SignalledConversation.ConversationType)
                SkillLanguageLabel.Text = String.Format("{0}: {1} {2}: {3}",
                                                    Localization.Localizer.Localize("Skill"),
                                                    SignalledConversation.Skill.Name,
                                                    Localization.Localizer.Localize("Language"),
                                                    SignalledConversation.Language.Name)

                If SignalledConversation.AttachedData IsNot Nothing Then
                    For Each keyValuePair In SignalledConversation.AttachedData.Data
                        ' Entries whose value object is Nothing or not marked visible are left out
                        ' of the grid.
                        If keyValuePair.Value Is Nothing = False Then
                            If keyValuePair.Value.IsVisible = True Then
                                Dim row = Data.NewRow

                                row("Key") = keyValuePair.Key
                                row("Value") = keyValuePair.Value.Value

                                Data.Rows.Add(row)
                            End If
                        End If
                    Next

                    ' AcceptChanges marks the new rows as unchanged, and RefreshDataSource makes
                    ' the grid redraw them.
                    Data.AcceptChanges()
                    AttachedDataGridControl.RefreshDataSource()

                End If

            End If

        Catch ex As Exception
        End Try

    End Sub

    Private Sub AcceptButton_Click(sender As Object, e As EventArgs) Handles AcceptConversationButton.Click

        ' Conversation returns the same _Conversation field that Reject passes.
        API.AcceptSignalledConversation(Me.Conversation)

        Me.Close()

    End Sub
    Private Sub RejectButton_Click(sender As Object, e As EventArgs) Handles RejectConversationButton.Click
        API.RejectSignalledConversation(_Conversation)

        Me.Close()

    End Sub

    Private Sub SignallingPOPUPForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Stopping the timer when closing begins keeps further ticks from updating or closing a
        ' form that is already closing.
        RemainingSignallingTimeTimer.Stop()

    End Sub

    Private Sub SignallingPOPUPForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Releasing API detaches its event handlers from this closed form.
        Me.API = Nothing

    End Sub

    Private Sub RemainingSignallingTimeTimer_Tick(sender As Object, e As EventArgs) Handles RemainingSignallingTimeTimer.Tick

        ' Each tick removes one second; starting from 3 seconds, the ticks give 2, 1 and 0, and
        ' the third tick closes the form.
        RemainingSignallingTime = RemainingSignallingTime.Add(New TimeSpan(0, 0, -1))

        Me.InvokeIfRequired(Sub()

                                Try
                                    SignallingTimeProgressBarControl.Position = RemainingSignallingTime.TotalSeconds

                                    ' The test uses <= 0, so a countdown that starts at zero
                                    ' closes on the first tick at -1.
                                    If RemainingSignallingTime.TotalSeconds <= 0 Then
                                        Me.Close()
                                    End If
                                Catch ex As Exception
                                End Try

                            End Sub)

    End Sub

    Private Sub API_my_ConversationUnregistered(sender As Object, e As ConversationEventArgs) Handles API.my_ConversationUnregistered

        ' Events for other conversations are ignored.
        If _Conversation <> e.Conversation Then Exit Sub

        Me.InvokeIfRequired(Sub()

                                Me.Close()

                            End Sub)

    End Sub

    Private Sub API_my_ConversationStateChanged(sender As Object, e As ConversationStateChangedEventArgs) Handles API.my_ConversationStateChanged

        If _Conversation <> e.Conversation Then Exit Sub

        ' Closed or Rejected closes the form without setting a DialogResult; only Connected sets
        ' DialogResult to OK before closing.
        If e.State = GeneralEnums.ConversationState.Closed Or e.State = GeneralEnums.ConversationState.Rejected Then
            Me.InvokeIfRequired(Sub()

                                    Me.Close()

                                End Sub)
        ElseIf e.State = GeneralEnums.ConversationState.Connected Then
            Me.InvokeIfRequired(Sub()

                                    Me.DialogResult = DialogResult.OK
                                    Me.Close()

                                End Sub)
        End If
    End Sub

    Private Sub SignallingTimeProgressBarControl_CustomDisplayText(sender As Object, e As DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs) Handles SignallingTimeProgressBarControl.CustomDisplayText

        ' The bar's text shows the remaining time rather than a percentage: Position 75 becomes a
        ' TimeSpan of 00:01:15 before localization.
        e.DisplayText = Localization.Localizer.Localize(New TimeSpan(0, 0, SignallingTimeProgressBarControl.Position))

    End Sub
End Class
