using System.Diagnostics;

namespace FenreZo
{
    /// <summary>
    /// Base of the trace listeners: every Write, WriteLine, TraceEvent and TraceData call reaches the
    /// listener once, as Write or WriteLine with its category, message and data object.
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
                WriteLine(source, message, null);
        }

        public override void TraceEvent(TraceEventCache eventCache, string source, TraceEventType eventType, int id, string format, params object[] args)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, format, args, null, null))
                WriteLine(source, args != null && args.Length > 0 ? string.Format(format, args) : format, null);
        }

        public override void TraceData(TraceEventCache eventCache, string source, TraceEventType eventType, int id, object data)
        {
            if (Filter == null || Filter.ShouldTrace(eventCache, source, eventType, id, null, null, data, null))
                WriteLine(source, data?.ToString(), data);
        }
    }
}
