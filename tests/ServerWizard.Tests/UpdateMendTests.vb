Imports System.Data.SqlClient
Imports System.Reflection
Imports Server_Wizard
Imports VellaTo.GeneralDefinitions
Imports wellevex.Serializer

''' <summary>The wizard's steps for a database of an older version, on the SQL Server stand-in.</summary>
Partial Public Class ScriptRunnerTests

    ''' <summary>An existing database of the given version, chosen as the user does on the database page.</summary>
    Private Function UseExistingDatabase(version As String) As String
        Dim name = database & "V" & version.Replace(".", "")
        With General.myCCMsSqlServerSetupData
            .SQLServers.Text = standIn.Server
            .UseSQLLoginCheckBox.Checked = True
            .UserName.Text = "sa"
            .Password.Text = "unused"
            .DataBaseNameComboBox.Properties.Items.Add(name)
            .DataBaseNameComboBox.SelectedItem = name
        End With
        standIn.Execute("master", "IF DB_ID('" & name & "') IS NOT NULL DROP DATABASE [" & name & "]")
        standIn.Execute("master", "CREATE DATABASE [" & name & "]")
        standIn.Execute(name, "CREATE TABLE Version (Version nvarchar(50)); INSERT INTO Version (Version) VALUES ('" & version & "')")
        Return name
    End Function

    <Fact>
    Public Sub AnUpdateFromSixCreatesThePBXClusterMember()
        Dim older = UseExistingDatabase("6.0.0.0")
        standIn.Execute(older, "CREATE TABLE ServerConfiguration (IPPBXServer nvarchar(255), IPPBXStandByServer nvarchar(255), SwyxWareAdmin nvarchar(255), SwyxWareAdminPassword nvarchar(255), SendDTMFasInband bit); " &
            "INSERT INTO ServerConfiguration VALUES ('pbx1', 'pbx2', 'admin', 'secret', 1); " &
            "CREATE TABLE PBXClusterMembers (ID int IDENTITY(1,1) NOT NULL, Offset bigint NULL, PBXServer nvarchar(255) NULL, PBXStandby nvarchar(255) NULL, PBXUserName nvarchar(255) NULL, PBXPassword nvarchar(255) NULL, OEMManufacturerType nvarchar(255) NULL, UseForDialer bit NULL)")

        ExecuteSql()

        Assert.Equal({"pbx1"}, standIn.Query(older, "SELECT PBXServer FROM PBXClusterMembers"))
        Assert.Equal({"0"}, standIn.Query(older, "SELECT Offset FROM PBXClusterMembers"))
    End Sub

    ''' <summary>A version 7 profile group calendar whose profile shows the qualification in ACD chats.</summary>
    <Fact>
    Public Sub AnUpdateFromSevenConvertsAProfileGroupCalendarShowingTheChatQualification()
        Dim older = UseExistingDatabase("7.0.0.0")
        standIn.Execute(older, "CREATE TABLE AgentProfiles (ID int, Calendar varbinary(max))")
        Dim stored As New Calendar(Of V8_AgentProfile)
        stored.AddAppointment(New Appointment(Of V8_AgentProfile)(New V8_AgentProfile With {.AllowShowQualificationForACDChat = True}) With {.Name = "Chat"})
        Using connection As New SqlConnection(SQLConnectionString(False))
            connection.Open()
            Dim insert As New SqlCommand("INSERT INTO AgentProfiles (ID, Calendar) VALUES (1, @Calendar)", connection)
            insert.Parameters.Add("@Calendar", Data.SqlDbType.VarBinary, Integer.MaxValue).Value = ProtoBufSerializer.Serialize(stored)
            insert.ExecuteNonQuery()
        End Using

        ' As UpdateToNewStructures runs it, after setting the connection string.
        Dim steps = GetType(CalendarToScheduler)
        steps.GetField("_mySqlConnectionString", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, SQLConnectionString(False))
        steps.GetMethod("UpdateAgentProfileGroup", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)

        Using connection As New SqlConnection(SQLConnectionString(False))
            connection.Open()
            Dim converted = ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of Struct_AgentProfile))(CType(New SqlCommand("SELECT Calendar FROM AgentProfiles WHERE ID = 1", connection).ExecuteScalar(), Byte()))
            Assert.Equal({"Chat"}, converted.AllAppointments.Select(Function(a) a.Subject))
        End Using
    End Sub
End Class
