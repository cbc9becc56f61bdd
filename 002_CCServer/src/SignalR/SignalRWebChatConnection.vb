' Forwards web chat events (new messages, state changes and position changes) to the SignalR
' client that made the hub call, via the Caller proxy of the context given at construction. Each
' forward is logged to the ACD trace with the connection ID in its head. Exceptions are logged
' rather than passed back to the caller of these methods.
Imports System.Reflection
Imports wellevex.Net.SignalR
Imports wellevex.Versioning
Imports Microsoft.AspNet.SignalR.Hubs
Imports VellaTo.GeneralEnums

Namespace SignalR

#Region " SignalRWebChatUserConnection "
    Public Class SignalRWebChatConnection
        Implements IWebChatClient

#Region " Private variables "
        ''' <summary>
        ''' Uses the ACD facility and switch, tagged with the executing assembly's version.
        ''' </summary>
        Private ReadOnly trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.ACDTraceFacility,
                                   wellevex.Tracing.TraceSwitches.ACDTraceSwitch,
                                   AssemblyChecker.GetAssemblyVersion([Assembly].GetExecutingAssembly()))
        Private _connectionID As String
        Private _context As IHubCallerConnectionContext(Of IWebChatClient)
#End Region

#Region " Construction "
        ''' <summary>
        ''' Only the context is checked; connectionID feeds nothing but the trace head, which is set
        ''' once here.
        ''' </summary>
        Public Sub New(connectionID As String,
                       context As IHubCallerConnectionContext(Of IWebChatClient))
            If (context Is Nothing) Then
                Throw New ArgumentNullException("context")
            End If

            _connectionID = connectionID
            _context = context
            UpdateTraceHead()
        End Sub
#End Region

#Region " Public methods "
        Public Sub AddMessage(participant As String, htmlMessage As String) Implements IWebChatClient.AddMessage
            Try
                ' Only the participant is logged; the HTML text is passed to the client without
                ' being traced.
                trace.Info("Add message for ", participant)
                _context.Caller.AddMessage(participant, htmlMessage)
            Catch ex As Exception
                trace.Error(ex)
            End Try
        End Sub

        Public Sub OnStateChanged(oldState As ConversationState, newState As ConversationState) Implements IWebChatClient.OnStateChanged
            Try
                trace.Info("State changed: ", oldState, " => ", newState)
                ' Caller is typed as IWebChatClient, so each event reaches the client under the
                ' same method name with its arguments unchanged.
                _context.Caller.OnStateChanged(oldState, newState)
            Catch ex As Exception
                trace.Error(ex)
            End Try
        End Sub

        Public Sub OnPositionChanged(posotion As Integer) Implements IWebChatClient.OnPositionChanged
            Try
                trace.Info("Position changed: ", posotion)
                _context.Caller.OnPositionChanged(posotion)
            Catch ex As Exception
                trace.Error(ex)
            End Try
        End Sub

#End Region

#Region " Private methods "
        ''' <summary>
        ''' Updates the trace head
        ''' </summary>
        Private Sub UpdateTraceHead()
            Try
                trace.Head = wellevex.Tracing.Trace.CreateString("WebChat connection ", _connectionID, ": ")
            Catch ex As Exception
                trace.Error(ex)
                ' A fixed fallback head keeps messages from this class recognisable if building
                ' the connection-specific head fails.
                trace.Head = "SignalRWebChatConnection: "
            End Try
        End Sub
#End Region

    End Class
#End Region



End Namespace
