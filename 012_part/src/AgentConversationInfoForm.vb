Imports VellaTo.GeneralDefinitions
Imports wellevex.Agent

Namespace myCCControls

    ''' <summary>
    ''' A notice to the agent about one of the agent's conversations.
    ''' </summary>
    Public Class AgentConversationInfoForm
        Inherits InfoForm

        Public Property AgentApi As AgentAPI
        Public Property Conversation As Struct_Conversation

        Public Sub New(ByVal info As String, ByVal title As String, ByVal showCancel As Boolean)
            MyBase.New(info, title, showCancel)
        End Sub

    End Class

End Namespace
