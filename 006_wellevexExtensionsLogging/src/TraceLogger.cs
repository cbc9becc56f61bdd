/*
 * Bridges Microsoft.Extensions.Logging onto a wellevex Trace: each Log call builds the message
 * with the supplied formatter and sends it to one Trace method chosen by level. Trace and Debug
 * map to Verbose, Critical and Error to Error, and nothing is filtered here.
 */
using System;
using Microsoft.Extensions.Logging;
using wellevex.Tracing;

namespace wellevex.Extensions.Logging
{
    internal class TraceLogger : ILogger
    {
        private Trace TraceLog;
        public TraceLogger(Trace trace)
        {
            TraceLog = trace;
        }
        /// <summary>
        /// Scopes are not tracked; callers get null back, so any scope state is dropped.
        /// </summary>
        public IDisposable BeginScope<TState>(TState state) { return (null); }
        /// <summary>
        /// Every level, including None, reports enabled.
        /// </summary>
        public bool IsEnabled(LogLevel logLevel) { return (true); }
        public void Log<TState>(
            LogLevel logLevel, EventId eventId,
            TState state, Exception exception,
            Func<TState, Exception, string> formatter)
        {
            string message = formatter(state, exception);
            switch (logLevel)
            {
                case LogLevel.Debug:
                case LogLevel.Trace:
                    TraceLog.Verbose(message); break;
                case LogLevel.Information:
                    TraceLog.Info(message); break;
                case LogLevel.Warning:
                    TraceLog.Warning(message); break;
                case LogLevel.Critical:
                case LogLevel.Error:
                    TraceLog.Error(message); break;
                // LogLevel.None and any unlisted value land here and are written as Info.
                default:
                    TraceLog.Info(message); break;
            }
        }
    }
}
