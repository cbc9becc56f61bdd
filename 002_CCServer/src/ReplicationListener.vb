Imports System.Net.Sockets
Imports wellevex.Net.Listener
Imports wellevex.Tracing
Imports wellevex.Versioning

''' <summary>
''' This class implements the replication listener
''' CCServer standby starts the Replication client which
''' connects to this listener to send updates at DB level
''' </summary>
''' <remarks></remarks>
Public Class ReplicationListener : Inherits wellevex.Net.Listener.TCPListener

    ''' <summary>
    ''' Replication listener constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Port 6006 is fixed, so the standby's replication client must connect on this same port;
        ' changing it here means changing the client too.
        MyBase.New("Replication", 6006)
        'Set up trace facility
        Trace = New Trace(TraceFacilities.StandbyTraceFacility,
                           TraceSwitches.StandbyTraceSwitch,
                           AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))
    End Sub

    ''' <summary>
    ''' Create message handler for Replication client
    ''' </summary>
    ''' <param name="Socket"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub CreateMessageHandler(ByVal Socket As Socket)
        ' Each accepted socket gets its own handler; this listener keeps no reference to it.
        Dim ReplMHandler As New ReplicationMessageHandler(Socket)
    End Sub

End Class
