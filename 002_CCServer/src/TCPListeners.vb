Imports wellevex

''' <summary>
''' The server's listeners: the admin (6001) and replication (6006) listeners run from the start;
''' the ports for agents (6000), ACD calls (6002), wallboards (6003) and general clients (6007)
''' are opened only while the server is licensed and running; the SNMP agent answers on UDP 161.
''' </summary>
Public Module TCPListeners
    Private ReadOnly _adminListener As New AdminListener
    Private ReadOnly _replicationListener As New ReplicationListener
    Private ReadOnly _agentListener As New AgentListener
    Private ReadOnly _inboundConversationListener As New InboundConversationListener
    Private ReadOnly _wallboardListener As New WallboardListener
    Private ReadOnly _generalListener As New GeneralListener
    Private ReadOnly _snmpListener As New SNMPListener

    Public Sub StartAdminListener()
        _adminListener.StartListening()
    End Sub

    Public Sub StartReplicatorListener()
        _replicationListener.StartListening()
    End Sub

    Public Sub OpenPorts()
        ServerTrace.Info("Open ports")
        _agentListener.StartListening()
        _inboundConversationListener.StartListening()
        _wallboardListener.StartListening()
        _generalListener.StartListening()
    End Sub

    Public Sub ClosePorts(reason As UnregisterReason)
        ServerTrace.Info("Close ports, reason: ", reason)
        _agentListener.StopListening(reason)
        _inboundConversationListener.StopListening(reason)
        _wallboardListener.StopListening(reason)
        _generalListener.StopListening(reason)
    End Sub

    ''' <summary>
    ''' Closes the listeners that ClosePorts leaves open: admin and replication.
    ''' </summary>
    Public Sub CloseListeners(reason As UnregisterReason)
        ClosePorts(reason)
        _adminListener.StopListening(reason)
        _replicationListener.StopListening(reason)
    End Sub

    Public Sub StartSNMPListener()
        _snmpListener.StartListening()
    End Sub

    Public Sub StopSNMPListeners(reason As UnregisterReason)
        _snmpListener.StopListening(reason)
    End Sub

    Public ReadOnly Property PortsOpen As Boolean
        Get
            Return _agentListener.IsListening
        End Get
    End Property
End Module
