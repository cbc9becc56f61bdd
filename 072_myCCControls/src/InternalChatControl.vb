' Runs a one-to-one internal chat between the signed-in agent and either another logged-on
' supervisor or an administrator, all through the AgentAPI instance in API. The partner combo box
' is rebuilt from the API's agent and administrator lists whenever someone logs on or off, and
' whenever the combo is clicked or its selection changes. Selecting an entry stores it in
' _chatPartner and enables the message box. Pressing Enter echoes the text locally, sends it and
' locks the partner choice; incoming messages from that peer are appended, and a close from either
' side resets the control through Clear. Most errors are traced rather than thrown.
Imports DevExpress
Imports wellevex.Agent
Imports wellevex.Client.GeneralDefinitions
Imports VellaTo
Imports VellaTo.GeneralDefinitions

Public Class InternalChatControl
    Inherits myCCLayoutControl

    ''' <summary>
    ''' Hidden from the designer and never serialized, so the hosting code must assign it before any
    ''' chat action; WithEvents attaches the API event handlers below.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public WithEvents API As AgentAPI

    ''' <summary>
    ''' Default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()
        ' Both text areas start disabled; the message box is enabled only once a partner is
        ' selected.
        ChatConversationMemoEdit.Enabled = False
        ChatMessageTextEdit.Enabled = False
    End Sub

    ''' <summary>
    ''' The selected combo item, handled as either a DisplayAgent or a Struct_Administrator; Nothing
    ''' means no conversation is active.
    ''' </summary>
    Private _chatPartner As Object

    ''' <summary>
    ''' Query the active chat peer (agent)
    ''' </summary>
    ''' <param name="supervisor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasActiveChat(supervisor As DisplayAgent) As Boolean
        ' True only when the current partner has this exact type and the same ID; a Nothing
        ' argument or no partner gives False.
        If _chatPartner Is Nothing Then Return False
        If Not TypeOf _chatPartner Is DisplayAgent Then Return False
        Return supervisor IsNot Nothing AndAlso DirectCast(_chatPartner, DisplayAgent).ID = supervisor.ID
    End Function

    ''' <summary>
    ''' Query the active chat peer (administrator)
    ''' </summary>
    ''' <param name="administrator"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function HasActiveChat(administrator As Struct_Administrator) As Boolean
        If _chatPartner Is Nothing Then Return False
        If Not TypeOf (_chatPartner) Is Struct_Administrator Then Return False
        Return administrator IsNot Nothing AndAlso DirectCast(_chatPartner, Struct_Administrator).ID = administrator.ID
    End Function

    ''' <summary>
    ''' Clear the chat controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Clear()
        ' Restores the idle state, with the partner combo re-enabled and input disabled, so a new
        ' partner can be chosen after AddChatRequest locked the combo.
        InvokeIfRequired(Sub()
                             Try
                                 ChatConversationMemoEdit.Text = String.Empty
                                 ChatMessageTextEdit.Text = String.Empty
                                 ChatPartnerComboBox.SelectedItem = Nothing
                                 ChatPartnerComboBox.Enabled = True
                                 ChatMessageTextEdit.Enabled = False
                                 _chatPartner = Nothing
                             Catch ex As Exception
                                 Trace.Error(ex)
                             End Try
                         End Sub)
    End Sub

    Public Sub AddChatResponse(response As String)
        InvokeIfRequired(Sub()
                             Try
                                 ' Each line is prefixed with the partner's name padded to 20
                                 ' characters; if the partner is neither known type, the response
                                 ' is not shown.
                                 If TypeOf _chatPartner Is DisplayAgent Then
                                     ChatConversationMemoEdit.Text += String.Format("{0}: {1}{2}", MakeFormatedString(DirectCast(_chatPartner, DisplayAgent).Name), response, Environment.NewLine)
                                 ElseIf TypeOf _chatPartner Is Struct_Administrator Then
                                     ChatConversationMemoEdit.Text += String.Format("{0}: {1}{2}", MakeFormatedString(DirectCast(_chatPartner, Struct_Administrator).Name), response, Environment.NewLine)
                                 End If
                             Catch ex As Exception
                                 Trace.Error(ex)
                             End Try
                         End Sub)
    End Sub

    Private Sub ChatMessage_KeyDown(sender As Object, e As KeyEventArgs) Handles ChatMessageTextEdit.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then
                ' Blank or whitespace-only input is ignored, so Enter alone sends nothing.
                If String.IsNullOrEmpty(ChatMessageTextEdit.Text.Trim) = True Then Return
                Call AddChatRequest(ChatMessageTextEdit.Text)
            End If
        Catch ex As Exception
            ' Unlike the other handlers, a failure here is rethrown wrapped in a "Chat Exception"
            ' rather than traced.
            Throw New Exception("Chat Exception", ex)
        End Try
    End Sub

    Public Sub AddChatRequest(message As String)
        InvokeIfRequired(Sub()
                             Try
                                 ' The own message is echoed with the signed-in agent's name
                                 ' before sending, and the input is cleared; with no partner set,
                                 ' it is shown locally but not sent.
                                 ChatConversationMemoEdit.Text += String.Format("{0}: {1}{2}", MakeFormatedString(API.Agent.Name), message, Environment.NewLine)
                                 ChatMessageTextEdit.Text = String.Empty
                                 If TypeOf _chatPartner Is DisplayAgent Then
                                     API.Request_SendChat(DirectCast(_chatPartner, DisplayAgent), message)
                                 ElseIf TypeOf _chatPartner Is Struct_Administrator Then
                                     API.Request_SendChat(DirectCast(_chatPartner, Struct_Administrator), message)
                                 End If
                                 ' Locks the partner choice once the conversation has started;
                                 ' only Clear unlocks it.
                                 ChatPartnerComboBox.Enabled = False
                             Catch ex As Exception
                                 Trace.Error(ex)
                             End Try
                         End Sub)
    End Sub

    ''' <summary>
    ''' Keeps the first width characters and right-aligns them, e.g. "Anna" becomes 16 spaces plus
    ''' "Anna", and a 25-character name is cut to its first 20 characters.
    ''' </summary>
    Private Function MakeFormatedString(text As String, Optional width As Int32 = 20) As String
        Try
            Return Mid(text, 1, width).PadLeft(width)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Reached only when Mid throws, for example with a negative width, so the text comes back
        ' unchanged.
        Return text
    End Function

    Private Sub UpdateChatPartnerList(sender As Object, e As EventArgs) Handles API.AdministratorLoggedOn, API.AdministratorLoggedOff, API.AgentLoggedOn, API.AgentLoggedOff
        InvokeIfRequired(Sub()
                             Try
                                 ' The supervisor filter compares against API.Agent.ID, so the
                                 ' list is left untouched until the own agent is known.
                                 If API.Agent Is Nothing Then Return

                                 ChatPartnerComboBox.Properties.Items.Clear()

                                 ' Offers only logged-on supervisors, excluding the signed-in
                                 ' agent itself.
                                 For Each agentItem In API.Agents.Values.Where(Function(agentEntry) agentEntry.Login AndAlso agentEntry.EffectiveAgentProfile.IsSupervisor AndAlso Not agentEntry.ID = API.Agent.ID)
                                     ChatPartnerComboBox.Properties.Items.Add(agentItem)
                                 Next

                                 ' Administrators count as available when a login device IP
                                 ' address is recorded.
                                 For Each adminItem In API.Administrators.Values.Where(Function(adminEntry) Not String.IsNullOrEmpty(adminEntry.LoginDeviceIPAddress))
                                     ChatPartnerComboBox.Properties.Items.Add(adminItem)
                                 Next
                             Catch ex As Exception
                                 Trace.Error(ex)
                             End Try
                         End Sub)
    End Sub

    Private Sub API_OnInternalChatClosed(sender As Object, e As AgentInternalChatCloseEventArgs) Handles API.my_AgentInternalChatClosed
        Try
            If TypeOf _chatPartner Is Struct_Agent Then
                ' The peer arrives as a string, so the partner ID is compared via ToString; closes
                ' for other peers are ignored.
                If e.Peer = DirectCast(_chatPartner, Struct_Agent).ID.ToString Then Clear()
            ElseIf TypeOf (_chatPartner) Is Struct_Administrator Then
                If e.Peer = DirectCast(_chatPartner, Struct_Administrator).ID.ToString Then Clear()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub API_ChatMessageReceived(sender As Object, e As AgentInternalChatMessageEventArgs) Handles API.my_AgentInternalChatMessageReceived
        Try
            ' Only the partner's messages belong to this conversation.
            If TypeOf _chatPartner Is Struct_Agent AndAlso e.Peer <> DirectCast(_chatPartner, Struct_Agent).ID.ToString Then Return
            If TypeOf _chatPartner Is Struct_Administrator AndAlso e.Peer <> DirectCast(_chatPartner, Struct_Administrator).ID.ToString Then Return
            AddChatResponse(e.Message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ChatPartnerCombo_Click(sender As Object, e As EventArgs) Handles ChatPartnerComboBox.Click
        ' Refreshes the list on click so the dropdown reflects current logons.
        Call UpdateChatPartnerList(Nothing, Nothing)
    End Sub

    Private Sub ChatPartnerCombo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ChatPartnerComboBox.SelectedIndexChanged
        Try
            ' The list is refreshed before the selected item is read into _chatPartner.
            UpdateChatPartnerList(sender, e)
            _chatPartner = ChatPartnerComboBox.SelectedItem
            ' Enabling input depends only on whether an item is selected.
            ChatMessageTextEdit.Enabled = Not _chatPartner Is Nothing
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTN_Close_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Try
            ' With no partner, there is nothing to close and the click has no effect.
            If Not _chatPartner Is Nothing Then
                If TypeOf (_chatPartner) Is DisplayAgent Then
                    API.Request_CloseInternalChat(DirectCast(_chatPartner, DisplayAgent))
                ElseIf TypeOf (_chatPartner) Is Struct_Administrator Then
                    API.Request_CloseInternalChat(DirectCast(_chatPartner, Struct_Administrator))
                End If
                ' Resets locally right after requesting the close, without waiting for the close
                ' event.
                Clear()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub InternalChatControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        ' Setting the WithEvents field to Nothing detaches all API handlers, so API events no
        ' longer reach this control once its handle is gone.
        API = Nothing
    End Sub

End Class
