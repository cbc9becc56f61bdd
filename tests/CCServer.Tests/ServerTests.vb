Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports CCServer
Imports DotNetty.Transport.Channels
Imports Microsoft.Win32
Imports VellaTo.GeneralDefinitions

''' <summary>
''' The server's database on the SQL Server stand-in: the schema applied as the wizard (046) does it,
''' and the server's settings in a private Mono registry (MONO_REGISTRY_PATH, read at the first
''' registry access), so the machine's own server settings stay as they are.
''' </summary>
Public NotInheritable Class ServerDatabase
    Implements IDisposable

    Public ReadOnly StandIn As New StandInFixture()
    Public ReadOnly Database As String = "CCServer" & Process.GetCurrentProcess().Id
    Private ReadOnly _registry As String = Path.Combine(Path.GetTempPath(), "ccservertests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", _registry)
        StandIn.Execute("master", "CREATE DATABASE [" & Database & "]")
        ' Like ServerWizardForm: the script split on every whole word GO, then the Version row.
        Dim script = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(ServerDatabase).Assembly.Location), "Sql", "Script9.6.0.0.sql"))
        For Each batch In Regex.Split(script, "\bGO\b", RegexOptions.IgnoreCase).Where(Function(piece) Not String.IsNullOrWhiteSpace(piece))
            StandIn.Execute(Database, batch.Trim())
        Next
        StandIn.Execute(Database, "INSERT INTO Version (Version) VALUES ('9.6.0.0')")
        Using options = Registry.LocalMachine.CreateSubKey("Software\wellevex Limited\myContactCenter\Server\Current\Options")
            options.SetValue("ConnectionString", ConnectionString)
            options.SetValue("TraceRouteHost", "127.0.0.1")
        End Using
    End Sub

    Public ReadOnly Property ConnectionString As String
        Get
            Return "Data Source=" & StandIn.Server & ";Initial Catalog=" & Database & ";User ID=sa;Password=unused"
        End Get
    End Property

    ''' <summary>Each row of the query as its values joined by "|".</summary>
    Public Function Rows(sql As String) As String()
        Dim result As New List(Of String)
        Using connection As New SqlConnection(ConnectionString)
            connection.Open()
            Using reader = New SqlCommand(sql, connection).ExecuteReader()
                While reader.Read()
                    result.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) CStr(reader(i)))))
                End While
            End Using
        End Using
        Return result.ToArray()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        StandIn.Dispose()
        Try
            Directory.Delete(_registry, True)
        Catch ex As Exception
        End Try
    End Sub
End Class

Public Class ServerTests
    Implements IClassFixture(Of ServerDatabase)

    Private ReadOnly _db As ServerDatabase

    Public Sub New(db As ServerDatabase)
        _db = db
    End Sub

    ''' <summary>The service with its start callable and its stop seen.</summary>
    Private Class ObservedServer
        Inherits Server
        Public Stopped As Boolean

        Public Sub Start()
            OnStart(New String() {})
        End Sub

        Protected Overrides Sub OnStop()
            Stopped = True
            MyBase.OnStop()
        End Sub

        ''' <summary>
        ''' A stopped service's process ends; here the NIPO listener's event loops are shut down
        ''' instead (as StopMe does), else their threads keep the test domain from unloading.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
            Dim nipo = GetType(Server).GetField("_nipoListener", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Me)
            For Each name In {"_bossGroup", "_workerGroup"}
                Dim group = CType(GetType(NipoListener).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(nipo), MultithreadEventLoopGroup)
                group.ShutdownGracefullyAsync(TimeSpan.Zero, TimeSpan.FromSeconds(1)).Wait()
            Next
            MyBase.Dispose(disposing)
        End Sub
    End Class

    <Fact>
    Public Sub AdminTasksCreateChangeAndDeleteASkillAndAnAgent()
        SkillAdminTasks.Load_Skills()
        SkillAdminTasks.Save_Skill(New Struct_Skill With {.Name = "Sales", .Description = "Inbound"}, False)
        Dim id = SkillAdminTasks.GetSkill("Sales").ID
        Assert.Equal({"Sales|Inbound|False"}, _db.Rows("SELECT Name, Description, Deleted FROM Skills WHERE ID = " & id))
        Dim changed As New Struct_Skill With {.ID = id, .Name = "Sales", .Description = "Inbound and outbound"}
        SkillAdminTasks.Save_Skill(changed, False)
        Assert.Equal({"Inbound and outbound|False"}, _db.Rows("SELECT Description, Deleted FROM Skills WHERE ID = " & id))
        SkillAdminTasks.Delete_Skill(changed, False, False)
        Assert.Equal({"True"}, _db.Rows("SELECT Deleted FROM Skills WHERE ID = " & id))

        AgentAdminTasks.Load_Agents()
        Dim agent As New Struct_Agent With {.ID = 4711, .Name = "Alice", .InternalNumbers = {"201"}, .Profile = New Struct_AgentProfile,
            .Skills = New Dictionary(Of Integer, Struct_SkillQualificationEntry), .Languages = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)}
        AgentAdminTasks.AddOrUpdateAgent(agent, False, False)
        Assert.Equal({"Alice|201"}, _db.Rows("SELECT Name, InternalNumbers FROM Agents WHERE ID = 4711"))
        agent.Name = "Alice Smith"
        AgentAdminTasks.AddOrUpdateAgent(agent, False, False)
        Assert.Equal({"Alice Smith|201"}, _db.Rows("SELECT Name, InternalNumbers FROM Agents WHERE ID = 4711"))
        AgentAdminTasks.Delete_Agent(agent, False)
        Assert.Empty(_db.Rows("SELECT Name FROM Agents WHERE ID = 4711"))
    End Sub

    <Fact>
    Public Sub OpenPortsOpensAndClosePortsClosesTheAgentListener()
        TCPListeners.OpenPorts()
        Try
            Dim connected = False
            For attempt = 1 To 50
                connected = Connects(6000)
                If connected Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.True(connected, "nothing listens on 6000 after OpenPorts")
        Finally
            TCPListeners.ClosePorts(wellevex.UnregisterReason.ServerStopped)
        End Try
        Assert.False(Connects(6000), "6000 still accepts after ClosePorts")
    End Sub

    <Fact>
    Public Sub TheServiceStopsWhenTheDatabaseHoldsAnotherVersion()
        _db.StandIn.Execute(_db.Database, "UPDATE Version SET Version = '9.5.0.0'")
        Using service As New ObservedServer
            service.Start()
            Assert.True(service.Stopped)
        End Using
    End Sub

    Private Shared Function Connects(port As Integer) As Boolean
        Using client As New TcpClient()
            Try
                client.Connect("127.0.0.1", port)
                Return True
            Catch ex As SocketException
                Return False
            End Try
        End Using
    End Function
End Class
