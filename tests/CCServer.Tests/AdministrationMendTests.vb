Imports System.Reflection
Imports CCServer

''' <summary>Mends in the administration's backup restore.</summary>
Partial Public Class ServerTests

    ''' <summary>A restore whose RESTORE step fails (here: no such file) opens the ports it closed again.</summary>
    <Fact>
    Public Sub AFailedRestoreOpensTheClientPortsAgain()
        TCPListeners.OpenPorts()
        Try
            ' The method HandleMessage(MSG_Admin_Restore_Backup) runs on its worker task.
            Assert.False(CBool(GetType(Administration).GetMethod("RestoreBackup", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(New Administration(Nothing), {"missing.bak"})))
            Assert.True(TCPListeners.PortsOpen, "the client ports stay closed")
        Finally
            TCPListeners.ClosePorts(wellevex.UnregisterReason.ServerStopped)
        End Try
    End Sub
End Class
