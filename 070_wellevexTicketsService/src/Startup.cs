/*
 * Entry point that loads appsettings.json from the executable's folder and applies its trace
 * levels. It then hosts TicketService as a Windows service through Topshelf, mapping service start
 * and stop to TicketService.Start and Stop.
 */
using wellevex.Tracing;
using Microsoft.Extensions.Configuration;
using Topshelf;

namespace wellevex.Tickets.Service;

public class Startup
{
    /// <summary>
    /// Assigned in TicketService.InitiateLogging, then stopped and closed in TicketService.Stop.
    /// </summary>
    public static LogWriter _logWriter;
    public static IConfigurationRoot _serviceConfiguration;

    private static void Main()
    {
        SetupConfiguration();
        UpdateTraceLevel();

        var exitCode = HostFactory.New(host =>
        {
            host.Service<TicketService>(service =>
            {
                service.ConstructUsing(() => new TicketService());
                service.WhenStarted((srvc, hostControl) => srvc.Start());
                service.WhenStopped((srvc, hostControl) => srvc.Stop());
            });

            host.SetDisplayName("myContactCenter Ticket");
            host.SetServiceName("myContactCenter Ticket");
            host.SetDescription("myContactCenter Ticket");
            // Restarts the service with no delay after each of the first three failures.
            host.EnableServiceRecovery(r =>
            {
                r.RestartService(0);
                r.RestartService(0);
                r.RestartService(0);
                r.SetResetPeriod(0);
            });
            host.RunAsNetworkService();
            host.StartAutomatically();
        });
        exitCode.Run();
    }

    private static void UpdateTraceLevel()
    {
        // A missing key gives null, which Convert.ToInt16 turns into 0 (TraceLevel.Off), while
        // non-numeric text throws out of Main.
        TraceSwitches.TicketTraceSwitch.Level = (System.Diagnostics.TraceLevel)Convert.ToInt16(_serviceConfiguration["TraceLevel"]);
        TraceSwitches.TicketMessagingTraceSwitch.Level = (System.Diagnostics.TraceLevel)Convert.ToInt16(_serviceConfiguration["MessagingTraceLevel"]);
    }

    private static void SetupConfiguration()
    {
        // Services start in a different working directory, so this points relative file lookups at
        // the executable's folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory;
        var path = Environment.CurrentDirectory;

        var builder = new ConfigurationBuilder()
            .SetBasePath(path)
            .AddJsonFile("appsettings.json", true, true);

        _serviceConfiguration = builder.Build();
        var children = _serviceConfiguration.GetChildren();
        // The file is added as optional, so an absent or empty file gives no children, and this
        // check turns that into a startup failure.
        if (children.Count() == 0)
        {
            var e = new Exception("appsettings.json is either nonexistent or faulty!\n Expected path: " + Environment.CurrentDirectory);
            throw e;
        }
    }
}
