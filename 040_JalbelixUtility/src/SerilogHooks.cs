/*
 * Provides a file-sink HeaderWriter whose header line combines the entry assembly's full name,
 * this assembly's product and file versions, a fixed constant and the current UTC time.
 */
namespace Jalbelix.Utility
{
    using Serilog.Sinks.File.Header;
    using System;
    using System.Diagnostics;
    using System.Reflection;

    public static class SerilogHooks
    {
        private const string CommitHash = @"e9b00d7";

        private static readonly Func<string> headerFactory = () =>
        {
            var entryAssembly = Assembly.GetEntryAssembly();
            var currentAssemblyVersion = FileVersionInfo.GetVersionInfo(Assembly.GetExecutingAssembly().Location);
            // The time is read each time the factory runs, not once when the class loads.
            return $"{entryAssembly.FullName} PV:{currentAssemblyVersion.ProductVersion} FV:{currentAssemblyVersion.FileVersion} {CommitHash} {DateTime.UtcNow}";
        };

        public static HeaderWriter VelvodexHeaderWriter => new HeaderWriter(headerFactory, false);
    }
}
