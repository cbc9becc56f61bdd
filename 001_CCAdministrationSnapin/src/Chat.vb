Imports System.Collections.Concurrent

Public Module Chat

    ''' <summary>
    ''' Thread-safe map of open chat windows, keyed by a Long id.
    ''' </summary>
    Public ChatWindows As New ConcurrentDictionary(Of Long, ChatForm)

    ''' <summary>
    ''' Opens the chat window for an agent who wrote to the console while no window for the agent
    ''' was open; the window is dropped from ChatWindows when it closes.
    ''' </summary>
    Public Sub InternalChatInvite(snapIn As Microsoft.ManagementConsole.NamespaceSnapInBase, agent As wellevex.Client.GeneralDefinitions.DisplayAgent)
        Dim frm As New ChatForm(String.Empty, agent.ID, agent.Name, CType(wellevex.Client.GeneralDefinitions.DisplayAgent.API, wellevex.AdminAPI))
        ChatWindows.TryAdd(agent.ID, frm)
        AddHandler frm.ChatClosed, Sub(sender As Object, AgentID As Long) ChatWindows.TryRemove(AgentID, Nothing)
        frm.Show()
    End Sub

End Module
