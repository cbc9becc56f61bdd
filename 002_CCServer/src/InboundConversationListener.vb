''' <summary>
''' Listens for TCP connections on port 6002 under the name "InboundConversation" and sets up
''' ACD-facility tracing when constructed. For each socket the base listener passes to
''' CreateMessageHandler, it constructs an Inboundcall around that socket, and any exception from
''' that construction is logged through AgentTrace rather than propagated.
''' </summary>
Public Class InboundConversationListener
    Inherits wellevex.Net.Listener.TCPListener

    Public Sub New()
        MyBase.New("InboundConversation", 6002)
        Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.ACDTraceFacility, wellevex.Tracing.TraceSwitches.ACDTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())
    End Sub

    Protected Overrides Sub CreateMessageHandler(Socket As System.Net.Sockets.Socket)
        Try
            Dim CallIn As New Inboundcall(Socket)
        Catch ex As Exception
            AgentTrace.[Error](ex)
        End Try
    End Sub
End Class
