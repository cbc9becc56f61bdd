' Prepares the licensing and ticketing databases for a server installation and reads the
' connection strings it needs from the registry. The Configure methods build dependency-injection
' containers into the module's shared service-provider fields. Every licensing-table method gets a
' fresh LicensingDataContext from _serviceProvider, so ConfigureMsSqlServices must run before any
' of them. CreateValidLicensingDataTable migrates the schema and writes one row per fixed ID,
' holding encrypted, protobuf or UTF-16 data. AddInstallationEvaluationKeys resolves a Licensing
' instance, waits on an event set when it reports Online, then adds the evaluation codes. The two
' Correct methods edit EF Core migration history rows directly through SqlClient.
Imports wellevex
Imports wellevex.Serializer
Imports wellevex.DataFlow
Imports VellaTo
Imports wellevex.LicensingFramework
Imports CCServer
Imports RentaRen
Imports OEMSettings
Imports Microsoft.EntityFrameworkCore
Imports Microsoft.Extensions.DependencyInjection
Imports System.Data.SqlClient
Imports System.Threading
Imports wellevex.Tickets
Imports wellevex.CoreLib

Public Module Helpers
    Public _serviceProvider As IServiceProvider
    Public _serviceProviderMsSqlMonitoring As IServiceProvider
    Public _serviceProviderPostgreSqlMonitoring As IServiceProvider

    Public Const SQLCommandTimeout As Integer = 0 'wait indefinitely, can be some time before activation completes.
    Public Const WaitTimeOutInMilliseconds As Integer = 300000

    ''' <summary>
    ''' Fixed primary-key values of the LicensingData table, one row per kind of stored data; Find
    ''' and the Create*Row builders both rely on these exact numbers, so changing one orphans any
    ''' row already written under the old ID.
    ''' </summary>
    Private Const ActivationCodeID As Integer = 1
    Private Const LicensingStateID As Integer = 2
    Private Const DeletedKeysID As Integer = 3
    Private Const PayPerUseLicenseLimitsID As Integer = 4
    Private Const ProxyConfigurationID As Integer = 5

    Public DBConnectionInfo As New SqlConnectionStringBuilder()
    ''' <summary>
    ''' Because the field is WithEvents, assigning it attaches the Handles handler below, and
    ''' reassigning it detaches the handler from the previous instance.
    ''' </summary>
    Private WithEvents Licensing As Licensing
    ''' <summary>
    ''' Starts non-signalled. An AutoResetEvent keeps a Set until one WaitOne consumes it, so an
    ''' Online event raised before the wait begins still lets the wait return at once.
    ''' </summary>
    Private _WaitForLicensingEvent As New System.Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Stored as-is in row 1 as UTF-16 bytes, unlike the other rows, which are encrypted or
    ''' protobuf-serialized.
    ''' </summary>
    Private _initialActivationKey As String = "{""Type"":""ActivationKey"",""AssemblyVersion"":""9.0.2.0"",""KeyVersion"":3,""Key"":""YOUR_ACTIVATION_KEY""}"

    ''' <summary>
    ''' Written to row 4 by protobuf. Each agent feature gets 500.
    ''' </summary>
    Private defaultPayPerUseLicenseLimits As New LicenseQuantities(New Concurrent.ConcurrentDictionary(Of FeatureType, Integer)(New KeyValuePair(Of FeatureType, Integer)() {
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_EMailAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_FaxAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_InboundCallAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_PreviewCallAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_PredictiveCallAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_VirtualQueuedCallAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_WebChatAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_WebCallbackAnswering, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_ManualConversationCreation, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_GraphicalUserInterface, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_SearchModule, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_Scripting, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_InternalSoftphone, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_StatisticsChart, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_Supervisor, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_CallRecording, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_RunReports, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_DesignReports, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_QuickPick, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_Classifiers, 500),
                New KeyValuePair(Of FeatureType, Integer)(FeatureType.AGENT_Browser, 500)
    }))

    ''' <summary>
    ''' Default-constructed settings, serialized with protobuf into row 5 by
    ''' CreateValidProxyConfigurationRow.
    ''' </summary>
    Private defaultProxyConfiguration As New ProxyConfiguration()

    ''' <summary>
    ''' Builds the licensing container against SQL Server using SQLConnectionString(False). All
    ''' services are transient, so each GetService call yields a new instance.
    ''' AddInstallationEvaluationKeys therefore gets a fresh Licensing each time it runs.
    ''' </summary>
    Public Sub ConfigureMsSqlServices()
        Dim services As New ServiceCollection()
        services.AddDbContextFactory(Of LicensingDataContext)(Sub(options) options.UseSqlServer(SQLConnectionString(False), Nothing))
        services.AddTransient(Of Licensing)()
        services.AddTransient(Function(entry) New ReleaseInformation(OEMSettings.ProjectSpecifics.ProjectConstants.Releases))
        services.AddTransient(Of ILicensingDatabase, LicensingDatabase)()
        services.AddTransient(Of ISystemInformationReader, SystemInformationReader)
        services.AddTransient(Of IHardwareReader, CCServer.HardwareReader)()
        ' GlobalElements.ServerStopped is passed as a lambda, so the block reads its current value
        ' on each call rather than a copy taken here.
        services.AddTransient(Of ITimerTriggeredActionBlock, TimerTriggeredActionBlock)(Function(entry) New TimerTriggeredActionBlock(Double.MaxValue, False, Function() GlobalElements.ServerStopped, Nothing, False, True))
        services.AddTransient(Of UsageTracker)()
        services.AddTransient(Of IActionBlock(Of UsageTrackingActionItem), ActionBlock(Of UsageTrackingActionItem))()
        services.AddFactory(Of IActivationClient)(Function() New ActivationClient())
        services.AddFactory(Of IUsageTrackingDataClient)(Function() New UsageTrackingDataClient())
        _serviceProvider = services.BuildServiceProvider()
    End Sub

    ''' <summary>
    ''' Registers the ticketing services against SQL Server. forCreate is passed through to
    ''' SQLTicketingConnectionString, and each call replaces the provider held in
    ''' _serviceProviderMsSqlMonitoring.
    ''' </summary>
    Public Sub ConfigureMsSqlMonitoringService(forCreate As Boolean)
        Dim services As New ServiceCollection()
        services.AddDbContextFactory(Of TicketContext)(Sub(options) options.UseSqlServer(SQLTicketingConnectionString(forCreate), Nothing))
        services.AddTransient(Of ChatService)()
        services.AddTransient(Of IFactory(Of ChatService), ServiceFactory(Of ChatService))()
        services.AddTransient(Of IFactory(Of MailFaxService), ServiceFactory(Of MailFaxService))()
        services.AddTransient(Of MailFaxService)()
        services.AddTransient(Of IFactory(Of PhoneCallService), ServiceFactory(Of PhoneCallService))()
        services.AddTransient(Of PhoneCallService)()
        services.AddTransient(Of TicketService)()
        services.AddTransient(Of TicketHelperService)()
        services.AddTransient(Of IFactory(Of TicketHelperService), ServiceFactory(Of TicketHelperService))()
        _serviceProviderMsSqlMonitoring = services.BuildServiceProvider()
    End Sub

    ''' <summary>
    ''' Same service set as ConfigureMsSqlMonitoringService, but on PostgreSQL through Npgsql, with
    ''' the caller's connection string used unchanged.
    ''' </summary>
    Public Sub ConfigurePostgreSqlMonitoringServices(sqlConnectionString As String)
        Dim services As New ServiceCollection()
        services.AddDbContextFactory(Of TicketContext)(Sub(options) options.UseNpgsql(sqlConnectionString, Nothing))
        services.AddTransient(Of ChatService)()
        services.AddTransient(Of IFactory(Of ChatService), ServiceFactory(Of ChatService))()
        services.AddTransient(Of IFactory(Of MailFaxService), ServiceFactory(Of MailFaxService))()
        services.AddTransient(Of MailFaxService)()
        services.AddTransient(Of IFactory(Of PhoneCallService), ServiceFactory(Of PhoneCallService))()
        services.AddTransient(Of PhoneCallService)()
        services.AddTransient(Of TicketService)()
        services.AddTransient(Of TicketHelperService)()
        services.AddTransient(Of IFactory(Of TicketHelperService), ServiceFactory(Of TicketHelperService))()
        _serviceProviderPostgreSqlMonitoring = services.BuildServiceProvider()
    End Sub
    ''' <summary>
    ''' Count() forces a real query against the table. Any exception, including a connection failure
    ''' or a timeout, yields False, so False does not prove the table is missing.
    ''' </summary>
    Public Function LicensingDataTableExists() As Boolean
        Using ldc = GetLicensingDataContext()
            ldc.Database.SetCommandTimeout(WaitTimeOutInMilliseconds)
            Try
                'We expect this to bring an exception
                Dim count = ldc.LicensingData.Count()
                Return True
            Catch ex As Exception
                Return False
            End Try

        End Using
    End Function

    ''' <summary>
    ''' The query loads every row into the context's tracking, then a single SaveChanges deletes
    ''' them all. An empty table makes this a no-op.
    ''' </summary>
    Public Sub ClearAllLicensingDataTableEntries()
        WriteInfo("Clear all licensing data.")

        Using ldc = GetLicensingDataContext()
            Dim allEntries = From row In ldc.LicensingData
            ldc.LicensingData.RemoveRange(allEntries)
            ldc.SaveChanges()
        End Using

    End Sub

    ''' <summary>
    ''' Find looks up row 4 by primary key. A missing row is skipped, so calling this twice is
    ''' harmless.
    ''' </summary>
    Public Sub ClearPayPerUseLicensingLimits()
        WriteInfo("Clear pay per use licensing limits")

        Using ldc = GetLicensingDataContext()
            Dim item = ldc.LicensingData.Find(PayPerUseLicenseLimitsID)

            If item IsNot Nothing Then
                ldc.Remove(item)
                ldc.SaveChanges()
            End If

        End Using
    End Sub

    Public Sub ClearProxyConfiguration()
        WriteInfo("Clear proxy configuration")

        ' Resolves the same context factory that GetLicensingDataContext uses, and handles a
        ' missing row 5 the same way as ClearPayPerUseLicensingLimits.
        Dim licensingDataContext = _serviceProvider.GetService(Of Func(Of LicensingDataContext))
        Using ldc = licensingDataContext.Invoke()
            Dim item = ldc.LicensingData.Find(ProxyConfigurationID)

            If item IsNot Nothing Then
                ldc.Remove(item)
                ldc.SaveChanges()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Migrate applies any pending migrations, so the schema exists before rows are inserted. The
    ''' method then writes IDs 2, 4, 5, 1 and 3 in that order. Because the IDs are fixed keys,
    ''' running it against a table that already holds any of them makes SaveChanges fail.
    ''' </summary>
    Public Sub CreateValidLicensingDataTable()
        WriteInfo("Create licensing data.")

        Using ldc = GetLicensingDataContext()
            ldc.Database.Migrate()

            Dim LicensingStateRow = New LicensingData With {
                .ID = LicensingStateID,
                .Data = New ObjectEncryptor().Encrypt(New LicensingState(LicensingFramework.ServerType.CCSERVER, Mode.KeyUsage))
            }
            ldc.LicensingData.Add(LicensingStateRow)

            ' Row 2 is committed here before the other rows. If a later step throws, row 2 stays
            ' in the table.
            ldc.SaveChanges()

            ' These two helpers open their own contexts and save rows 4 and 5 immediately,
            ' independent of this context's pending changes.
            CreateValidLicensingLimitsInLicensingDataTable()
            CreateValidProxyConfigurationInLicensingDataTable()
            Dim activationCodeRow = CreateValidActivationCodeRow()
            Dim deletedKeysRow = CreateValidDeletedKeysRow()

            ldc.LicensingData.Add(activationCodeRow)
            ldc.LicensingData.Add(deletedKeysRow)

            ' Commits rows 1 and 3 together. Afterwards the table holds exactly one row for each
            ' ID from 1 to 5.
            ldc.SaveChanges()

        End Using
    End Sub

    ''' <summary>
    ''' Opens its own context and commits row 4 alone. It can therefore re-add the limits after
    ''' ClearPayPerUseLicensingLimits without touching the other rows, but fails if row 4 still
    ''' exists.
    ''' </summary>
    Public Sub CreateValidLicensingLimitsInLicensingDataTable()
        Using ldc = GetLicensingDataContext()

            Dim payPerUseLimitsRow = CreateValidPayPerUseLicenseLimitsRow()

            ldc.LicensingData.Add(payPerUseLimitsRow)

            ldc.SaveChanges()

        End Using
    End Sub

    ''' <summary>
    ''' Same pattern as the limits helper, for row 5. It pairs with ClearProxyConfiguration and
    ''' fails if row 5 is already present.
    ''' </summary>
    Public Sub CreateValidProxyConfigurationInLicensingDataTable()
        Using ldc = GetLicensingDataContext()
            Dim proxyConfigurationRow = CreateValidProxyConfigurationRow()

            ldc.LicensingData.Add(proxyConfigurationRow)

            ldc.SaveChanges()

        End Using
    End Sub

    Private Function CreateValidActivationCodeRow() As LicensingData
        Dim activationCodeRow = New LicensingData With {
         .ID = ActivationCodeID,
         .Data = System.Text.Encoding.Unicode.GetBytes(_initialActivationKey)
     }
        Return activationCodeRow
    End Function

    ''' <summary>
    ''' Row 3 starts as an encrypted, empty ThreadsafeHashSet of Integer, so the stored value
    ''' decodes to an empty set rather than being absent.
    ''' </summary>
    Private Function CreateValidDeletedKeysRow() As LicensingData
        Dim deletedKeysRow = New LicensingData With {
         .ID = DeletedKeysID,
         .Data = New ObjectEncryptor().Encrypt(Of ThreadsafeHashSet(Of Integer))(New ThreadsafeHashSet(Of Integer))
     }
        Return deletedKeysRow
    End Function

    ''' <summary>
    ''' Serializes the module-level defaults, so every row 4 written here carries the same 21
    ''' feature quantities.
    ''' </summary>
    Private Function CreateValidPayPerUseLicenseLimitsRow() As LicensingData
        Dim payPerUseLimitsRow = New LicensingData With {
            .ID = PayPerUseLicenseLimitsID,
            .Data = ProtoBufSerializer.Serialize(Of LicenseQuantities)(defaultPayPerUseLicenseLimits)
        }
        Return payPerUseLimitsRow
    End Function

    ''' <summary>
    ''' Row 5 is built from defaultProxyConfiguration with protobuf, the same way row 4 is built.
    ''' </summary>
    Private Function CreateValidProxyConfigurationRow() As LicensingData
        Dim payPerUseLimitsRow = New LicensingData With {
            .ID = ProxyConfigurationID,
            .Data = ProtoBufSerializer.Serialize(Of ProxyConfiguration)(defaultProxyConfiguration)
        }
        Return payPerUseLimitsRow
    End Function

    ''' <summary>
    ''' Only Online releases the waiting installer; any other state leaves it waiting until the
    ''' timeout.
    ''' </summary>
    Private Sub Licensing_DatabaseStateChanged(sender As Object, e As DatabaseStateChangeEventArgs) Handles Licensing.DatabaseStateChanged
        If e.State = DatabaseState.Online Then
            _WaitForLicensingEvent.Set()
        End If
    End Sub

    ''' <summary>
    ''' Assigning the WithEvents field attaches Licensing_DatabaseStateChanged, so the Online event
    ''' can reach the wait below. The wait lasts at most 300000 ms, that is 5 minutes.
    ''' </summary>
    Public Sub AddInstallationEvaluationKeys()
        ' Requires ConfigureMsSqlServices to have run, since the Licensing instance comes from
        ' _serviceProvider.
        WriteInfo("Add installation evaluation keys.")

        Try
            'Access Licensing, this will initiate the database initialisation. But that to happen asynchroniously
            Licensing = _serviceProvider.GetService(Of Licensing)

            'Now wait for the initialization to complete
            _WaitForLicensingEvent.WaitOne(WaitTimeOutInMilliseconds)

            ' This loop runs after WaitOne returns, whether it was signalled or timed out. The
            ' codes are added one at a time, so an exception on one code stops the loop and leaves
            ' the remaining codes unadded.
            For Each code In OEMSettings.ProjectSpecifics.ProjectConstants.EvalLicenseCodes
                Licensing.AddLicenseCode(code)
            Next
        Catch ex As Exception
            ' Exceptions are only logged, so callers cannot tell whether the wait or any code
            ' addition failed.
            WriteInfo(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Runs raw SQL against the licensing database, because EF Core identifies applied migrations
    ''' by the MigrationId text in __EFMigrationsHistory.
    ''' </summary>
    Public Sub CorrectMigrationHistoryTable()
        Try
            WriteInfo("Correcting migration history.")

            Dim sqlConnection1 As New SqlClient.SqlConnection
            sqlConnection1.ConnectionString = SQLConnectionString(False)
            sqlConnection1.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = sqlConnection1
            cmd.CommandText = "DELETE FROM __EFMigrationsHistory WHERE MigrationId = 'LicensingDataInitialize'"
            WriteInfo(cmd.CommandText)
            ' Deletes only a history row whose MigrationId is exactly 'LicensingDataInitialize'.
            ' If no row matches, zero rows are affected and no error occurs. Any error is logged
            ' rather than thrown.
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Works on the ticketing database through the SQL Server client, regardless of which provider
    ''' the monitoring services were configured with.
    ''' </summary>
    Public Sub CorrectTicketingMigrationHistoryTable()
        Try
            Dim sqlConnection1 As New SqlClient.SqlConnection
            sqlConnection1.ConnectionString = SQLTicketingConnectionString(False)
            sqlConnection1.Open()

            Dim cmd As New SqlClient.SqlCommand
            cmd.Connection = sqlConnection1
            ' Renames the bare 'TicketInitialize' history row to its timestamp-prefixed ID. A
            ' second run matches nothing, so the statement is safe to repeat.
            cmd.CommandText = "UPDATE __EFMigrationsHistory set MigrationId = '20170201100000_TicketInitialize' WHERE MigrationId = 'TicketInitialize'"
            WriteInfo(cmd.CommandText)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            WriteInfo(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' CreateSubKey opens each level of the path with write access and creates any level that does
    ''' not exist yet, so this needs write rights on HKLM. Any failure is logged and an empty string
    ''' is returned.
    ''' </summary>
    Public Function GetConnString() As String
        Dim reVal As String = ""

        Try
            Dim AOSkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("wellevex Limited", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("myContactCenter", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Server", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Current", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)

            Dim Value As String = CType(AOSkey.GetValue("ConnectionString"), String)
            ' A missing value makes GetValue return Nothing, and in Visual Basic Nothing =
            ' String.Empty is True, so an absent ConnectionString yields "". For example, no value
            ' gives "", while a stored string is returned unchanged.
            If Value = String.Empty Then
                Value = reVal
            Else
                reVal = Value
            End If

            AOSkey.Close()
            AOSkey = Nothing
        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try

        Return reVal
    End Function

    ''' <summary>
    ''' Same registry path and rules as GetConnString, but it reads the MonitoringConnectionString
    ''' value.
    ''' </summary>
    Public Function GetMonitoringConnString() As String
        Dim reVal As String = ""

        Try
            Dim AOSkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey("Software", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("wellevex Limited", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("myContactCenter", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Server", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Current", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree).
                CreateSubKey("Options", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)

            Dim Value As String = CType(AOSkey.GetValue("MonitoringConnectionString"), String)
            ' As in GetConnString, an absent value compares equal to String.Empty, so the method
            ' returns "" instead of Nothing.
            If Value = String.Empty Then
                Value = reVal
            Else
                reVal = Value
            End If

            AOSkey.Close()
            AOSkey = Nothing
        Catch ex As Exception
            WriteInfo(ex.ToString())
        End Try

        Return reVal
    End Function

    ''' <summary>
    ''' Each call returns a new context that the caller owns and must dispose, which is why every
    ''' caller wraps it in Using.
    ''' </summary>
    Private Function GetLicensingDataContext() As LicensingDataContext
        Dim licensingDataContext = _serviceProvider.GetService(Of Func(Of LicensingDataContext))
        Return licensingDataContext.Invoke()
    End Function

End Module
