''' <summary>
''' The attached data of the e-mail form's conversation: one row per visible element (key and
''' value), kept up to date from the agent API's attached-data events for that conversation.
''' </summary>
Public Class AttachedDataEditControl
    Inherits UserControl

    Private ReadOnly Grid As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Private _conversation As VellaTo.GeneralDefinitions.Struct_Conversation

    <System.ComponentModel.Browsable(False)>
    Public WithEvents API As wellevex.Agent.AgentAPI

    Public Sub New()
        Grid.Columns.Add("Key", "Key")
        Grid.Columns.Add("Value", "Value")
        Controls.Add(Grid)
    End Sub

    <System.ComponentModel.Browsable(False)>
    Public Property conversation As VellaTo.GeneralDefinitions.Struct_Conversation
        Get
            Return _conversation
        End Get
        Set(value As VellaTo.GeneralDefinitions.Struct_Conversation)
            _conversation = value
            ShowData()
        End Set
    End Property

    Private Sub ShowData()
        VellaTo.ControlExtensions.InvokeIfRequired(Me,
            Sub()
                Grid.Rows.Clear()
                If _conversation Is Nothing OrElse _conversation.AttachedData Is Nothing Then Return
                For Each element In _conversation.AttachedData.Data.Values.Where(Function(el) el.IsVisible).OrderBy(Function(el) el.Position)
                    Grid.Rows.Add(element.Key, element.Value)
                Next
            End Sub)
    End Sub

    Private Function IsMine(c As VellaTo.GeneralDefinitions.Struct_Conversation) As Boolean
        Return c IsNot Nothing AndAlso _conversation IsNot Nothing AndAlso c.GUID = _conversation.GUID
    End Function

    Private Sub API_DataReceived(sender As Object, e As wellevex.Client.ConversationAttachedDataEventArgs) Handles API.my_ConversationAttachedDataReceived
        If IsMine(e.Conversation) Then ShowData()
    End Sub

    Private Sub API_ElementAdded(sender As Object, e As wellevex.Client.ConversationAttachedDataElementAddEventArgs) Handles API.my_ConversationAttachedDataElementAdded
        If IsMine(e.Conversation) Then ShowData()
    End Sub

    Private Sub API_ElementRemoved(sender As Object, e As wellevex.Client.ConversationAttachedDataElementRemoveEventArgs) Handles API.my_ConversationAttachedDataElementRemoved
        If IsMine(e.Conversation) Then ShowData()
    End Sub
End Class
