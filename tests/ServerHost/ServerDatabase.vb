''' <summary>
''' The server's database on the SQL Server stand-in: the schema applied as the wizard (046) does it,
''' and the server's settings in a private Mono registry (MONO_REGISTRY_PATH, read at the first
''' registry access), so the machine's own server settings stay as they are. The wizard's first
''' administrator is in it (Administrator, ID 1, root).
''' </summary>
Public Class ServerDatabase
    Implements IDisposable

    Public ReadOnly StandIn As New StandInFixture()
    Public ReadOnly Database As String = "CCServer" & Process.GetCurrentProcess().Id
    ''' <summary>One per process: Mono reads MONO_REGISTRY_PATH once, at the first registry access.</summary>
    Private Shared ReadOnly _registry As String = Path.Combine(Path.GetTempPath(), "ccservertests-" & Guid.NewGuid().ToString("N"))

    Shared Sub New()
        AddHandler AppDomain.CurrentDomain.DomainUnload, Sub(sender, e)
                                                             Try
                                                                 Directory.Delete(_registry, True)
                                                             Catch ex As Exception
                                                             End Try
                                                         End Sub
    End Sub

    Public Sub New()
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", _registry)
        StandIn.Execute("master", "CREATE DATABASE [" & Database & "]")
        ' Like ServerWizardForm: the script split on every whole word GO, then the Version row.
        Dim script = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(ServerDatabase).Assembly.Location), "Sql", "Script9.6.0.0.sql"))
        For Each batch In Regex.Split(script, "\bGO\b", RegexOptions.IgnoreCase).Where(Function(piece) Not String.IsNullOrWhiteSpace(piece))
            StandIn.Execute(Database, batch.Trim())
        Next
        StandIn.Execute(Database, "INSERT INTO Version (Version) VALUES ('9.6.0.0')")
        Using connection As New SqlConnection(ConnectionString)
            connection.Open()
            Dim insert As New SqlCommand("INSERT INTO Managers ([Name],Password,IsRootAdministrator,IsLoginAllowed,ID,Culture) VALUES (@Name,@Password,1,1,1,'en-US')", connection)
            insert.Parameters.AddWithValue("@Name", AdministratorName)
            insert.Parameters.AddWithValue("@Password", AdministratorPassword)
            insert.ExecuteNonQuery()
        End Using
        ' The ticket database on PostgreSQL, as the README sets it up: the server logs in as myContactCenterTicket.
        Using pg As New Npgsql.NpgsqlConnection(StandIn.Postgres)
            pg.Open()
            Call New Npgsql.NpgsqlCommand("DO $$BEGIN IF NOT EXISTS (SELECT FROM pg_roles WHERE rolname = 'myContactCenterTicket') THEN CREATE ROLE ""myContactCenterTicket"" LOGIN PASSWORD '<PASSWORD>'; END IF; END$$", pg).ExecuteNonQuery()
            Call New Npgsql.NpgsqlCommand("CREATE DATABASE " & Database.ToLowerInvariant() & "tickets OWNER ""myContactCenterTicket""", pg).ExecuteNonQuery()
        End Using
        Dim tickets As New Npgsql.NpgsqlConnectionStringBuilder(StandIn.Postgres) With {.Database = Database.ToLowerInvariant() & "tickets", .Username = Nothing, .Password = Nothing}
        Using options = Registry.LocalMachine.CreateSubKey("Software\wellevex Limited\myContactCenter\Server\Current\Options")
            options.SetValue("ConnectionString", ConnectionString)
            options.SetValue("MonitoringDatabaseType", 1)
            options.SetValue("MonitoringConnectionString", tickets.ToString())
            options.SetValue("TraceRouteHost", "127.0.0.1")
        End Using
    End Sub

    ''' <summary>The first administrator as ServerWizardForm writes it for a new database.</summary>
    Public Const AdministratorName As String = "Administrator", AdministratorPassword As String = "passwort"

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
                    result.Add(String.Join("|", Enumerable.Range(0, reader.FieldCount).Select(Function(i) Convert.ToString(reader(i)))))
                End While
            End Using
        End Using
        Return result.ToArray()
    End Function

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        StandIn.Dispose()
    End Sub
End Class
