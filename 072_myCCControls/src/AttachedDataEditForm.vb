Imports wellevex.Agent
Imports VellaTo.GeneralDefinitions

''' <summary>
''' A window with the attached data of one conversation (AttachedDataEditControl). The open
''' windows are kept by conversation, so a second request brings the open one to the front.
''' </summary>
Public Class AttachedDataEditForm
    Inherits DevExpress.XtraEditors.XtraForm

    Public Shared ReadOnly AttachedDataEditForms As New Dictionary(Of Struct_Conversation, AttachedDataEditForm)

    Private ReadOnly _conversation As Struct_Conversation

    Public Sub New(API As AgentAPI, Conversation As Struct_Conversation)
        _conversation = Conversation
        Text = wellevex.Localization.Localizer.Localize("AttachedData")
        Size = New Size(400, 300)
        Controls.Add(New AttachedDataEditControl With {.Dock = DockStyle.Fill, .API = API, .conversation = Conversation})
        AttachedDataEditForms(Conversation) = Me
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        AttachedDataEditForms.Remove(_conversation)
        MyBase.OnFormClosed(e)
    End Sub
End Class
