' Fills a DevExpress list box with the agents who were previously connected to one conversation,
' leaving out the API's own agent. A SetConversation overload stores the conversation and then
' fills or clears the list. After that, the API's conversation-state event keeps the list current
' for that same conversation object. Every list change assigns DataSource inside InvokeIfRequired.
Imports wellevex.Agent
Imports wellevex.Client
Imports VellaTo
Imports VellaTo.ControlExtensions

<System.ComponentModel.ToolboxItem(True)>
Partial Public Class LastConnectedAgentsListBoxControl
    Inherits DevExpress.XtraEditors.ListBoxControl

    ''' <summary>
    ''' Must be set before the GUID or CallID overloads are called. Because it is WithEvents,
    ''' assigning a new API moves the state-change handler to it.
    ''' </summary>
    Public WithEvents API As AgentAPI

    Private Conversation As GeneralDefinitions.Struct_Conversation

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    ''' <summary>
    ''' Nothing clears the list. Any other conversation refills the list at once, whatever its
    ''' state, while later state events refill only in Connected or PostCallHandling.
    ''' </summary>
    Public Sub SetConversation(ByVal Conversation As GeneralDefinitions.Struct_Conversation)

        Me.Conversation = Conversation

        If Conversation IsNot Nothing Then
            UpdatePreviousConnectedAgentList()
        Else
            ResetPreviousConnectedAgentList()
        End If

    End Sub

    Public Sub SetConversation(ByVal GUID As String)

        SetConversation(API.Conversations.TryGetValue(GUID))

    End Sub

    Public Sub SetConversation(ByVal CallID As Integer)

        ' The numeric call ID is matched as text against ConversationID. If nothing matches, the
        ' first phone-call conversation of the API's agent is used. If that is also missing,
        ' Nothing is passed on and the list is cleared.
        Dim CL As GeneralDefinitions.Struct_Conversation = API.Conversations.Where(Function(C) C.ConversationID = CallID.ToString).FirstOrDefault
        If CL Is Nothing Then CL = API.Conversations.Where(Function(C) C.Agent = API.Agent AndAlso C.ChannelType = GeneralEnums.ChannelType.PhoneCall).FirstOrDefault

        SetConversation(CL)

    End Sub


    Private Sub API_my_ConversationStateChanged(sender As Object, e As ConversationStateChangedEventArgs) Handles API.my_ConversationStateChanged
        Try
            ' This compares references, so events for any other conversation object are ignored,
            ' even one holding equal data.
            If Conversation IsNot Nothing AndAlso Conversation Is e.Conversation Then
                If Conversation.State = GeneralEnums.ConversationState.Connected Or Conversation.State = GeneralEnums.ConversationState.PostCallHandling Then
                    UpdatePreviousConnectedAgentList()
                Else
                    ResetPreviousConnectedAgentList()
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub UpdatePreviousConnectedAgentList()
        Me.InvokeIfRequired(Sub()
            Try
                Dim Agents As New List(Of GeneralDefinitions.Struct_Agent)
                ' IsNot compares references, so only the identical agent instance is filtered out.
                ' A new list is built each time, so DataSource always receives a fresh object.
                Agents.AddRange(Conversation.PreviousConnectedAgents.Where(Function(A) A IsNot API.Agent))

                DataSource = Agents
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

    Private Sub ResetPreviousConnectedAgentList()
        Me.InvokeIfRequired(Sub()
            Try
                DataSource = Nothing
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Sub)
    End Sub

End Class
