// Stands in for Topshelf's HostFactory and configurators: the service runs in the console; the Windows service verbs are not available here.
using System;
using Mono.Unix;
using Mono.Unix.Native;

namespace Topshelf
{
    public enum TopshelfExitCode
    {
        Ok = 0,
        AbnormalExit = 1,
        StartServiceFailed = 6,
        StopServiceFailed = 7,
    }

    public static class HostFactory
    {
        public static Host New(Action<HostConfigurator> configure)
        {
            var configurator = new HostConfigurator();
            configure(configurator);
            return new Host(configurator, Environment.GetCommandLineArgs());
        }
    }

    /// <summary>What a service's start and stop callbacks get; the console host has nothing to control.</summary>
    public class HostControl
    {
    }

    public class HostConfigurator
    {
        internal Func<HostControl, bool> Start;
        internal Func<HostControl, bool> Stop;
        internal string ServiceName;
        internal string DisplayName;

        public void Service<T>(Action<ServiceConfigurator<T>> configure) where T : class
        {
            var service = new ServiceConfigurator<T>();
            configure(service);
            T instance = null;
            Start = control => service.Started((instance = service.Factory()), control);
            Stop = control => instance == null || service.Stopped(instance, control);
        }

        public void SetDisplayName(string name) => DisplayName = name;

        public void SetServiceName(string name) => ServiceName = name;

        /// <summary>A Windows service setting: kept for the installer, which is not available here.</summary>
        public void SetDescription(string description)
        {
        }

        /// <summary>A Windows service setting: kept for the installer, which is not available here.</summary>
        public void EnableServiceRecovery(Action<ServiceRecoveryConfigurator> configure) => configure(new ServiceRecoveryConfigurator());

        /// <summary>A Windows service setting: kept for the installer, which is not available here.</summary>
        public void RunAsNetworkService()
        {
        }

        /// <summary>A Windows service setting: kept for the installer, which is not available here.</summary>
        public void StartAutomatically()
        {
        }
    }

    public class ServiceConfigurator<T> where T : class
    {
        internal Func<T> Factory;
        internal Func<T, HostControl, bool> Started;
        internal Func<T, HostControl, bool> Stopped;

        public void ConstructUsing(Func<T> factory) => Factory = factory;

        public void WhenStarted(Func<T, HostControl, bool> start) => Started = start;

        public void WhenStopped(Func<T, HostControl, bool> stop) => Stopped = stop;
    }

    public class ServiceRecoveryConfigurator
    {
        public void RestartService(int delayInMinutes)
        {
        }

        public void SetResetPeriod(int days)
        {
        }
    }

    public class Host
    {
        private readonly HostConfigurator config;
        private readonly string[] args;

        internal Host(HostConfigurator config, string[] args)
        {
            this.config = config;
            this.args = args;
        }

        /// <summary>
        /// No verb (or "run"): starts the service in the console and stops it on Ctrl+C (SIGINT) or SIGTERM. The service verbs
        /// (install, uninstall, start, stop) need the Windows service control manager: they say so and fail.
        /// The code is also left in Environment.ExitCode, the process's exit code when Main returns.
        /// </summary>
        public TopshelfExitCode Run()
        {
            string verb = args.Length > 1 ? args[1].ToLowerInvariant() : "run";
            TopshelfExitCode code;
            if (verb == "run")
                code = RunAsConsole();
            else
            {
                Console.Error.WriteLine($"{config.ServiceName}: '{verb}' is not available here (it needs the Windows service control manager); start the program without a verb to run the service in the console.");
                code = TopshelfExitCode.AbnormalExit;
            }
            Environment.ExitCode = (int)code;
            return code;
        }

        private TopshelfExitCode RunAsConsole()
        {
            var control = new HostControl();
            var stopSignals = new[] { new UnixSignal(Signum.SIGINT), new UnixSignal(Signum.SIGTERM) };
            Console.WriteLine($"{config.DisplayName}: starting in the console (Ctrl+C stops it).");
            if (!config.Start(control))
                return TopshelfExitCode.StartServiceFailed;
            Console.WriteLine($"{config.DisplayName}: started.");
            UnixSignal.WaitAny(stopSignals);
            Console.WriteLine($"{config.DisplayName}: stopping.");
            return config.Stop(control) ? TopshelfExitCode.Ok : TopshelfExitCode.StopServiceFailed;
        }
    }
}
