Imports System.Data.SqlClient
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports SqlServerStandIn

''' <summary>
''' PostgreSQL (the one in SQLSERVER_STANDIN_PG, else a private one made with initdb on a free
''' loopback port, run as postgres when the tests run as root) and the SQL Server stand-in before it.
''' </summary>
Public NotInheritable Class StandInFixture
    Implements IDisposable

    Private ReadOnly _dir, _pgCtl, _asUser As String
    Private ReadOnly _tds As TdsServer
    ''' <summary>The PostgreSQL behind the stand-in (its Npgsql connection string).</summary>
    Public ReadOnly Postgres As String

    Public Sub New()
        Dim pg = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_PG")
        If String.IsNullOrEmpty(pg) Then
            Dim bin = Directory.GetDirectories("/usr/lib/postgresql").OrderByDescending(Function(d) d).Select(Function(d) Path.Combine(d, "bin")).First(Function(d) File.Exists(Path.Combine(d, "initdb")))
            _pgCtl = Path.Combine(bin, "pg_ctl")
            _dir = Path.Combine(Path.GetTempPath(), "licensingtests-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(_dir)
            If Environment.UserName = "root" Then _asUser = "postgres" : Run("chown", "postgres " & _dir, Nothing)
            Dim listener As New TcpListener(IPAddress.Loopback, 0)
            listener.Start()
            Dim port = CType(listener.LocalEndpoint, IPEndPoint).Port
            listener.Stop()
            Run(Path.Combine(bin, "initdb"), "-D " & _dir & "/data -U postgres -A trust --no-sync", _asUser)
            Run(_pgCtl, "-D " & _dir & "/data -w -l " & _dir & "/log -o ""-p " & port & " -h 127.0.0.1 -k " & _dir & " -F"" start", _asUser)
            pg = "Host=127.0.0.1;Port=" & port & ";Username=postgres"
        End If
        Postgres = pg
        _tds = New TdsServer(0, pg, "unused")
        _tds.Start()
    End Sub

    Public ReadOnly Property Server As String
        Get
            Return "127.0.0.1," & _tds.Port
        End Get
    End Property

    Public Sub Execute(database As String, sql As String)
        Using connection As New SqlConnection("Data Source=" & Server & ";Initial Catalog=" & database & ";User ID=sa;Password=unused")
            connection.Open()
            Call New SqlCommand(sql, connection).ExecuteNonQuery()
        End Using
    End Sub

    Public Function Query(database As String, sql As String) As List(Of String)
        Dim rows As New List(Of String)
        Using connection As New SqlConnection("Data Source=" & Server & ";Initial Catalog=" & database & ";User ID=sa;Password=unused")
            connection.Open()
            Using reader = New SqlCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    rows.Add(CStr(reader(0)))
                End While
            End Using
        End Using
        Return rows
    End Function

    Private Shared Sub Run(exe As String, args As String, user As String)
        Dim psi = If(user Is Nothing, New ProcessStartInfo(exe, args), New ProcessStartInfo("runuser", "-u " & user & " -- " & exe & " " & args))
        psi.UseShellExecute = False
        psi.RedirectStandardError = True
        psi.RedirectStandardOutput = True
        Using p = Process.Start(psi)
            Dim err = p.StandardError.ReadToEndAsync()
            p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New InvalidOperationException(exe & " failed: " & err.Result)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()
        _tds.Stop()
        If _dir Is Nothing Then Return
        Try
            Run(_pgCtl, "-D " & _dir & "/data -m immediate stop", _asUser)
            Directory.Delete(_dir, True)
        Catch ex As Exception
        End Try
    End Sub
End Class
