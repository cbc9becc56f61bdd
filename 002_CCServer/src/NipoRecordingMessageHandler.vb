' Handles start-recording and stop-recording requests that arrive on a Nipo connection. Post hands
' each message to an ActionBlock whose action selects a handler by exact runtime type. The handler
' looks up the logged-on agent and its predictive conversation GUID through the owning
' NipoChannelHandler, starts or stops the agent's recording, and then sends an acknowledgement
' back through the same channel handler.
Imports System
Imports System.Threading.Tasks
Imports VellaTo
Imports wellevex.Tracing

Imports wellevex.DataFlow
Imports wellevex.Netty.Nipo

Public Class NipoRecordingMessageHandler

    Private Trace As Trace
    Private _actionBlock As ActionBlock(Of NipoMessageBase)
    Private _nipoChannelHandler As NipoChannelHandler

    ''' <summary>
    ''' The id only labels trace output; a Nothing channel handler is rejected at once because every
    ''' lookup and acknowledgement goes through it.
    ''' </summary>
    Public Sub New(id As String, nipoChannelHandler As NipoChannelHandler)

        If nipoChannelHandler Is Nothing Then
            Throw New ArgumentNullException(NameOf(nipoChannelHandler))
        End If

        _nipoChannelHandler = nipoChannelHandler

        Trace = New Trace(TraceFacilities.CampaignTraceFacility, TraceSwitches.CampaignTraceSwitch,
                          wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
        Trace.Head = $"NipoChannelHandler {id} recording: "

        _actionBlock = New ActionBlock(Of NipoMessageBase)(
            Sub(message)
                HandleRecordingMessages(message)
            End Sub)

        _actionBlock.Trace = Trace

    End Sub

    ''' <summary>
    ''' A failure to post is traced and not rethrown, so the caller never learns that a message was
    ''' dropped.
    ''' </summary>
    Public Sub Post(message As NipoMessageBase)
        Try
            _actionBlock.Post(message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Public, so it can also be called directly, outside the action block.
    ''' </summary>
    Public Sub HandleRecordingMessages(message As NipoMessageBase)

        Try

            Trace.Info("Handle message ", message)

            ' Compares exact types: a subclass of either message type falls through to Case Else
            ' and is traced as unknown.
            Select Case message.GetType()
                Case GetType(AgentStartRecordDataNipoMessage)
                    HandleMessage(DirectCast(message, AgentStartRecordDataNipoMessage))
                Case GetType(AgentStopRecordDataNipoMessage)
                    HandleMessage(DirectCast(message, AgentStopRecordDataNipoMessage))
                Case Else
                    Trace.[Error]("Unknown message type! ", message.GetType())
            End Select

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    Private Sub HandleMessage(message As AgentStartRecordDataNipoMessage)

        Try

            Trace.Info("Handle AgentStartRecordData message for agent ", message.AgentName, ", FileName ", message.FileName)
            StartRecording(message.AgentName, message.FileName)
            ' Runs only if StartRecording did not throw, and runs even when no matching agent was
            ' found, so the peer is acknowledged either way.
            SendAknowledgeNipoMessagAsync(message.MessageId)

        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    Private Sub HandleMessage(message As AgentStopRecordDataNipoMessage)

        Try

            Trace.Info("Handle AgentStopRecordDataNipo message for agent ", message.AgentName)
            StopRecording(message.AgentName)
            SendAknowledgeNipoMessagAsync(message.MessageId)
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fire-and-forget: the Task from Task.Run is not observed, so a failed send is not traced
    ''' here, and acknowledgements for successive messages may go out in any order.
    ''' </summary>
    Private Sub SendAknowledgeNipoMessagAsync(messageId As Integer)
        Task.Run(
            Async Function() As Task
                Await _nipoChannelHandler.SendMessageAsync(New AcknowledgeNipoMessage(messageId))
            End Function)
    End Sub

    Private Sub StartRecording(agentName As String, fileName As String)

        Trace.Verbose("Start recording for Agent with name ", agentName, " FileName ", fileName)

        ' An unknown or logged-off agent name leaves the request without effect, apart from the
        ' verbose trace.
        Dim agent As Agent = GetLoggedOnAgentWithNipoName(agentName)

        If agent IsNot Nothing Then

            ' The GUID is looked up by the agent's numeric ID and passed to the agent as is.
            Dim predConversationGuid As String = GetNipoPredictiveConversationGuid(agent.ID)
            agent.StartRecording(predConversationGuid, fileName)

        End If

    End Sub

    Private Sub StopRecording(agentName As String)

        Trace.Verbose("Stop recording for Agent with name ", agentName)

        Dim agent As Agent = GetLoggedOnAgentWithNipoName(agentName)

        If agent IsNot Nothing Then

            Dim predConversationGuid As String = GetNipoPredictiveConversationGuid(agent.ID)
            agent.StopRecording(predConversationGuid)

        End If

    End Sub

    Private Function GetNipoPredictiveConversationGuid(agentId As Long) As String
        Return _nipoChannelHandler.GetNipoPredictiveConversationGuid(agentId)
    End Function

    Private Function GetLoggedOnAgentWithNipoName(agentName As String) As Agent
        Return _nipoChannelHandler.GetLoggedOnAgentWithNipoName(agentName)
    End Function


End Class
