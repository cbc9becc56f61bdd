' Runs the contact-center server as a Windows service. The constructor links the realtime
' statistics objects and builds a dependency-injection container whose ticket services depend on
' the configured monitoring database type. OnStart reads settings, waits for SQL Server and
' compares the server version with the database version. It then hands the rest of startup to
' StartMe on a background task; StartMe opens listeners, threads and timers only once licensing
' succeeds. Pause, shutdown and stop run StopMe on a task and wait on _stopWait, which StopMe sets
' when it finishes, and _startMeWasInvoked tells OnStop which teardown path applies.
Imports System.ServiceProcess
Imports System.Threading
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports wellevex.Localization
Imports wellevex.Versioning
Imports wellevex
Imports wellevex.LicensingFramework
Imports wellevex.PerformanceIndicators
Imports wellevex.DataFlow
Imports wellevex.DependencyInjection
Imports Microsoft.Extensions.DependencyInjection
Imports Microsoft.EntityFrameworkCore
Imports System.Net

''' <summary>
''' Service host for the server; Main passes one instance of it to ServiceBase.Run.
''' </summary>
Public Class Server
    Inherits System.ServiceProcess.ServiceBase
    ''' <summary>
    ''' Longest time OnPause, OnShutdown and OnStop wait for StopMe to signal _stopWait; after 20
    ''' seconds they go on to the base call even if StopMe is still running.
    ''' </summary>
    Public Const WaitTimeOutInMilliseconds As Integer = 20000
    ''' <summary>
    ''' ConnectToDatabase gives up once more than this many seconds have passed since its first
    ''' attempt.
    ''' </summary>
    Const DatabaseConnectTimeoutInSeconds = 180
    ''' <summary>
    ''' Built once by ConfigureServices in the constructor; StartMe resolves the ticket services and
    ''' Licensing from it.
    ''' </summary>
    Private _serviceProvider As IServiceProvider

    Sub New()
        MyBase.New()
        ' The conversation and agent structures are given the same statistics objects that the
        ' fill timer later trims and marks as changed.
        Struct_Conversation.RealtimeAgentStatistics = RealtimeAgentStatistics
        Struct_Conversation.RealtimeConversationStatistics = RealtimeConversationStatistics
        Struct_Agent.RealtimeAgentStatistics = RealtimeAgentStatistics
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        SNMPAgent.SNMPAnswer.IndicatorValues = IndicatorEvaluatorAdminTasks.GeneralEvaluators
        ' Trace levels are updated on a background task so the constructor does not wait for them;
        ' a failure is only logged.
        Task.Factory.StartNew(Sub()
                                  Try
                                      UpdateServerTraceLevels(Nothing)
                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)
        ServerTrace.Verbose("Start ", "myContactCenter", " Server Version ", ServerVersion)

        ' Fügen Sie die Initialisierung nach dem InitializeComponent()-Aufruf hinzu.
        Me.AutoLog = True
        ' With power events enabled, OnPowerEvent is called. CanShutdown routes system shutdown to
        ' OnShutdown.
        Me.CanHandlePowerEvent = True
        Me.CanPauseAndContinue = False
        Me.CanShutdown = True
        Me.CanStop = True
        ' Runs in the constructor, before OnStart reads the SQL connection string from the
        ' registry. The DbContext option lambdas run only when a context is first built, so the
        ' connection strings they use are read at that time. The database type, by contrast, is
        ' read right away.
        ConfigureServices()
    End Sub

    ''' <summary>
    ''' Registers licensing, usage tracking and the ticket services in a new ServiceCollection, then
    ''' builds the provider. Every path ends by assigning _serviceProvider, so the field is set
    ''' whenever the constructor completes.
    ''' </summary>
    Private Sub ConfigureServices()
        Dim serviceCollection = New ServiceCollection()
        serviceCollection.AddDbContextFactory(Of LicensingDataContext)(Sub(options As DbContextOptionsBuilder)
                                                                           options.UseSqlServer(SQLConnectionString)
                                                                       End Sub)
        serviceCollection.AddTransient(Of Licensing)
        serviceCollection.AddTransient(Of ILicensingDatabase, LicensingDatabase)
        ' A factory lambda builds ReleaseInformation from the project release list, so each
        ' resolution gets a new instance.
        serviceCollection.AddTransient(Of ReleaseInformation)(Function(entry As IServiceProvider)
                                                                  Return New ReleaseInformation(OEMSettings.ProjectSpecifics.ProjectConstants.Releases)
                                                              End Function)
        serviceCollection.AddTransient(Of ISystemInformationReader, SystemInformationReader)
        serviceCollection.AddTransient(Of IHardwareReader, HardwareReader)
        ' The last argument is a function, not a value: the block reads
        ' GlobalElements.ServerStopped each time it calls it, so it sees the flag as it is later,
        ' not as it was at registration.
        serviceCollection.AddTransient(Of ITimerTriggeredActionBlock, TimerTriggeredActionBlock)(Function(entry As IServiceProvider)
                                                                                                        Return New TimerTriggeredActionBlock(0, False, Function() GlobalElements.ServerStopped)
                                                                                                    End Function)
        serviceCollection.AddFactory(Of IActivationClient)(Function() New ActivationClient())
        serviceCollection.AddFactory(Of IUsageTrackingDataClient)(Function() New UsageTrackingDataClient())
        serviceCollection.AddTransient(Of UsageTracker)
        serviceCollection.AddTransient(Of IActionBlock(Of UsageTrackingActionItem), ActionBlock(Of UsageTrackingActionItem))

        ' Read once here; the branch below picks the EF Core provider and connection string for
        ' TicketContext.
        Dim database = SQLMonitoringDatabaseType
        ServerTrace.Always("Ticket Database Type is ", database)
        ' The SQL Server and PostgreSQL branches register the same ticket services; only the
        ' provider call and the connection string differ. Each of ChatService, MailFaxService,
        ' PhoneCallService and TicketHelperService is registered both as itself and as IFactory(Of
        ' T) through ServiceFactory.
        If database = DatabaseType.MSSQL Then
            serviceCollection.AddDbContextFactory(Of wellevex.Tickets.TicketContext)(Sub(options As DbContextOptionsBuilder)
                                                                                        options.UseSqlServer(SQLMonitoringConnectionString)
                                                                                    End Sub)
            serviceCollection.AddTransient(Of wellevex.Tickets.ChatService)
            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.ChatService), ServiceFactory(Of wellevex.Tickets.ChatService))
            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.MailFaxService), ServiceFactory(Of wellevex.Tickets.MailFaxService))
            serviceCollection.AddTransient(Of wellevex.Tickets.MailFaxService)

            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.PhoneCallService), ServiceFactory(Of wellevex.Tickets.PhoneCallService))
            serviceCollection.AddTransient(Of wellevex.Tickets.PhoneCallService)
            serviceCollection.AddTransient(Of wellevex.Tickets.TicketService)
            serviceCollection.AddTransient(Of wellevex.Tickets.TicketHelperService)
            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.TicketHelperService), ServiceFactory(Of wellevex.Tickets.TicketHelperService))
            _serviceProvider = serviceCollection.BuildServiceProvider()
        ElseIf database = DatabaseType.PostgreSQL Then
            serviceCollection.AddDbContextFactory(Of wellevex.Tickets.TicketContext)(Sub(options As DbContextOptionsBuilder)
                                                                                        options.UseNpgsql(PostgreSQLMonitoringConnectionString)
                                                                                    End Sub)
            serviceCollection.AddTransient(Of wellevex.Tickets.ChatService)
            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.ChatService), ServiceFactory(Of wellevex.Tickets.ChatService))
            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.MailFaxService), ServiceFactory(Of wellevex.Tickets.MailFaxService))
            serviceCollection.AddTransient(Of wellevex.Tickets.MailFaxService)

            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.PhoneCallService), ServiceFactory(Of wellevex.Tickets.PhoneCallService))
            serviceCollection.AddTransient(Of wellevex.Tickets.PhoneCallService)
            serviceCollection.AddTransient(Of wellevex.Tickets.TicketService)
            serviceCollection.AddTransient(Of wellevex.Tickets.TicketHelperService)
            serviceCollection.AddTransient(Of IFactory(Of wellevex.Tickets.TicketHelperService), ServiceFactory(Of wellevex.Tickets.TicketHelperService))
            _serviceProvider = serviceCollection.BuildServiceProvider()
        Else
            ServerTrace.Warning("Not implemented Database type ", database)
            _serviceProvider = serviceCollection.BuildServiceProvider()
        End If

    End Sub

    ''' <summary>
    ''' Arms the single-shot fill timer for the next multiple of EntryWidth seconds since midnight.
    ''' For example, with an entry width of 60 at 10:15:30 (36930 s), 36930 \ 60 = 615, so 615 * 60
    ''' + 60 = 36960 s, which is 10:16:00. The timer then fires about 30 010 ms later.
    ''' </summary>
    Private Sub StartRealtimeStatisticsFillTimer()
        Dim nextFill As DateTime
        ' CInt rounds rather than truncates. At 10:15:59.6 the seconds become 36960, so the next
        ' fill is 10:17:00, not 10:16:00.
        nextFill = ServerTime.Now.Date.AddSeconds((CInt(ServerTime.Now.TimeOfDay.TotalSeconds) \ StatisticsConfiguration.EntryWidth) * StatisticsConfiguration.EntryWidth + StatisticsConfiguration.EntryWidth)
        ' AutoReset is off and the Elapsed handler re-arms the timer in its Finally, so each fill
        ' is aligned again to a boundary instead of drifting by the handler's run time.
        StatisticsFillTimer.AutoReset = False
        ' The extra 10 ms makes the timer fire just after the boundary rather than just before it.
        StatisticsFillTimer.Interval = (nextFill - ServerTime.Now).TotalMilliseconds + 10
        StatisticsFillTimer.Start()
    End Sub

    Private WithEvents StatisticsFillTimer As New Timers.Timer
    ''' <summary>
    ''' Trims both statistics to the last MaxTotalWidth seconds and marks them changed. It then
    ''' broadcasts a fill message stamped with the same Now, so the trim and the clients share one
    ''' time.
    ''' </summary>
    Private Sub ConversationStatisticsFillTimer_Elapsed() Handles StatisticsFillTimer.Elapsed
        Try
            Dim Now As DateTime
            Now = ServerTime.Now
            RealtimeConversationStatistics.RemoveEntries(Now.AddSeconds(-StatisticsConfiguration.MaxTotalWidth))
            RealtimeAgentStatistics.RemoveEntries(Now.AddSeconds(-StatisticsConfiguration.MaxTotalWidth))
            RealtimeAgentStatistics.SetChanged()
            RealtimeConversationStatistics.SetChanged()
            SendMessagesToAll.SendAll(New GeneralMessaging.MSG_RealtimeStatistics_Fill() With {.Time = Now})
        Catch Ex As Exception
            ServerTrace.Error(Ex)
        Finally
            ' Re-arming in Finally keeps the fill cycle going even when trimming or sending
            ' throws.
            StartRealtimeStatisticsFillTimer()
        End Try

    End Sub

    ''' <summary>
    ''' Startup order matters. The connection string must be read from the registry before
    ''' ConnectToDatabase and GetVersionInDatabase use it. The global exception handlers are
    ''' installed before anything that might create a window.
    ''' </summary>
    Protected Overrides Sub OnStart(ByVal args() As String)
        Try

            Dim message As String
            message = String.Format("Server version is {0}.", ServerVersion)
            VellaTo.EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.Starting, message, VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
            ReadSQLConnectionStringFromRegistry()
            Serializing.InitializeSerializer()
            AddGlobalExceptionHandler()
            InitializeTraceFacilities()
            ReadRegistryValues()

            ' ConnectToDatabase returns False after the timeout, having already called Stop. It
            ' also returns False when it throws, because its Catch leaves the Boolean at its
            ' default. In both cases MyBase.OnStart is skipped.
            If ConnectToDatabase() = True Then
                Dim VersionInDatabase As VersionNumber
                ' Returns version "-1" if reading fails, or an empty VersionNumber if no row has a
                ' non-null Version. The result is compared with ServerVersion below.
                VersionInDatabase = GetVersionInDatabase()
                ' On a mismatch MyBase.OnStart is never called, and none of the threads below are
                ' started: Stop ends those that run already, then the process ends (under
                ' mono-service Stop only runs OnStop, and the host would wait for a signal).
                If ServerVersion <> VersionInDatabase Then
                    message = String.Format("Server version {0} is NOT version in database {1} -> STOP.", ServerVersion, VersionInDatabase)
                    ServerTrace.Error(message)
                    VellaTo.EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.StartFailure, message, VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
                    Me.Stop()
                    Environment.Exit(1)
                    Exit Sub
                End If

                ' Distribution starts here, synchronously. StartMe runs on a task so OnStart can
                ' return without waiting for licensing, listeners and table loading.
                InboundConversationDistribution.StartConversationDistributionThread()
                Task.Factory.StartNew(Sub()
                                          Try
                                              StartMe()
                                          Catch ex As Exception
                                              ServerTrace.Error(ex)
                                          End Try
                                      End Sub)
                ' Each tracking creator runs on its own thread: first a one-off conversion, then
                ' the continuous conversion that StopMe ends. These are foreground threads because
                ' IsBackground is left at its default.
                Dim runConversationTracking As New Thread(Sub()
                                                              Try
                                                                  _conversationTrackingStatementCreator.ConvertContactTrackingToConversationTracking()
                                                                  _conversationTrackingStatementCreator.StartConvertContactTrackingToConversationTracking()
                                                              Catch ex As Exception
                                                                  ServerTrace.Error(ex)
                                                              End Try
                                                          End Sub)
                runConversationTracking.Start()
                Dim runAgentTracking As New Thread(Sub()
                                                       Try
                                                           _agentTrackingStatementCreator.ConvertAgentTrackingData()
                                                           _agentTrackingStatementCreator.startConvertAgentTrackingData()
                                                       Catch ex As Exception
                                                           ServerTrace.Error(ex)
                                                       End Try
                                                   End Sub)
                runAgentTracking.Start()
                MyBase.OnStart(args)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Created with the instance and started in StartApplicationMessageLoopThread. A Thread can be
    ''' started only once, so a second StartMe (as from OnContinue) makes Start throw, and that
    ''' method's Catch logs it.
    ''' </summary>
    Private ReadOnly _messageLoopThread As New System.Threading.Thread(AddressOf RunApplicationMessageLoop)
    Private ReadOnly _signalRWebApp As New SignalR.SignalRWebApp
    ''' <summary>
    ''' Errors are logged and not rethrown, so StartMe goes on without SignalR.
    ''' </summary>
    Public Sub StartSignalR()
        Try
            _signalRWebApp.Start()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Private ReadOnly _nipoListener As New NipoListener
    ''' <summary>
    ''' As with SignalR, a failure to start listening is logged and startup continues. OnStop's else
    ''' path and StopMe both stop this listener.
    ''' </summary>
    Public Sub StartNipoListener()
        Try
            _nipoListener.StartListening()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Add a global exception handler for our application. Since Windows Forms and 
    ''' Windows Controls eat Exceptions in multiple points of their implementation, 
    ''' this is our last resort to catch and handle those errors and have some 
    ''' control over final outcome (usually the application crashing.)
    ''' 
    ''' Apparently, with .NET there are three ways to catch exceptions: 1. In catch 
    ''' blocks, 2. in Application.ThreadException for Winforms applications, and 3. 
    ''' in the AppDomain.UnhandledException.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddGlobalExceptionHandler()
        ' Installs three last-resort hooks: the AppDomain UnhandledException event, the Windows
        ' Forms ThreadException event and the task scheduler's UnobservedTaskException event. All
        ' three lead to DisplayCustomErrorLogic.
        Try
            Dim currentDomain As AppDomain = AppDomain.CurrentDomain
            AddHandler currentDomain.UnhandledException, New UnhandledExceptionEventHandler(AddressOf AppDomain_UnhandledException)
            ' Windows Forms accepts this mode only before the first window or control exists. It
            ' runs here, in OnStart, before StartMe creates HiddenForm on the message loop thread.
            System.Windows.Forms.Application.SetUnhandledExceptionMode(System.Windows.Forms.UnhandledExceptionMode.CatchException)
            AddHandler System.Windows.Forms.Application.ThreadException, New System.Threading.ThreadExceptionEventHandler(AddressOf SafeApplication_ThreadException)
            ' Fires when a faulted task's exception was never observed, for example the
            ' fire-and-forget tasks started throughout this class.
            AddHandler TaskScheduler.UnobservedTaskException, AddressOf TaskSchedulerExceptionHandler
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Logs an unobserved task exception through DisplayCustomErrorLogic.
    ''' </summary>
    Private Sub TaskSchedulerExceptionHandler(sender As Object, e As UnobservedTaskExceptionEventArgs)
        Try
            DisplayCustomErrorLogic(e.Exception)
            ' Marks the exception observed so the runtime takes no further action for it; this
            ' happens after logging, so a logging failure that throws skips it.
            e.SetObserved()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The message loop thread must be in a single-threaded apartment before Start, because it runs
    ''' a Windows Forms message loop for HiddenForm.
    ''' </summary>
    Private Sub StartApplicationMessageLoopThread()
        Try
            _messageLoopThread.SetApartmentState(System.Threading.ApartmentState.STA)
            _messageLoopThread.Name = "Application message loop"
            _messageLoopThread.Start()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub StartActivateAgentsForPowerCallsThread()
        Try
            ' Named threads show up by name in debuggers and thread dumps.
            Dim thr As New System.Threading.Thread(AddressOf ActivateAgentsForPowerCalls)
            thr.Name = "ActivateAgentsForPowerCalls"
            thr.Start()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Start a thread that runs the message loop for the PowerDialing subsystem. 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartPowerDialerLineMessageThread()
        ' Started once from StartMe; its exceptions at start are logged only.
        Try
            Dim thr As New System.Threading.Thread(AddressOf RunPowerDialerLineMessageLoop)
            thr.Name = "PowerDialerLineMessageLoop"
            thr.Start()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Receives exceptions thrown on Windows Forms threads. CatchException mode routes them here
    ''' instead of ending the process.
    ''' </summary>
    Private Sub SafeApplication_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)
        Try
            DisplayCustomErrorLogic(e.Exception)
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub AppDomain_UnhandledException(ByVal sender As Object, ByVal e As UnhandledExceptionEventArgs)
        Try
            ' Since we can't prevent the app from terminating, log this error.
            DisplayCustomErrorLogic(DirectCast(e.ExceptionObject, Exception))
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Writes a crash log and a minidump, an event log entry and trace output for an exception that
    ''' reached a global hook. The empty Catch stops any failure here from raising a new exception
    ''' inside a handler.
    ''' </summary>
    Private Sub DisplayCustomErrorLogic(ByVal sourceException As Exception)
        Try
            Minidump.WriteCrashLogToFile(sourceException.ToString())

            Minidump.Dump()
            VellaTo.EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.UnhandledException, sourceException.ToString, VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
            Dim ex As String = String.Empty
            ServerTrace.Always("UNHANDLED EXCEPTION: ", sourceException)

            ' This is an exact type comparison, not TypeOf, so subclasses of SEHException take the
            ' Else path. The SEH path adds the native ErrorCode to the text.
            If sourceException.GetType Is GetType(System.Runtime.InteropServices.SEHException) Then
                Dim SEHException As System.Runtime.InteropServices.SEHException
                SEHException = sourceException
                ex = SEHException.ErrorCode & Environment.NewLine & SEHException.Message.ToString & Environment.NewLine & SEHException.StackTrace.ToString & Environment.NewLine & SEHException.Source.ToString
            Else
                ' InnerException?. gives Nothing when there is no inner exception, which
                ' concatenates as empty text. StackTrace and Source are dereferenced directly. If
                ' either is Nothing, the resulting exception is swallowed by the empty Catch and
                ' the trace and second event-log write below are skipped.
                ex = "###########################################################" & Environment.NewLine & sourceException.ToString & Environment.NewLine & sourceException.InnerException?.ToString & Environment.NewLine & sourceException.StackTrace.ToString & Environment.NewLine & sourceException.Source.ToString
            End If
            ServerTrace.Always(ex)
            VellaTo.EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.UnhandledException, sourceException.ToString, VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The body is empty, so the function returns False, the default Boolean, for every power
    ''' status.
    ''' </summary>
    Protected Overrides Function OnPowerEvent(ByVal powerStatus As System.ServiceProcess.PowerBroadcastStatus) As Boolean
    End Function
    ''' <summary>
    ''' Stops on a task, then blocks up to WaitTimeOutInMilliseconds until StopMe signals _stopWait
    ''' before the base pause runs.
    ''' </summary>
    Protected Overrides Sub OnPause()

        Task.Factory.StartNew(Sub()
                                  Try
                                      StopMe()
                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)
        ' _stopWait is an AutoResetEvent, so this wait consumes the signal and a later wait needs
        ' a new Set.
        _stopWait.WaitOne(WaitTimeOutInMilliseconds)
        MyBase.OnPause()
    End Sub


    ''' <summary>
    ''' Restarts through StartMe on a task without waiting for it. StartMe sets _startMeWasInvoked
    ''' and reruns the whole startup sequence.
    ''' </summary>
    Protected Overrides Sub OnContinue()
        Task.Factory.StartNew(Sub()
                                  Try
                                      StartMe()
                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)
        MyBase.OnContinue()
    End Sub

    ''' <summary>
    ''' System shutdown runs the same stop sequence as pause and waits at most
    ''' WaitTimeOutInMilliseconds before the base shutdown.
    ''' </summary>
    Protected Overrides Sub OnShutdown()
        Task.Factory.StartNew(Sub()
                                  Try
                                      StopMe()
                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                  End Try
                              End Sub)
        _stopWait.WaitOne(WaitTimeOutInMilliseconds)
        MyBase.OnShutdown()
    End Sub

    Protected Overrides Sub OnStop()
        ' StartMe is skipped when the database can't be reached or the version doesn't match. In
        ' that case only what runs before it is stopped (the NIPO listener's event loops, the SQL
        ' writer, the log writer), so the process can end, and the event is set directly so
        ' nothing waits for it.
        If _startMeWasInvoked Then
            Task.Factory.StartNew(Sub()
                                      Try
                                          StopMe()
                                      Catch ex As Exception
                                          ServerTrace.Error(ex)
                                      End Try
                                  End Sub)
            ' StopMe calls Set after its Finally, so this returns when teardown completes or after
            ' 20 seconds, whichever is first.
            _stopWait.WaitOne(WaitTimeOutInMilliseconds)
        Else
            StopNipoListener()
            ServerStopped = True
            SQLBuilder.StopSQLWriter()
            StopLogging()
            _stopWait.Set()
        End If
        MyBase.OnStop()
    End Sub
    ''' <summary>
    ''' Stops all servers and timers and signals _stopWait afterward
    ''' </summary>
    ''' <remarks>_stopWait.Set() has to be happen in every case independent of what happens in try/finally block</remarks>
    Private Sub StopMe()
        ' Teardown order: stop the tracking converters and the SignalR and NIPO endpoints, and
        ' refuse TCP requests. Next, close open agent action intervals, then unregister every kind
        ' of client, then stop timers, dispatchers and power-dialer parts, and finally drain SQL
        ' in StopService. Groups with their own Try keep going after a failure. Any other
        ' statement that throws jumps straight to the Finally.
        Try
            Dim Agent As Agent
            _conversationTrackingStatementCreator.StopConvertContactTrackingToConversationTracking()
            _agentTrackingStatementCreator.stopConvertAgentTrackingData()
            StopSignalR()
            StopNipoListener()
            AcceptTCPRequests = False
            Try
                ' Stop times are written while the agents are still logged in, before
                ' UnregisterAllAgents below removes them.
                For Each Agent In AgentAdminTasks.GetLoggedInAgents
                    AgentActionsWriter.AddMissingStopTimes(Agent)
                Next
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try

            Try
                ' Listeners close first so no new connections arrive while contacts, agents,
                ' admins, wallboards and message handlers are unregistered with the ServerStopped
                ' reason.
                CloseListeners(UnregisterReason.ServerStopped)
                UnregisterAllContacts(UnregisterReason.ServerStopped)
                UnregisterAllAgents(UnregisterReason.ServerStopped)
                UnregisterAllAdmins(UnregisterReason.ServerStopped)
                UnregisterAllWallboards(UnregisterReason.ServerStopped)
                UnregisterAllGeneralMessageHandlers(UnregisterReason.ServerStopped)
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try


            Try
                EmailRetrieverTimer.Stop()
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try

            Try
                IndicatorEvaluateTimer.Stop()
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try

            EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.Stopping, ServerVersion.ToString, VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
            ServerStopped = True

            ' Disconnects each standby dispatcher client known in the shared Dispatchers
            ' dictionary.
            For Each Dispatcher As StandbyDispatcherClient In StandbyDispatcherClient.Dispatchers.Values
                Dispatcher.Disconnect()
            Next

            _UpdateServerTimeDiffTimer.Stop()
            InboundConversationDistribution.StopDistribution()
            PowerDialerGeneral.StopPowerHandler()
            ' RegistryTimer and CheckLineManager are checked for Nothing before stopping, so a
            ' stop works even if they were never created.
            If Not RegistryTimer Is Nothing Then
                RegistryTimer.Stop()
            End If

            If Not (PowerDialerGeneral.CheckLineManager Is Nothing) Then
                PowerDialerGeneral.CheckLineManager.Stop()
            End If

            ' Runs last in the Try because it waits for pending SQL statements and then ends the
            ' Windows Forms message loop.
            StopService()
        Catch ex As Exception
            ServerTrace.Error(ex)
        Finally
            ' Each cleanup step has its own empty Try so that one failure does not skip the others
            ' or the StopSuccess event log entry.
            Try
                StopLogging()
            Catch ex2 As Exception
            End Try
            Try
                GlobalElements.HiddenForm.Close()
            Catch ex2 As Exception
            End Try
            Try
                LogoffPowerDialer(False)
            Catch ex2 As Exception
            End Try
            EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.StopSuccess, ServerVersion.ToString, VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
        End Try
        ' Wakes whichever of OnPause, OnShutdown or OnStop is waiting on _stopWait.
        _stopWait.Set()
    End Sub
    Private Sub StopSignalR()
        Try
            _signalRWebApp.Stop()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Private Sub StopNipoListener()
        Try
            _nipoListener.StopListening()
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the SQL writer and then polls every 100 ms until no statements remain. The loop has no
    ''' limit of its own; the callers' 20-second wait is what bounds how long the service waits for
    ''' it.
    ''' </summary>
    Private Sub StopService()
        Try
            SQLBuilder.StopSQLWriter()

            Do
                ServerTrace.Info("Current SQL Statements         ", SQLBuilder.StatementCount)
                Thread.Sleep(100)
            Loop While SQLBuilder.StatementCount <> 0


            Dim Campaign As Campaign
            ' Halts every campaign after SQL is drained.
            For Each Campaign In CampaignAdminTasks.AllCampaigns.Values
                Campaign.Halt()
            Next

            If Not (GlobalElements.AdminErrorManager Is Nothing) Then
                GlobalElements.AdminErrorManager.Dispose()
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        Finally
            ' Application.Exit in Finally runs even if draining or halting fails. It closes
            ' HiddenForm's message loop, so RunApplicationMessageLoop returns and that thread
            ' ends.
            System.Windows.Forms.Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' Set the process running MyContactCenter to "AboveNormal" priority.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetProcessPriorityAboveNormal()
        ' Raising priority can fail without the needed rights; the error is logged and startup
        ' continues.
        Try
            System.Diagnostics.Process.GetCurrentProcess.PriorityClass = System.Diagnostics.ProcessPriorityClass.AboveNormal
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    Private Function Is64bit() As Boolean
        ' IntPtr marshals as 8 bytes only in a 64-bit process, so this reports the process
        ' bitness, not the operating system's.
        Return (System.Runtime.InteropServices.Marshal.SizeOf(GetType(IntPtr)) = 8)
    End Function

    ''' <summary>
    ''' Declared WithEvents so FeatureSetRequester_BookedFeatureSetChanged is attached when StartMe
    ''' assigns it.
    ''' </summary>
    Private WithEvents FeatureSetRequester As FeatureSetRequester
    ''' <summary>
    ''' Full startup after the database and version checks. The flag is set first so that OnStop
    ''' uses the StopMe path even if a later step throws. Everything after ticket setup runs only if
    ''' licensing succeeds; otherwise a licensing event log entry is written and nothing is opened.
    ''' </summary>
    Private Sub StartMe()
        Try

            _startMeWasInvoked = True

            ' RegistryTimer runs once per start; StopMe stops it if it exists.
            RegistryTimer.AutoReset = False
            RegistryTimer.Start()
            ' A placeholder phone class is stored under key 0, the same value as its ID.
            DummyPhoneClass = New ContactClass
            With DummyPhoneClass
                .Description = "DUMMY"
                .Name = String.Empty
                .ID = 0
            End With
            PhoneClassAdminTasks.PhoneClasses.Add(0, DummyPhoneClass)
            ' Migrate runs before the other services are assigned. If it throws, the Catch leaves
            ' the phone-call, mail-fax, chat and helper services unassigned.
            Try
                TicketAdminTasks.TicketService = _serviceProvider.GetService(Of wellevex.Tickets.TicketService)
                TicketAdminTasks.TicketService.Migrate()
                TicketAdminTasks.PhoneCallTicketService = _serviceProvider.GetService(Of wellevex.Tickets.PhoneCallService)
                TicketAdminTasks.MailFaxTicketService = _serviceProvider.GetService(Of wellevex.Tickets.MailFaxService)
                TicketAdminTasks.ChatTicketService = _serviceProvider.GetService(Of wellevex.Tickets.ChatService)
                TicketAdminTasks.TicketHelperService = _serviceProvider.GetService(Of wellevex.Tickets.TicketHelperService)
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try

            ServerTrace.Info("Start licensing")

            ' Licensing is registered as transient, so each start gets a new instance.
            If StartLicensing(_serviceProvider.GetService(Of Licensing)) Then


                wellevex.PerformanceIndicators.PerformanceIndicator.Licensing = Licensing
                FeatureSetRequester = ServerDataAdminTasks.ServerFeatureSetRequester
                ' Requesting SERVER_Key drives FeatureSetRequester_BookedFeatureSetChanged, which
                ' opens or closes ports according to what is booked.
                FeatureSetRequester.RequestFeatureSet(
                {
                    FeatureType.SERVER_Key
                })

                StartSignalR()
                StartNipoListener()

                ServerDataAdminTasks.MCCServerData.MaxMailSize = 1048576


                ' HiddenForm is created on this thread, so it exists only after this point; StopMe
                ' closes it in its Finally.
                StartApplicationMessageLoopThread()

                StartActivateAgentsForPowerCallsThread()

                StartPowerDialerLineMessageThread()

                SetProcessPriorityAboveNormal()

                ServerDataAdminTasks.MCCServerData.StartTime = wellevex.ServerTime.Now
                ServerDataAdminTasks.MCCServerData.ServerType = Licensing.LicensingState.ServerType
                ServerDataAdminTasks.MCCServerData.Version = Localizer.Localize(ServerVersion)
                Tracing.Trace.ServerType = ServerDataAdminTasks.MCCServerData.ServerType
                ' Tables are refreshed before skill-language targets, the agent stop-time pass and
                ' the NIPO campaign pass below.
                RefreshTables()
                Try
                    SkillLanguageTargets = New ServerSkillLanguageTargets
                    ServerTrace.Always(SkillLanguageTargets)
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try

                AddMissingAgentStopTimes()

                ' Clears ManualOpen on every NIPO campaign at each start, so none is left manually
                ' open from a previous run.
                EnsureNipoCampaignsAreClosed()

                ' Predictive dialer statistics and the power dialer logon run on their own tasks;
                ' their failures are only logged.
                Task.Factory.StartNew(Sub()
                                          Try
                                              LoadPredictiveDialerStatistics()
                                          Catch ex As Exception
                                              ServerTrace.Error(ex)
                                          End Try
                                      End Sub)

                Task.Factory.StartNew(Sub()
                                          Try
                                              LogonPowerDialer(Nothing)
                                          Catch ex As Exception
                                              ServerTrace.Error(ex)
                                          End Try
                                      End Sub)

                ' The SNMP customer ID is copied into the project constants before SNMP setup
                ' begins.
                OEMSettings.ProjectSpecifics.ProjectConstants.SNMPCustomerID = ServerDataAdminTasks.MCCServerData.SnmpId
                startSNMP()
                ' The SNMP listener starts here only if an SNMP server is configured and the
                ' feature is already booked right after the request. If booking completes later,
                ' the BookedFeatureSetChanged handler starts it.
                If Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.SNMPServer) Then
                    ServerDataAdminTasks.ServerFeatureSetRequester.RequestAdditionalFeature(FeatureType.SERVER_SNMP)
                    If FeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_SNMP) Then
                        StartSNMPListener()
                    End If
                End If
                StartAdminListener()
                StartReplicatorListener()

                wellevex.Tickets.Settings.PreviewSize = ServerDataAdminTasks.MCCServerData.EMailPreviewSize
                wellevex.Tickets.Settings.TicketTAG = ServerDataAdminTasks.MCCServerData.TicketTAG

                ' Any exception in this block skips the steps after it, including the state change
                ' to Active, the timers, email retrieval, dispatcher updates and the
                ' precalculator.
                Try
                    UpdateServerType()
                    UpdateTraceHeads()
                    ServerDataAdminTasks.MCCServerData.State = GeneralEnums.ServerState.Active
                    ' Four-hour timer that broadcasts server time; StopMe stops it.
                    _UpdateServerTimeDiffTimer.Start()
                    StartIndicatorEvaluateTimer()
                    StartEmailRetrieving()
                    Dim Msg As New Struct_ServerConfiguration
                    Msg.Update(ServerDataAdminTasks.MCCServerData)
                    DispatcherConfiguration.UpdateDispatchers(Msg)
                    Precalc = New CrystalPrecalculator
                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
                Dim Message As String
                ServerTrace.Verbose("Started ", "myContactCenter", " Server Version ", ServerVersion)
                Message = String.Format("[{0},{1}]", ServerVersion, Localizer.Localize(ServerDataAdminTasks.MCCServerData.ServerType))
                EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.StartSuccess, Message, VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)

                ' The statistics fill cycle starts once the server is active.
                StartRealtimeStatisticsFillTimer()
                ' Requests as many broadcast channel licenses as the open campaigns allow in
                ' total. For example, open campaigns with 10 and 5 lines and a closed one with 20
                ' give 15.
                BroadcastChannelFeatureSetRequester.RequestLicenses(
                                                    CampaignAdminTasks.AllCampaigns.Values.Sum(Function(Campaign As CCServer.Campaign) As Integer
                                                                                                   If Campaign.Open Then
                                                                                                       Return Campaign.MaxLinesAllowed
                                                                                                   Else
                                                                                                       Return 0
                                                                                                   End If
                                                                                               End Function))

                ReportCorrections.startRequiredStatisticsUpdates()
            Else
                EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.Licensing, "Check your license module.", VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On a task, picks the first IPv4 unicast address that is not loopback, in the order the
    ''' network interfaces are enumerated, and uses it as the SNMP trap source. Exit Sub leaves the
    ''' lambda at the first match. If no address matches, LocalIP is left unchanged; IPAddress.Any
    ''' is set only when enumeration throws.
    ''' </summary>
    Private Sub startSNMP()
        Task.Factory.StartNew(Sub()
                                  Try
                                      Dim Nics() As System.Net.NetworkInformation.NetworkInterface = System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces
                                      Dim Nic As System.Net.NetworkInformation.NetworkInterface
                                      For Index As Integer = 0 To Nics.Length - 1
                                          Nic = Nics(Index)
                                          For Each IP As System.Net.NetworkInformation.UnicastIPAddressInformation In Nic.GetIPProperties.UnicastAddresses
                                              If IP.Address.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork And Not System.Net.IPAddress.IsLoopback(IP.Address) Then
                                                  SNMPAgent.SNMP.SNMPTraps.LocalIP = IP.Address
                                                  Exit Sub
                                              End If
                                          Next
                                      Next
                                  Catch ex As Exception
                                      ServerTrace.Error(ex)
                                      Try
                                          SNMPAgent.SNMP.SNMPTraps.LocalIP = System.Net.IPAddress.Any
                                      Catch ex3 As Exception
                                      End Try

                                  End Try

                              End Sub
     )
    End Sub
    ''' <summary>
    ''' Retries until a connection opens and "select * from Agents" runs. After each failed attempt
    ''' it waits 1 s.
    ''' </summary>
    Private Function ConnectToDatabase() As Boolean
        Try
            Dim DidConnect As Boolean = False

            Dim Starttime As DateTime = wellevex.ServerTime.Now


            Do
                Try
                    ServerTrace.Info("Try to connect DB")
                    Using sqlConnection As New SqlClient.SqlConnection(SQLConnectionString)
                        sqlConnection.Open()
                        ' ExecuteNonQuery discards the rows, so success only shows that the
                        ' connection works and the Agents table can be queried.
                        Dim sqlCommand As New SqlClient.SqlCommand() With {.Connection = sqlConnection, .CommandTimeout = SQLCommandTimeout, .CommandText = "select * from Agents"}
                        sqlCommand.ExecuteNonQuery()
                        DidConnect = True
                    End Using
                Catch ex As Exception
                    ServerTrace.Error("Waiting for SQL Database to come up, Time waiting is: ", (wellevex.ServerTime.Now - Starttime).TotalSeconds, " s", ex)
                    System.Threading.Thread.Sleep(1000)
                End Try

                ' The timeout check runs after every attempt, including a successful one. A
                ' connection that first succeeds after 180 s still leads to Stop and False.
                If (wellevex.ServerTime.Now - Starttime).TotalSeconds > DatabaseConnectTimeoutInSeconds Then
                    ServerTrace.Verbose("Can't reach SQL Database, Stop Service.")
                    EventLogWriter.WriteEventLog(VellaTo.GeneralEnums.EventLogID.SQLServerFailure, "Can't reach SQL Database, Stop Service.", VellaTo.EventLogWriter.LogSources.Server, AlarmSystem.EventLogType.Information)
                    ' Stop invokes OnStop. _startMeWasInvoked is still False, so OnStop takes its
                    ' direct teardown path and sets _stopWait itself.
                    Me.Stop()
                    Return False
                End If
            Loop While DidConnect = False

            Return True
        Catch ex As Exception
            ' No Return follows, so an exception makes the function return False.
            ServerTrace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Set at the top of StartMe; OnStop uses it to choose between StopMe and direct teardown.
    ''' </summary>
    Private _startMeWasInvoked As Boolean
    ''' <summary>
    ''' Interval of 4 hours. AutoReset stays at its default, True, so it repeats until StopMe stops
    ''' it.
    ''' </summary>
    Private WithEvents _UpdateServerTimeDiffTimer As New Timers.Timer(TimeSpan.FromHours(4).TotalMilliseconds)
    ''' <summary>
    ''' Starts unsignalled. Each Set releases one WaitOne, and a Set with no waiter stays pending
    ''' until the next wait.
    ''' </summary>
    Private _stopWait As New System.Threading.AutoResetEvent(False)
    Private _conversationTrackingStatementCreator As ConversationTrackingStatementCreator = New ConversationTrackingStatementCreator(True)
    Private _agentTrackingStatementCreator As AgentTrackingStatementCreator = New AgentTrackingStatementCreator(True)

    Private Sub InitializeTraceFacilities()
        Try
            ' Each trace facility gets a prefix so the server's trace output can be told apart by
            ' area.
            Tracing.TraceFacilities.DefaultTraceFacility.Name = "SRV:"
            Tracing.TraceFacilities.ServerTraceFacility.Name = "SRV:"
            Tracing.TraceFacilities.GeneralTraceFacility.Name = "SRV-General:"
            Tracing.TraceFacilities.AgentTraceFacility.Name = "SRV-Agent:"
            Tracing.TraceFacilities.AdminTraceFacility.Name = "SRV-Admin:"
            Tracing.TraceFacilities.WallboardTraceFacility.Name = "SRV-Wallboard:"
            Tracing.TraceFacilities.ACDTraceFacility.Name = "SRV-ACD:"
            Tracing.TraceFacilities.StandbyTraceFacility.Name = "SRV-Standby:"
            Tracing.TraceFacilities.StatisticsTraceFacility.Name = "SRV-Statistics:"
            Tracing.TraceFacilities.LicensingTraceFacility.Name = "SRV-Licensing:"
            Tracing.TraceFacilities.AlarmTraceFacility.Name = "SRV-Alarm:"

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes missing stop times for every agent still logged in. StartMe calls it, and StopMe runs
    ''' the same loop inline.
    ''' </summary>
    Private Sub AddMissingAgentStopTimes()
        Dim Agent As Agent
        Try
            For Each Agent In AgentAdminTasks.GetLoggedInAgents
                AgentActionsWriter.AddMissingStopTimes(Agent)
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first non-null Version value from the Version table. It returns version "-1" on
    ''' any error, and an empty VersionNumber when the table has no rows or only null versions.
    ''' </summary>
    Private Function GetVersionInDatabase() As VersionNumber
        Try
            Dim SQLconnection As SqlClient.SqlConnection
            Dim Command As SqlClient.SqlCommand
            Dim Reader As SqlClient.SqlDataReader
            Dim dbVersion As String

            SQLconnection = New SqlClient.SqlConnection(SQLConnectionString)
            Using SQLconnection
                SQLconnection.Open()
                Command = New SqlClient.SqlCommand("Select * from Version", SQLconnection)
                Command.CommandTimeout = SQLCommandTimeout
                Reader = Command.ExecuteReader
                Using Reader
                    While Reader.Read
                        If Not IsDBNull(Reader.Item("Version")) Then
                            dbVersion = Reader.Item("Version")
                            Return New VersionNumber(dbVersion)
                        End If
                    End While
                End Using
            End Using
        Catch ex As Exception
            ServerTrace.Error(ex)
            Return New VersionNumber("-1")
        End Try

        Return New VersionNumber()
    End Function

    ''' <summary>
    ''' Blocks this thread inside Application.Run until the message loop ends, either because
    ''' HiddenForm closes or because Application.Exit is called in StopService.
    ''' </summary>
    Public Sub RunApplicationMessageLoop()
        Try
            ServerTrace.Info("Start application message loop")
            GlobalElements.HiddenForm = New HiddenForm
            System.Windows.Forms.Application.Run(GlobalElements.HiddenForm)
        Catch ex As Exception
            ServerTrace.Error("UUUUPPPPPS", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Splits the connection string on ';' and returns the text after the first '=' of the first
    ''' part whose upper-case form contains SERVER. For example, "Server=HOST\SQL;Initial
    ''' Catalog=CCDB" gives "HOST\SQL". With no such part it returns the machine name plus
    ''' \SQLEXPRESS. A matching part without '=' makes the index throw.
    ''' </summary>
    Private Function GetSQLServer() As String
        Dim Parts() As String
        Dim Part As String
        Parts = SQLConnectionString.Split(";")
        For Each Part In Parts
            If Part.ToUpper.Contains("SERVER") Then
                Return Part.Split("=")(1)
            End If
        Next
        Return System.Environment.MachineName & "\SQLEXPRESS"
    End Function
    ''' <summary>
    ''' Works like GetSQLServer but looks for CATALOG. For example, "Initial Catalog=Sales" gives
    ''' "Sales"; with no such part it returns "CCDB".
    ''' </summary>
    Private Function GetSQLDatabase() As String
        Dim Parts() As String
        Dim Part As String
        Parts = SQLConnectionString.Split(";")
        For Each Part In Parts
            If Part.ToUpper.Contains("CATALOG") Then
                Return Part.Split("=")(1)
            End If
        Next
        Return "CCDB"
    End Function
    ''' <summary>
    ''' Counts rows in a possibly schema-qualified table. It returns 0 when the count is NULL, when
    ''' no row is read, or when an exception is logged, since the Integer result then keeps its
    ''' default.
    ''' </summary>
    Private Function RowCount(ByVal TableName As String) As Integer
        Try
            Dim CNT As Integer = 0
            Using SQLconnection As New SqlClient.SqlConnection(SQLConnectionString)
                SQLconnection.Open()
                ' Brackets each dotted part and doubles any ']'. For example, "dbo.My]Table"
                ' becomes "[dbo].[My]]Table]", so the name is used as an identifier.
                Dim QuotedTableName As String = String.Join(".", TableName.Split("."c).Select(Function(NamePart) "[" & NamePart.Replace("]", "]]") & "]"))
                Dim Command As New SqlClient.SqlCommand("Select count(*) as CNT from " & QuotedTableName, SQLconnection)
                Command.CommandTimeout = SQLCommandTimeout
                Dim Reader As SqlClient.SqlDataReader = Command.ExecuteReader
                If Reader.Read Then
                    If Not IsDBNull(Reader.Item("CNT")) Then
                        ' SqlDataReader looks up column names without regard to case when no exact
                        ' match exists, so "cnt" finds the CNT column.
                        CNT = Reader.Item("cnt")
                    Else
                        CNT = 0
                    End If
                End If
                SQLconnection.Close()
                SQLconnection.Dispose()
            End Using
            Return CNT
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function
    ''' <summary>
    ''' Every four hours, sends the current server time to all clients and resends the log file head
    ''' on a background task.
    ''' </summary>
    Private Sub UpdateServerTimeDiffTimer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles _UpdateServerTimeDiffTimer.Elapsed
        Try
            ServerTrace.Info("System time update, reload time sensitive elements.")
            SendMessagesToAll.SendAll(New GeneralMessaging.MSG_ServerTime() With {.Time = wellevex.ServerTime.Now})
            Task.Factory.StartNew(Sub()
                                      Try
                                          SendLogFileHead()
                                      Catch ex As Exception
                                          ServerTrace.Error(ex)
                                      End Try
                                  End Sub)

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' When SERVER_Key is booked, it brings SNMP in line with the configuration and opens the
    ''' ports. When it is not booked, ports and SNMP listeners are closed with the
    ''' NoLicenseAvailable reason.
    ''' </summary>
    Private Sub FeatureSetRequester_BookedFeatureSetChanged(sender As Object, e As BookedFeatureSetChangedEventArgs) Handles FeatureSetRequester.BookedFeatureSetChanged
        If FeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_Key) Then
            If Not String.IsNullOrEmpty(ServerDataAdminTasks.MCCServerData.SNMPServer) Then
                ServerDataAdminTasks.ServerFeatureSetRequester.RequestAdditionalFeature(FeatureType.SERVER_SNMP)
                If FeatureSetRequester.BookedFeatures.Contains(FeatureType.SERVER_SNMP) Then
                    StartSNMPListener()
                Else
                    StopSNMPListeners(UnregisterReason.NoLicenseAvailable)
                End If
            Else
                StopSNMPListeners(UnregisterReason.NoLicenseAvailable)
                ' With no SNMP server configured, the SNMP feature is released as well as its
                ' listeners stopped.
                ServerDataAdminTasks.ServerFeatureSetRequester.TryRemoveFeature(FeatureType.SERVER_SNMP)
            End If

            OpenPorts()
        Else
            ClosePorts(UnregisterReason.NoLicenseAvailable)
            StopSNMPListeners(UnregisterReason.NoLicenseAvailable)
        End If

    End Sub

    ''' <summary>
    ''' Each NIPO campaign's ManualOpen is cleared; campaigns with other data sources are left as
    ''' they are.
    ''' </summary>
    Private Sub EnsureNipoCampaignsAreClosed()
        Try
            For Each _campaign As Campaign In CampaignAdminTasks.AllCampaigns.Values
                If _campaign.ContactDatasourceType = GeneralEnums.ContactDatasourceType.NIPO Then
                    _campaign.ManualOpen = False
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The attributes mark Main as non-user code for the debugger, give the main thread a
    ''' multithreaded apartment, and let the Catch below see corrupted-state exceptions.
    ''' ServiceBase.Run blocks until the service stops, and anything it throws is written to the
    ''' crash log.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    <MTAThread()>
    <System.Runtime.ExceptionServices.HandleProcessCorruptedStateExceptions()>
    Public Shared Sub Main()
        Try
            ServiceBase.Run(New ServiceBase() {New Server()})
        Catch ex As Exception
            Minidump.WriteCrashLogToFile(ex.ToString())
        End Try
    End Sub
End Class
