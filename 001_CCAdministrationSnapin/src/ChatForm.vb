' Shows a chat window with one agent. The constructor stores the server, agent ID and name, sets a
' localized caption and shows the first incoming message. Later incoming messages go through
' AddMessage. Pressing Enter sends the typed text through the server and echoes it locally under
' the administrator's name. Closing the form asks the server to end the chat and raises
' ChatClosed.
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports wellevex.Localization

Public Class ChatForm
    ''' <summary>
    ''' Carries the agent ID so a listener can tell which agent's chat ended.
    ''' </summary>
    Public Event ChatClosed(ByVal Sender As Object, ByVal AgentID As Long)
    Public ReadOnly AgentID As Long
    Private WithEvents Server As wellevex.AdminAPI
    Private AgentName As String

    Public Sub AddMessage(ByVal Message As String)
        Try
            ' The append is wrapped in BeginInvokeIfRequired, so callers on another thread do not
            ' touch the text box directly.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             ' The name is cut to 20 characters, then left-padded
                                             ' to 20, so "Bob" gets 17 leading spaces and every
                                             ' colon lines up.
                                             ChatMessagesTB.Text += Mid(AgentName, 1, 20).PadLeft(20) + ": " + Message + Environment.NewLine
                                         Catch ex As Exception
                                             AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ChatForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' The server is told first; if this call throws, ChatClosed is not raised.
            Server.Request_Agent_CloseChat(AgentID)
            RaiseEvent ChatClosed(Me, AgentID)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ChatForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            ChatMessagesTB.Enabled = False
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub New(ByVal Message As String, ByVal AgentID As Long, ByVal AgentName As String, ByVal Server As wellevex.AdminAPI)
        Try
            InitializeComponent()

            Me.Server = Server
            Me.AgentID = AgentID
            Me.AgentName = AgentName

            Me.Text = $"{Localizer.Localize("Chat")}: {AgentName}"
            AddMessage(Message)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    Private Sub ChatMessageTB_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles ChatMessageTB.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Whitespace-only input is skipped, but accepted text is sent untrimmed.
                If ChatMessageTB.Text.Trim() <> "" Then
                    Server.Request_Agent_SendManagerChatMessage(AgentID, ChatMessageTB.Text)
                    ChatMessagesTB.Text += Mid(Server.LoggedinAdministrator.Name, 1, 20).PadLeft(20) + ": " & ChatMessageTB.Text & Environment.NewLine
                    ChatMessageTB.Text = ""
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
End Class
