/*
 * Hands the logging framework a new TraceLogger per category, all writing to the one Trace given
 * at construction; categoryName is ignored.
 */
using Microsoft.Extensions.Logging;
using wellevex.Tracing;

namespace wellevex.Extensions.Logging
{
    public class TraceLoggerProvider : ILoggerProvider
    {
        private Trace TraceLog;
        public TraceLoggerProvider(Trace trace)
        {
            TraceLog = trace;
        }
        public ILogger CreateLogger(string categoryName)
        {
            return new TraceLogger(TraceLog);
        }
        public void Dispose()
        { }
    }
}
