Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports wellevex.Agent
Imports wellevex.Localization

''' <summary>
''' The agent classifies a conversation that has ended: the classification is sent to the server for it.
''' </summary>
Public Class ClassificationForm
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly ClassificationText As New TextBox With {.Dock = DockStyle.Top}
    Private WithEvents OkButton As New Button With {.Dock = DockStyle.Bottom}

    Public Property API As AgentAPI
    Public Property ConversationToClassify As Struct_Conversation

    Public Sub New()
        Text = Localizer.Localize("Classification")
        OkButton.Text = Localizer.Localize("OK")
        Size = New Size(360, 120)
        AcceptButton = OkButton
        Controls.Add(ClassificationText)
        Controls.Add(OkButton)
    End Sub

    Private Sub OkButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OkButton.Click
        API.SendMessage(New MSG_Agent_ClassifyConversation With {
                        .AgentID = API.Agent.ID,
                        .GUID = ConversationToClassify.GUID,
                        .Classification = New Struct_Classifier With {.Name = ClassificationText.Text, .SkillID = ConversationToClassify.SkillID}})
        Close()
    End Sub

End Class
