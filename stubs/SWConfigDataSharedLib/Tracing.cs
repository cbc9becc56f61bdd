// Stands in for SWConfigDataSharedLib.Tracing.STraceInfo: a class's trace writer, filtered by a TraceSwitch, written to System.Diagnostics.Trace.
using System;
using System.Diagnostics;

namespace SWConfigDataSharedLib.Tracing
{
    public partial class STraceInfo
    {
        private readonly Type classType;

        public STraceInfo(TraceSwitch traceSwitch, Type classType)
        {
            TraceSwitch = traceSwitch;
            this.classType = classType;
        }

        public TraceSwitch TraceSwitch { get; }

        public void Trace(string line) => Write(TraceLevel.Info, null, line, null);

        public void Trace(string method, string line, params object[] args) => Write(TraceLevel.Info, method, line, args);

        public void TraceWarning(string method, string line, params object[] args) => Write(TraceLevel.Warning, method, line, args);

        public void TraceError(string line) => Write(TraceLevel.Error, null, line, null);

        public void TraceError(string method, string line, params object[] args) => Write(TraceLevel.Error, method, line, args);

        // "<level> <Class>.<method>: <line>", with the line filled from args when there are any.
        private void Write(TraceLevel level, string method, string line, object[] args)
        {
            if (TraceSwitch.Level < level) return;
            var text = args != null && args.Length > 0 ? string.Format(line, args) : line;
            var source = method == null ? classType.Name : classType.Name + "." + method;
            System.Diagnostics.Trace.WriteLine(level + " " + source + ": " + text);
        }
    }
}
