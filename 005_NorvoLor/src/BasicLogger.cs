using Phoenix;
using System.Diagnostics;

namespace NorvoLor
{
    public sealed class BasicLogger : ILogger
    {
        public void Log(LogLevel level, string source, string message)
        {
            switch (level)
            {
                case LogLevel.Info:
                    Trace.TraceInformation(source + " - " + message);
#if DEBUG
                    Debug.WriteLine(source + " - " + message);
#endif
                    break;
                case LogLevel.Warn:
                    Trace.TraceWarning(source + " - " + message);
#if DEBUG
                    Debug.WriteLine(source + " - " + message);
#endif
                    break;
                case LogLevel.Error:
                    Trace.TraceError(source + " - " + message);
                    break;
                case LogLevel.Trace:
                case LogLevel.Debug:
                default:
                    break;
            }
        }
    }
}
