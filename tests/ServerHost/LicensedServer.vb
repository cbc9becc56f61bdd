Imports System.Net.Sockets

''' <summary>
''' TEST ONLY: the server (002) on its own database (ServerDatabase) in a process of its own, the test
''' host runner (tests/ServerHostRunner), which gives its licensing the licensed state; its ports (agents
''' 6000, admin 6001, ACD 6002, wallboards 6003, general 6007) listen on this machine. Plain, the runner
''' leaves the licensing as it is (unlicensed). A process of its own, as for the real clients: the
''' server's types stay out of the test's message model.
''' </summary>
Public Class LicensedServer
    Inherits ServerDatabase

    Private ReadOnly _runner As Process

    Public Sub New()
        Me.New(True)
    End Sub

    Public Sub New(licensed As Boolean)
        Dim tests = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(LicensedServer).Assembly.Location), "..", "..", "..", ".."))
        Dim exe = Path.Combine(tests, "ServerHostRunner", "bin", "Debug", "net48", "ServerHostRunner.exe")
        Prepare()
        ' One server at a time owns the ports on this machine: wait for another's to end.
        For attempt = 1 To 300
            If Not WaitForPort(6001, 0) Then Exit For
            Threading.Thread.Sleep(1000)
        Next
        Dim start As New ProcessStartInfo("mono", """" & exe & """" & If(licensed, "", " --plain")) With {.UseShellExecute = False, .RedirectStandardInput = True}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        _runner = Process.Start(start)
        If Not WaitForPort(If(licensed, 6000, 6001), 180) Then
            Dispose()
            Throw New TimeoutException("the server did not open its " & If(licensed, "agent", "admin") & " port")
        End If
    End Sub

    ''' <summary>Rows a test needs in the database before the server reads its tables at its start.</summary>
    Protected Overridable Sub Prepare()
    End Sub

    ''' <summary>Waits until something accepts on the loopback port.</summary>
    Public Shared Function WaitForPort(port As Integer, seconds As Integer) As Boolean
        For attempt = 0 To seconds * 5
            Using client As New TcpClient()
                Try
                    client.Connect("127.0.0.1", port)
                    Return True
                Catch ex As SocketException
                    If attempt < seconds * 5 Then Threading.Thread.Sleep(200)
                End Try
            End Using
        Next
        Return False
    End Function

    Public Overrides Sub Dispose()
        Try
            _runner.StandardInput.WriteLine()
            If Not _runner.WaitForExit(60000) Then _runner.Kill()
        Catch ex As Exception
        End Try
        MyBase.Dispose()
    End Sub
End Class
