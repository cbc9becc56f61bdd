Imports System.IO
Imports PBXLinks

''' <summary>The console's agent import: users and numbers from the PBX stand-in's configuration files.</summary>
Public Class PBXLinkSwyx11Tests
    Implements IDisposable

    Private ReadOnly ConfigDir As String = Path.Combine(Path.GetTempPath(), "pbxlinks-" & Guid.NewGuid.ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(ConfigDir)
        Environment.SetEnvironmentVariable("IPPBX_CONFIG_DIR", ConfigDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("IPPBX_CONFIG_DIR", Nothing)
        Directory.Delete(ConfigDir, True)
    End Sub

    <Fact>
    Public Sub GetAgents_MasterUnreachable_ListsTheStandbysUsersWithTheirNumbers()
        File.WriteAllText(Path.Combine(ConfigDir, "standby.xml"),
            "<IpPbx><User ID='1' Name='Anna'><InternalNumber Number='201'><PublicNumber Number='+4930201'/></InternalNumber>" &
            "<InternalNumber Number='291' Fax='true'/></User><User ID='2' Name='Ben'/></IpPbx>")

        Dim agents = New PBXLinkSwyx11(Nothing).GetAgents("master", "standby", False, "admin", "pw")

        Assert.Equal({1L, 2L}, agents.Keys.ToArray())
        Assert.Equal("Anna", agents(1).Name)
        Assert.Equal("master", agents(1).PBX)
        Assert.Equal({"201"}, agents(1).InternalNumbers)
        Assert.Equal({"+4930201"}, agents(1).PublicNumbers)
        Assert.Null(agents(2).InternalNumbers)
    End Sub

    <Fact>
    Public Sub GetAgents_EmptyConfiguration_ListsNone()
        File.WriteAllText(Path.Combine(ConfigDir, "master.xml"), "<IpPbx/>")

        Dim link As New PBXLinkSwyx11(Nothing)

        Assert.True(link.GetLinkStatus("master", "standby"))
        Assert.Null(link.GetAgents("master", "standby"))
    End Sub

    <Fact>
    Public Sub GetLinkStatus_NeitherPBXReachable_IsFalse()
        Assert.False(New PBXLinkSwyx11(Nothing).GetLinkStatus("master", "standby"))
    End Sub

End Class
