' Carries a customer's web chat over SignalR, keyed by the SignalR connection id. Register creates
' a WebChat bound to a SignalRWebChatConnection for this connection. AddMessage forwards the
' customer's text to that chat, and a disconnect unregisters it with the Normal reason. Each later
' call finds the chat again through ConversationAdminTasks by connection id, so a new connection
' does not reach a chat registered under an earlier one.
Imports System.Threading.Tasks
Imports wellevex.CoreLib
Imports wellevex.DataFlow.CCServerProxy
Imports Microsoft.AspNet.SignalR
Imports Microsoft.AspNet.SignalR.Hubs

Namespace SignalR
<HubName("chatHub")>
Public Class WebChatHub
    Inherits Hub(Of IWebChatClient)

    ''' <summary>
    ''' Returns Nothing both when no chat is registered for this connection and when the lookup
    ''' throws, so callers treat the two cases alike.
    ''' </summary>
    Private Function GetWebChat() As WebChat
        Try
            Return ConversationAdminTasks.GetWebChat(Context.ConnectionId)
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Overrides Function OnConnected() As Task
        Try
            GlobalElements.ACDTrace.Info("Webchat client ", Context.ConnectionId, " connected")
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(ex)
        End Try
        Return MyBase.OnConnected
    End Function

    Public Overrides Function OnDisconnected(stopCalled As Boolean) As Task
        Try
            GlobalElements.ACDTrace.Info("Webchat client ", Context.ConnectionId, " disconnected")
            Dim chat As WebChat = GetWebChat()
            ' Ends the chat with the Normal reason whether or not the client stopped on purpose,
            ' because stopCalled is not consulted.
            If chat IsNot Nothing Then chat.Unregister(wellevex.UnregisterReason.Normal)
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(ex)
        End Try
        Return MyBase.OnDisconnected(stopCalled)
    End Function

    Public Function Register(customerName As String, skill As String, language As String) As Task(Of Boolean)
        Return Task.Run(Function()
                            Dim chat As WebChat = Nothing
                            Try
                                GlobalElements.ACDTrace.Info("Register webchat ", Context.ConnectionId)

                                Dim webChatConnection As New SignalRWebChatConnection(Context.ConnectionId, Clients)
                                chat = WebChat.CreateNew(Context.ConnectionId, webChatConnection, customerName, skill, language)
                                GlobalElements.ACDTrace.Info("Registered  ", chat, " (", Context.ConnectionId, ")")
                            Catch ex As Exception
                                GlobalElements.ACDTrace.Error(ex)
                            End Try
                            ' Returns True only if CreateNew gave back a chat without throwing.
                            ' Errors reach the client as False.
                            Return CBool(chat IsNot Nothing)
                        End Function)
    End Function

    ''' <summary>
    ''' Runs synchronously within the hub invocation, unlike Register. A message from a connection
    ''' with no registered chat is dropped, leaving only the verbose trace.
    ''' </summary>
    Public Sub AddMessage(message As String)
        Try
            GlobalElements.ACDTrace.Verbose("Customer sent message (", Context.ConnectionId, ")")
            Dim chat As WebChat = GetWebChat()
            If chat IsNot Nothing Then chat.AddCustomerMessage(message)
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(ex)
        End Try
    End Sub
End Class
End Namespace
