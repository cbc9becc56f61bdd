using System;
using System.Diagnostics;

namespace FenreZo
{
    /// <summary>
    /// Base of the trace listeners: every Write, WriteLine, TraceEvent and TraceData call reaches the
    /// listener once, as Write or WriteLine with its category, message and data object. TraceEvent and
    /// TraceData hand their event type on as the level of a TracingInformation (a given one as it is).
    /// </summary>
    public abstract class TraceListenerBase : TraceListener
    {
        public virtual bool TraceThreadEnabled { get; set; }

        protected abstract void Write(string category, string message, object data);

        protected abstract void WriteLine(string category, string message, object data);

        public override void Write(string message) => Write(null, message, null);

        public override void Write(object o) => Write(null, o?.ToString(), o);

        public override void Write(string message, string category) => Write(category, message, null);

        public override void Write(object o, string category) => Write(category, o?.ToString(), o);

        public override void WriteLine(string message) => WriteLine(null, message, null);

        public override void WriteLine(object o) => WriteLine(null, o?.ToString(), o);

        public override void WriteLine(string message, string category) => WriteLine(category, message, null);

        public override void WriteLine(object o, string category) => WriteLine(category, o?.ToString(), o);

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string message)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, message, null, null, null))
                WriteLine(source, message, Entry(eventType, message));
        }

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string format, params object[] args)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, format, args, null, null))
            {
                var message = args != null && args.Length > 0 ? string.Format(format, args) : format;
                WriteLine(source, message, Entry(eventType, message));
            }
        }

        public override void TraceData(TraceEventCache eventCache, string source, TraceEventType eventType, int id, object data)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, null, null, data, null))
                WriteLine(source, data?.ToString(), data as TracingInformation ?? Entry(eventType, data?.ToString()));
        }

        private static TracingInformation Entry(TraceEventType eventType, string message)
        {
            return new TracingInformation
            {
                TracingMessage = message,
                Date = DateTime.UtcNow,
                ProcessId = Process.GetCurrentProcess().ProcessName,
                TraceLevel = eventType <= TraceEventType.Error ? TraceLevel.Error : eventType == TraceEventType.Warning ? TraceLevel.Warning
                    : eventType == TraceEventType.Verbose ? TraceLevel.Verbose : TraceLevel.Info,
            };
        }
    }
}
