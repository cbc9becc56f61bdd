''' <summary>
''' Accepts agent workstation connections on a fixed port and gives each one its own logon handler.
''' </summary>
Public Class AgentListener
    Inherits wellevex.Net.Listener.TCPListener

    'The port used by the TCP Listener
    Const _Port As Integer = 6000

    'The constructor with the port number
    Public Sub New()
        ' The port is a compile-time constant, so moving it requires a rebuild.
        MyBase.New("Agent", _Port)
        MyBase.Trace = New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)

    End Sub


    ''' <summary>
    ''' Abstract definition that must be implemented by each inherited class to create the correct handler for 
    ''' incomming messages
    ''' </summary>
    ''' <param name="NewSocket"></param>
    Protected Overrides Sub CreateMessageHandler(ByVal NewSocket As System.Net.Sockets.Socket)

        ' The handler is registered before StartMessaging, so it is already listed when messaging
        ' begins.
        Try
            'Creates a TCPConnection with a given trace and socket
            Dim newTCPConnection As New wellevex.Messaging.TCPConnection("MSG-SRV-Agent:", wellevex.Tracing.TraceSwitches.AgentMessagingTraceSwitch, ServerTrace.Head, NewSocket)
            'Creates the message handler with the newly created socket 
            Dim newMessageHandler As New AgentLogonHandler(newTCPConnection)
            'Adds the handler to the handlers list
            AgentAdminTasks.AddAgentLogonHandler(newMessageHandler.Id, newMessageHandler)
            ' starts messaging with the correct handler
            newTCPConnection.StartMessaging(newMessageHandler)
        Catch ex As Exception 'Error handling
            ' No exception leaves this method; a failed connection is only written to the agent
            ' trace.
            AgentTrace.Error(ex)
        End Try
    End Sub

End Class
