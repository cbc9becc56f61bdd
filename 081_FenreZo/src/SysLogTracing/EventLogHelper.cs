/*
 * Writes diagnostic messages to the Windows event log under the name Tracing, only when
 * EventLog.Exists finds a log by that name. Any error is swallowed, so this logging never throws
 * into the tracing code.
 */
using System.Diagnostics;

namespace FenreZo.SysLogTracing
{
    internal class EventLogHelper
    {
        private const string EventLogSourceName = "Tracing";

        public static void WriteToEventLog(string message)
        {
            WriteToEventLog(message, EventLogEntryType.Information);
        }

        public static void WriteToEventLog(string message, EventLogEntryType entryType)
        {
            try
            {
                if(EventLog.Exists(EventLogSourceName))
                    EventLog.WriteEntry(EventLogSourceName, message, entryType);
            }
            catch
            {
            }
        }
    }
}
