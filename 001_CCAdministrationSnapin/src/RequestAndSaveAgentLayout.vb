' Requests the control layouts of one agent and writes the reply to a file. Construct it, then
' call save; the reply arrives later through the AgentControlLayoutsReceived event. Setting the
' WithEvents field LayoutApi to Nothing detaches the handler, so only the first matching reply is
' written.
Imports wellevex
Imports wellevex.Client
Imports wellevex.Messaging
Imports wellevex.Serializer
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AgentMessaging
Imports System.IO

Public Class RequestAndSaveAgentLayout

    Private WithEvents LayoutApi As AdminAPI
    Private api As AdminAPI
    Private agent As Struct_Agent
    Private path As String

    Public Sub New(ByVal api As AdminAPI, ByVal agent As Struct_Agent, ByVal path As String)
        MyBase.New()
        Me.api = api
        Me.LayoutApi = api
        Me.agent = agent
        Me.path = path

    End Sub

    Public Sub save()

        Dim msg As New MSG_Agent_ControlLayouts
        msg.AgentID = agent.ID
        Me.LayoutApi = api
        LayoutApi.SendMessage(msg)
    End Sub

    Private Sub API_AgentControlLayoutsReceived(ByVal sender As Object, ByVal e As AgentControlLayoutEventArgs) Handles LayoutApi.AgentControlLayoutsReceived
        Try
            ' Replies for other agents are ignored, and the handler stays attached until this
            ' agent's reply arrives.
            If e.Agent <> agent Then
                Return
            End If
            Me.LayoutApi = Nothing
            ' For example, path C:\Out and agent name Desk1 give C:\Out\Desk1.layout,
            ' overwriting any existing file. Errors are traced, not reported to the caller.
            File.WriteAllBytes(path + "\" + agent.Name + ".layout", ProtoBufSerializer.Serialize(e.Layout))
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
End Class
