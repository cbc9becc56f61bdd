' Lets a web page ask for a phone callback over SignalR. A client calls Register with a number, a
' name, a skill, a language and recording consent, and may add a callback time. The hub wraps its
' connection id and typed Clients in a SignalRWebCallBackCallConnection and passes that to
' WebCallBackCall.CreateNew. Connect and disconnect are only traced. The SignalR connection id is
' the key both for creating the call and for looking it up through ConversationAdminTasks.
Imports System.Threading.Tasks
Imports wellevex.CoreLib
Imports wellevex.DataFlow.CCServerProxy
Imports Microsoft.AspNet.SignalR
Imports Microsoft.AspNet.SignalR.Hubs

Namespace SignalR
<HubName("callBackCallHub")>
Public Class WebCallBackCallHub
    Inherits Hub(Of IWebCallBackCallClient)

    Public Overrides Function OnConnected() As Task
        Try
            GlobalElements.ACDTrace.Info("WebCallBackCall client ", Context.ConnectionId, " connected")
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(ex)
        End Try
        Return MyBase.OnConnected
    End Function

    ''' <summary>
    ''' Finds the callback registered under the current connection id. A failed lookup is traced and
    ''' turned into Nothing, so callers cannot tell it apart from a connection that never
    ''' registered.
    ''' </summary>
    Private Function GetWebCallBackCall() As WebCallBackCall
        Try
            Return ConversationAdminTasks.GetWebCallBackCall(Context.ConnectionId)
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Only traces the departure. No callback is looked up or unregistered here.
    ''' </summary>
    Public Overrides Function OnDisconnected(stopCalled As Boolean) As Task
        Try
            GlobalElements.ACDTrace.Info("WebCallBackCall client ", Context.ConnectionId, " disconnected")
        Catch ex As Exception
            GlobalElements.ACDTrace.Error(ex)
        End Try
        Return MyBase.OnDisconnected(stopCalled)
    End Function

    Public Function Register(phoneNumber As String, customerName As String, skill As String, language As String, recordingPermitted As Boolean) As Task(Of Boolean)
        Return Task.Run(Function()
                            Dim callBackCall As WebCallBackCall = Nothing
                            Try
                                GlobalElements.ACDTrace.Info("Register WebCallBackCall ", Context.ConnectionId)

                                ' The connection object gets this connection id and the hub's
                                ' typed Clients, and CreateNew receives it together with the same
                                ' id.
                                Dim webCallBackCallConnection As New SignalRWebCallBackCallConnection(Context.ConnectionId, Clients)
                                ' Without a requested time, the current server time is passed as
                                ' the callback time.
                                callBackCall = WebCallBackCall.CreateNew(Context.ConnectionId, webCallBackCallConnection, phoneNumber, customerName, skill, language, wellevex.ServerTime.Now, recordingPermitted)
                                GlobalElements.ACDTrace.Info("Registered ", callBackCall, " (", Context.ConnectionId, ")")
                            Catch ex As Exception
                                GlobalElements.ACDTrace.Error(ex)
                            End Try
                            ' Returns True only when CreateNew gave back a call without throwing.
                            ' Any failure is traced and reaches the client as False rather than as
                            ' a hub error.
                            Return CBool(callBackCall IsNot Nothing)
                        End Function)
    End Function

    ''' <summary>
    ''' Six arguments keep this overload apart from the five-argument one, because SignalR matches
    ''' by argument count. callBackTime is passed to CreateNew unchanged.
    ''' </summary>
    Public Function Register(phoneNumber As String, customerName As String, skill As String, language As String, recordingPermitted As Boolean, callBackTime As Date) As Task(Of Boolean)
        Return Task.Run(Function()
                            Dim callBackCall As WebCallBackCall = Nothing
                            Try
                                GlobalElements.ACDTrace.Info("Register WebCallBackCall ", Context.ConnectionId)

                                Dim webCallBackCallConnection As New SignalRWebCallBackCallConnection(Context.ConnectionId, Clients)
                                callBackCall = WebCallBackCall.CreateNew(Context.ConnectionId, webCallBackCallConnection, phoneNumber, customerName, skill, language, callBackTime, recordingPermitted)
                                GlobalElements.ACDTrace.Info("Registered ", callBackCall, " (", Context.ConnectionId, ")")
                            Catch ex As Exception
                                GlobalElements.ACDTrace.Error(ex)
                            End Try
                            Return CBool(callBackCall IsNot Nothing)
                        End Function)
    End Function

End Class
End Namespace
