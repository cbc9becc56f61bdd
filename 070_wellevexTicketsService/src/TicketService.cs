/*
 * Windows service body that wires up tracing, a message serializer, registry-driven database
 * configuration and a TCP listener. Start runs InitiateLogging, ConfigureServices and
 * StartListening in that order. The provider built in ConfigureServices supplies the singleton
 * PhoneCallService, which the listener passes to every connection handler. Each step traces its
 * own exceptions instead of throwing, so a failure surfaces only as a null listener and Start
 * returning false. Stop tears down the listener and then the shared log writer held on Startup.
 */
using wellevex.DependencyInjection;
using wellevex.Messaging.Serializer;
using wellevex.Tracing;
using wellevex.Versioning;
using VellaTo;
using Microsoft.EntityFrameworkCore;
using Microsoft.Extensions.DependencyInjection;
using System.Reflection;
using Topshelf;

namespace wellevex.Tickets.Service;

public class TicketService : IDisposable
{
    private Trace Trace;

    private TicketServiceListener _ticketServiceListener;
    private IServiceProvider _serviceProvider;
    private RegistryHelper _registryHelper;

    private bool disposed = false;

    public TicketService()
    {
        Trace = new Trace(TraceFacilities.TicketTraceFacility, TraceSwitches.TicketTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()));
        Trace.Head = "TicketService: ";
        _registryHelper = new RegistryHelper();

        InitiateMessageSerializer();
    }

    private void InitiateMessageSerializer()
    {
        try
        {
            // Runs once per service object, before Start, and a failure here is traced while
            // construction continues.
            MessageSerializer.Initalize(wellevex.Messaging.Mappings.CombinedMessages.CombinedMessageMapping);
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private void StartListening()
    {
        try
        {
            Trace.Info("Start listening");
            // If ConfigureServices failed, _serviceProvider is null and this throws, and the catch
            // nulls the listener so Start reports failure.
            _ticketServiceListener = new TicketServiceListener(_serviceProvider.GetService<PhoneCallService>());
            _ticketServiceListener.StartListening();
        }
        catch (Exception e)
        {
            Trace.Error(e);
            _ticketServiceListener = null;
        }
    }

    private void ConfigureServices()
    {
        try
        {
            var services = new ServiceCollection();

            ConfigureDbContext(services);
            // Each resolution gets a new TicketHelperService, while PhoneCallService below is
            // shared for the whole process.
            services.AddTransient<TicketHelperService>();
            services.AddTransient<IFactory<TicketHelperService>, wellevex.DependencyInjection.ServiceFactory<TicketHelperService>>();

            services.AddSingleton<PhoneCallService>();

            _serviceProvider = services.BuildServiceProvider();
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private void ConfigureDbContext(ServiceCollection services)
    {
        try
        {
            Trace.Info("Configure DbContext");

            // Any value other than MsSql or PostgreSql, including the NotDefined fallback,
            // registers no TicketContext factory, and the error is only traced.
            switch (GetSQLMonitoringDatabaseType())
            {
                case DatabaseType.MsSql:
                    Trace.Info("Ticket Database Type is ", DatabaseType.MsSql);
                    services.AddDbContextFactory<TicketContext>(options => options.UseSqlServer(GetSQLMonitoringConnectionString()));
                    break;

                case DatabaseType.PostgreSql:
                    Trace.Info("Ticket Database Type is ", DatabaseType.PostgreSql);
                    services.AddDbContextFactory<TicketContext>(options => options.UseNpgsql(GetPostgreSQLMonitoringConnectionString()));
                    break;

                default:
                    Trace.Error("Database Type is not defined");
                    break;
            }
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }
    }

    private VellaTo.DatabaseType GetSQLMonitoringDatabaseType()
    {
        try
        {
            Trace.Verbose("Read SQLMonitoringDatabaseType from registry");

            var defaultValue = (int)VellaTo.DatabaseType.NotDefined;
            // The stored integer is cast unchecked, so a number matching no enum member lands in
            // the default case of ConfigureDbContext.
            var dbType = (VellaTo.DatabaseType)_registryHelper.GetRegistryValue("MonitoringDatabaseType", defaultValue);

            return dbType;
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }

        return VellaTo.DatabaseType.NotDefined;
    }

    private string GetSQLMonitoringConnectionString()
    {
        try
        {
            Trace.Verbose("Read SQLMonitoringConnectionString from registry");

            var defaultValue = @"Integrated Security=SSPI;server=" + Environment.MachineName + @"\SQLEXPRESS;initial catalog=myContactCenter";
            var monitoringConnectionString = _registryHelper.GetRegistryValue("MonitoringConnectionString", string.Empty);

            // MultipleActiveResultSets=True is appended both to the registry string and to the
            // fallback, which targets the local machine's SQLEXPRESS instance with Windows
            // authentication.
            var connectionString = (string.IsNullOrEmpty(monitoringConnectionString) ? defaultValue : monitoringConnectionString) + ";MultipleActiveResultSets=True";

            return connectionString;
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }

        return string.Empty;
    }

    private string GetPostgreSQLMonitoringConnectionString()
    {
        try
        {
            Trace.Verbose("Read PostgreSQLMonitoringConnectionString from registry");

            // Unlike the SQL Server path there is no fallback, so an empty registry value leaves
            // only the appended credentials.
            var monitoringConnectionString = _registryHelper.GetRegistryValue("MonitoringConnectionString", string.Empty);

            var connectionString = monitoringConnectionString + ";Username=myContactCenterTicket;Password='<PASSWORD>'";

            return connectionString;
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }

        return string.Empty;
    }

    public bool Start()
    {
        InitiateLogging();
        ConfigureServices();
        StartListening();
        // A null listener means StartListening or an earlier step failed, and returning false
        // tells Topshelf the start failed.
        if (_ticketServiceListener == null)
        {
            return false;
        }
        Trace.Always("Started.");

        return true;
    }

    private void InitiateLogging()
    {
        Startup._logWriter = LogWriter.GetLogWriter();
        Startup._logWriter.Connect();
    }

    public bool Stop()
    {
        Trace.Info("Stopping service..");

        // The null-conditional calls let Stop run even when Start failed before creating the
        // listener or log writer.
        _ticketServiceListener?.StopListening(UnregisterReason.QuitProcess);
        _ticketServiceListener = null;

        Trace.Always("Stopped.");

        //End all traces...
        Startup._logWriter?.StopThread();
        Startup._logWriter?.Close();

        return true;
    }

    // Protected implementation of Dispose pattern.
    protected virtual void Dispose(bool disposing)
    {
        // The flag makes repeated Dispose calls a no-op, and only the listener is stopped here,
        // with the log writer left to Stop.
        if (!disposed)
        {
            if (disposing)
            {
                _ticketServiceListener?.StopListening(UnregisterReason.QuitProcess);
            }

            disposed = true;
        }
    }

    public void Dispose()
    {
        Dispose(true);
    }
}
