' Forwards call-back call events from the server to the one SignalR client that made the hub call,
' through the Caller proxy of the context passed to the constructor. Each forward is logged to the
' ACD trace under a head carrying the connection ID. Any exception is logged instead of being
' thrown to the server code that raised the event.
Imports System.Reflection
Imports wellevex.Net.SignalR
Imports wellevex.Versioning
Imports Microsoft.AspNet.SignalR.Hubs
Imports VellaTo.GeneralEnums

Namespace SignalR

#Region " SignalRWebCallBackCallConnection "
    Public Class SignalRWebCallBackCallConnection
        Implements IWebCallBackCallClient


#Region " Private variables "
        ''' <summary>
        ''' Traces to the ACD facility and switch, tagged with the version of the executing
        ''' assembly.
        ''' </summary>
        Private ReadOnly trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.ACDTraceFacility,
                                   wellevex.Tracing.TraceSwitches.ACDTraceSwitch,
                                   AssemblyChecker.GetAssemblyVersion([Assembly].GetExecutingAssembly()))
        Private _connectionID As String
        Private _context As IHubCallerConnectionContext(Of IWebCallBackCallClient)
#End Region

#Region " Construction "
        ''' <summary>
        ''' The context is required because every forward goes through it; connectionID is only used
        ''' in the trace head, which is built after both fields are set.
        ''' </summary>
        Public Sub New(connectionID As String,
                       context As IHubCallerConnectionContext(Of IWebCallBackCallClient))
            If (context Is Nothing) Then
                Throw New ArgumentNullException("context")
            End If

            _connectionID = connectionID
            _context = context
            UpdateTraceHead()
        End Sub
#End Region

#Region " Public methods "

        Public Sub OnStateChanged(oldState As ConversationState, newState As ConversationState) Implements IWebCallBackCallClient.OnStateChanged
            Try
                trace.Info("State changed: ", oldState, " => ", newState)
                ' Caller is typed as IWebCallBackCallClient, so the client method is called under
                ' the same name with unchanged arguments.
                _context.Caller.OnStateChanged(oldState, newState)
            Catch ex As Exception
                trace.Error(ex)
            End Try
        End Sub

        Public Sub OnPositionChanged(posotion As Integer) Implements IWebCallBackCallClient.OnPositionChanged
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
                trace.Head = wellevex.Tracing.Trace.CreateString("WebCallBackCall connection ", _connectionID, ": ")
            Catch ex As Exception
                trace.Error(ex)
                ' Falls back to a fixed head so that messages stay identifiable even if building
                ' the head fails.
                trace.Head = "SignalRWebCallBackCallConnection: "
            End Try
        End Sub
#End Region

    End Class
#End Region



End Namespace
