Imports System.Data.SqlClient
Imports System.IO
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports CCServer
Imports ServerHost
Imports ServerHostRunner
Imports Microsoft.Win32
Imports VellaTo.GeneralDefinitions

Public Class ServerTests
    Implements IClassFixture(Of ServerDatabase)

    Private ReadOnly _db As ServerDatabase

    Public Sub New(db As ServerDatabase)
        _db = db
    End Sub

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
    Public Sub ABlendingSchemeKeepsItsSwitchSettingsAfterARestart()
        BlendingSchemeAdminTasks.Load_BlendingSchemes()
        Dim scheme As New Struct_BlendingScheme With {.Name = "Evening", .ActivationOrder = "outbound,inbound,fax,email", .SwitchToInboundQueueLength = 3}
        BlendingSchemeAdminTasks.Save_BlendingScheme(scheme, False)
        BlendingSchemeAdminTasks.Load_BlendingSchemes()
        Dim loaded = BlendingSchemeAdminTasks.Get_BlendingSchemes()(scheme.ID)
        Assert.Equal(("outbound,inbound,fax,email", 3), (loaded.ActivationOrder, loaded.SwitchToInboundQueueLength))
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

    ''' <summary>
    ''' The server started as the README does (mono-service calls its OnStart) on this database and
    ''' registry: another version in the database stops it, and its process ends.
    ''' </summary>
    <Fact>
    Public Sub TheServiceStopsWhenTheDatabaseHoldsAnotherVersion()
        _db.StandIn.Execute(_db.Database, "UPDATE Version SET Version = '9.5.0.0'")
        Dim exe = Path.GetFullPath(Path.Combine(Path.GetDirectoryName(GetType(ServerTests).Assembly.Location), "..", "..", "..", "..", "..", "002_CCServer", "src", "bin", "Debug", "net48", "CCServer.exe"))
        Dim lock = Path.Combine(Path.GetTempPath(), "ccserver-" & Guid.NewGuid().ToString("N") & ".lock")
        Dim start As New ProcessStartInfo("mono-service", $"--debug -d:""{Path.GetDirectoryName(exe)}"" -l:""{lock}"" ""{exe}""") With {.UseShellExecute = False}
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using service = Process.Start(start)
            Dim ended = service.WaitForExit(120000)
            If Not ended Then service.Kill()
            Assert.True(ended, "the server's process still runs")
        End Using
        File.Delete(lock)
    End Sub

    <Fact>
    Public Sub TheNextStatisticsFillIsTheNextEntryBoundaryAtAnyTimeOfDay()
        Dim start = GetType(Server).GetMethod("StartRealtimeStatisticsFillTimer", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim width = StatisticsConfiguration.EntryWidth
        Using service As New HostedServer
            Dim timer = CType(GetType(Server).GetProperty("StatisticsFillTimer", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(service), Timers.Timer)
            Try
                For Each time In {"00:00:01", "00:20:00", "12:14:59", "23:59:58"}
                    wellevex.ServerTime.TimeDiff = Date.UtcNow - Date.UtcNow.Date.Add(TimeSpan.Parse(time))
                    start.Invoke(service, Nothing)
                    timer.Stop()
                    Assert.InRange(timer.Interval, 1, width * 1000 + 10)
                Next
            Finally
                wellevex.ServerTime.TimeDiff = TimeSpan.Zero
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ASkillGroupsMembersAreFoundPastAnAgentWithoutGroups()
        AgentAdminTasks.Load_Agents()
        For Each agent In {New Struct_Agent With {.ID = 4721, .Name = "Dave", .InternalNumbers = {"221"}},
                           New Struct_Agent With {.ID = 4722, .Name = "Erin", .InternalNumbers = {"222"}, .SkillGroups = "9"}}
            agent.Profile = New Struct_AgentProfile
            agent.Skills = New Dictionary(Of Integer, Struct_SkillQualificationEntry)
            agent.Languages = New Dictionary(Of Integer, Struct_LanguageQualificationEntry)
            AgentAdminTasks.AddOrUpdateAgent(agent, False, False)
        Next
        Assert.Equal({4722L}, SkillGroupAdminTasks.Get_All_SkillGroup_Agents(9).Keys)
    End Sub

    <Fact>
    Public Sub TwoNewSeveritiesOfTheSameNameAndLevelAreBothKept()
        SeverityAdminTasks.LoadSeverities()
        For Each copy In {1, 2}
            SeverityAdminTasks.SaveSeverity(New VellaTo.AlarmSystem.Severity With {.Severity = 7, .Name = "Minor"}, False)
        Next
        Assert.Equal({"2"}, _db.Rows("SELECT COUNT(*) FROM Severities WHERE Name = 'Minor'"))
        Assert.Equal(2, SeverityAdminTasks.GetSeverityList().Where(Function(s) s.Name = "Minor").Select(Function(s) s.ID).Distinct().Count())
    End Sub

    <Fact>
    Public Sub AStoredDesignWithoutContentDoesNotHideTheDesignsAfterIt()
        _db.StandIn.Execute(_db.Database, "INSERT INTO ReportDesigns (ID, Name) VALUES (4731, 'Empty')")
        ReportDesignAdminTasks.Load_ReportDesigns()
        ReportDesignAdminTasks.Save_ReportDesign(New Struct_ReportDesign With {.Name = "Sales", .Design = {1, 2}}, False)
        Assert.Equal({"Empty", "Sales"}, ReportDesignAdminTasks.Get_ReportDesigns().Select(Function(d) d.Name))
    End Sub

    ''' <summary>A row the partner server wrote through SQLBuilder arrives with its parameters' SqlDbType names.</summary>
    <Fact>
    Public Sub AReplicatedStatementKeepsTheUnicodeTextOfAnNVarCharParameter()
        Dim statement As New VellaTo.Synchronisation.MSG_Sync_SQLStatement With {.SQLCommand = "INSERT INTO AlarmTracking ([GUID],[Name]) VALUES (@GUID,@Name)"}
        statement.SQLParameters.Add("@GUID", New Struct_SQLParameter With {.Name = "@GUID", .DataType = "NVarChar", .Value = "4711"})
        statement.SQLParameters.Add("@Name", New Struct_SQLParameter With {.Name = "@Name", .DataType = "NVarChar", .Value = "Ουρά αναμονής"})
        Call New ReplicationMessageHandler(Nothing).HandleMessage(statement)
        Assert.Equal({"Ουρά αναμονής"}, _db.Rows("SELECT Name FROM AlarmTracking WHERE GUID = '4711'"))
    End Sub

    <Fact>
    Public Sub ASyncRequestWithNeitherPartDoesNotBlockTheNextSync()
        Dim listener As New TcpListener(Net.IPAddress.Loopback, 6006)
        listener.Start()
        Dim peer As ReplicationMessageHandler = Nothing
        GlobalElements.MasterStandby_PeerServer = New ReplicationClient("127.0.0.1")
        Try
            GlobalElements.MasterStandby_PeerServer.Connect()
            peer = New ReplicationMessageHandler(listener.AcceptSocket())
            For attempt = 1 To 50
                If GlobalElements.MasterStandby_PeerServer.IsConnected Then Exit For
                Threading.Thread.Sleep(200)
            Next
            Assert.True(GlobalElements.MasterStandby_PeerServer.IsConnected, "no link to the partner")
            Synchronizing.Synchronize(New VellaTo.GeneralMessaging.MSG_Synchronize_Servers With {.Configuration = False, .Tracking = False})
            Assert.False(Synchronizing.IsSynchronizing, "a sync is still running")
        Finally
            GlobalElements.MasterStandby_PeerServer.Close()
            GlobalElements.MasterStandby_PeerServer = Nothing
            If peer IsNot Nothing Then peer.TCPConnection.Close(0)
            listener.Stop()
        End Try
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
