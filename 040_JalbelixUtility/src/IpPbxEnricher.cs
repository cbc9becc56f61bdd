/*
 * Rewrites Serilog events into padded columns: Enrich first shortens SourceContext to its last
 * dotted segment at exactly 40 characters, then adds IpPbxLogLevel, a short level tag padded to 5,
 * and IpPbxThreadId, the calling thread's managed id padded to 3. Each step only reads and changes
 * the event it is given.
 */
namespace Jalbelix.Utility
{
    using Serilog.Core;
    using Serilog.Events;
    using System.Threading;

    public class IpPbxEnricher : ILogEventEnricher
    {
        private const int MaxContextLength = 40;
        private const int MaxLogLevelLength = 5;
        private const int MaxThreadIdLength = 3;

        public void Enrich(
            LogEvent logEvent,
            ILogEventPropertyFactory propertyFactory)
        {
            EnrichContext(logEvent, propertyFactory);
            EnrichLogLevel(logEvent, propertyFactory);
            EnrichThreadId(logEvent, propertyFactory);
        }

        public static void EnrichThreadId(LogEvent logEvent, ILogEventPropertyFactory propertyFactory)
        {
            // Thread id 7 becomes "7  "; ids longer than three digits stay whole because nothing
            // truncates them, and an existing property of this name is kept.
            var threadId = Thread.CurrentThread.ManagedThreadId;
            logEvent.AddPropertyIfAbsent(
                propertyFactory.CreateProperty("IpPbxThreadId", threadId.ToString().PadRight(MaxThreadIdLength)));
        }

        public static void EnrichLogLevel(LogEvent logEvent, ILogEventPropertyFactory propertyFactory)
        {
            // Information becomes "INFO "; as with the thread id, an existing IpPbxLogLevel is not
            // replaced.
            var logLevel = MapLogLevel(logEvent.Level);
            logEvent.AddPropertyIfAbsent(
                propertyFactory.CreateProperty("IpPbxLogLevel", logLevel.PadRight(MaxLogLevelLength)));
        }

        private static void EnrichContext(LogEvent logEvent, ILogEventPropertyFactory propertyFactory)
        {
            logEvent.Properties.TryGetValue("SourceContext", out var context);
            if (context == null || string.IsNullOrWhiteSpace(context.ToString()))
            {
                return;
            }

            // A string property renders with surrounding quotes, which are stripped before the
            // split on the last dot.
            var finalContext = context.ToString().Replace("\"", string.Empty);
            var index = finalContext.LastIndexOf('.');
            // LastIndexOf gives -1 when there is no dot, so the increment makes it 0 and the whole
            // name is kept; "Jalbelix.Utility.Foo" becomes "Foo" padded to 40.
            ++index;
            finalContext = finalContext.Substring(index);
            // Names over 40 characters keep their first 40; shorter ones are space-padded, so the
            // result is always 40 long.
            finalContext = finalContext.Length > MaxContextLength
                ? finalContext.Substring(0, MaxContextLength)
                : finalContext.PadRight(MaxContextLength);

            // This overwrites the original SourceContext, so anything reading the event afterwards
            // sees the shortened form.
            logEvent.AddOrUpdateProperty(
                propertyFactory.CreateProperty("SourceContext", finalContext));
        }

        private static string MapLogLevel(LogEventLevel logLevel)
        {
            // Levels outside the six named cases show as "ERR".
            switch (logLevel)
            {
                case LogEventLevel.Debug:
                    return "DEBUG";
                case LogEventLevel.Verbose:
                    return "VERB";
                case LogEventLevel.Information:
                    return "INFO";
                case LogEventLevel.Warning:
                    return "WARN";
                case LogEventLevel.Error:
                    return "ERR";
                case LogEventLevel.Fatal:
                    return "FAT";
                default:
                    return "ERR";
            }
        }
    }
}
