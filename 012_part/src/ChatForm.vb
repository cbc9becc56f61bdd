' A chat window for one internal chat partner, tracked in the shared ChatWindows dictionary under
' the partner's ID string. The constructor shows the first message, AddMessage appends incoming
' text, and pressing Enter sends the typed text through API.Request_SendChat and echoes it
' locally. The window closes either when the user closes it or when the API raises
' my_AgentInternalChatClosed for this peer. Either way FormClosing asks the API to close the chat
' and removes the dictionary entry, and FormClosed then releases the event handler.
Imports System.Collections.Concurrent
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.CTI.Contracts
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralTrace
Imports VellaTo.ControlExtensions

Public Class ChatForm
    ''' <summary>
    ''' Keyed by the partner's ID as a string, which FormClosing uses to remove this window's entry.
    ''' </summary>
    Public Shared ChatWindows As New ConcurrentDictionary(Of String, ChatForm)
    Public ReadOnly Agent As wellevex.Client.GeneralDefinitions.DisplayAgent   'Den Partner dem wir chatten
    Private WithEvents API As AgentAPI
    Public Sub AddMessage(Message As String)

        Try
            ' The append goes through InvokeIfRequired so that AddMessage also works when called
            ' from a thread other than the form's.
            InvokeIfRequired(Me, Sub()
                                     Try
                                         ' Strings.Mid keeps at most 20 characters and PadLeft(20)
                                         ' right-aligns them, so "Ann" becomes 17 spaces plus
                                         ' "Ann" and the text after the colon lines up.
                                         ChatMessagesTB.Text &= $"{Strings.Mid(Agent.Name, 1, 20).PadLeft(20)}: {Message}{Environment.NewLine}"
                                     Catch ex As Exception
                                         Trace.[Error](ex)
                                     End Try
                                 End Sub)

        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub ChatForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            API.Request_CloseInternalChat(Me.Agent)
            Dim d As ChatForm = Nothing
            ' TryRemove just returns False when the entry is already gone, so a missing key does
            ' not throw.
            ChatWindows.TryRemove(Me.Agent.ID.ToString, d)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Private Sub ChatForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing the WithEvents field detaches this window from the shared API's events.
        Me.API = Nothing
    End Sub
    Private Sub ChatForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' The transcript box is disabled, so the user cannot edit it.
            Me.ChatMessagesTB.Enabled = False

        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub
    Sub New(Message As String, Agent As wellevex.Client.GeneralDefinitions.DisplayAgent, API As AgentAPI)

        Try
            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()
            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

            Me.API = API
            Me.Agent = Agent
            Me.Text = $"{Localizer.Localize("Chat")}: {Agent.Name}"
            AddMessage(Message)
        Catch ex As Exception
            Trace.[Error](ex)
        End Try


    End Sub
    Private Sub ChatMessageTB_KeyDown(sender As Object, e As KeyEventArgs) Handles ChatMessageTB.KeyDown
        Try
            If e.KeyCode = Keys.[Return] Then
                ' Input that is empty or only whitespace is neither sent nor cleared.
                If ChatMessageTB.Text.Trim <> "" Then

                    API.Request_SendChat(Agent, ChatMessageTB.Text)
                    ' The local echo uses the own agent's name, trimmed and padded like the
                    ' incoming lines.
                    ChatMessagesTB.Text &= $"{Strings.Mid(API.Agent.Name, 1, 20).PadLeft(20)}: {ChatMessageTB.Text}{Environment.NewLine}"
                    ChatMessageTB.Text = ""

                End If

            End If

        Catch ex As Exception
            Trace.[Error](ex)
        End Try
    End Sub

    Private Sub API_my_AgentInternalChatClosed(sender As Object, e As AgentInternalChatCloseEventArgs) Handles API.my_AgentInternalChatClosed
        ' The event carries the peer as a string, so it is compared with Agent.ID.ToString, the
        ' same form used for the dictionary key.
        If e.Peer = Agent.ID.ToString Then
            InvokeIfRequired(Me, Sub()
                                     ' Closing here also runs FormClosing, which sends
                                     ' Request_CloseInternalChat and removes the dictionary entry.
                                     Me.Close
                                 End Sub)
        End If
    End Sub
End Class
