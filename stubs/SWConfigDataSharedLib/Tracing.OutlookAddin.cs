// Stands in for SWConfigDataSharedLib.Tracing.STraceInfo: the members the Outlook add-in (016) calls (info, verbose and exception lines).
using System;
using System.Diagnostics;

namespace SWConfigDataSharedLib.Tracing
{
    public partial class STraceInfo
    {
        /// <summary>fShowDebugMessage: also shows each line in a message box; the stand-in writes the trace only.</summary>
        public STraceInfo(TraceSwitch traceSwitch, Type classType, bool fShowDebugMessage) : this(traceSwitch, classType)
        {
        }

        public void TraceInfo(string line) => Write(TraceLevel.Info, null, line, null);

        public void TraceInfo(string method, string line, params object[] args) => Write(TraceLevel.Info, method, line ?? string.Empty, args);

        public void TraceVerbose(string line) => Write(TraceLevel.Verbose, null, line, null);

        public void TraceVerbose(string method, string line, params object[] args) => Write(TraceLevel.Verbose, method, line ?? string.Empty, args);

        public void TraceWarning(string line) => Write(TraceLevel.Warning, null, line, null);

        /// <summary>The exception with its stack (withStack) as an error line.</summary>
        public void TraceException(Exception e, bool withStack = false) => Write(TraceLevel.Error, null, withStack ? e.ToString() : e.GetType().Name + ": " + e.Message, null);

        /// <summary>An expected exception, as a verbose line.</summary>
        public void TraceExceptionVerbose(Exception e, bool withStack = false) => Write(TraceLevel.Verbose, null, withStack ? e.ToString() : e.GetType().Name + ": " + e.Message, null);
    }
}
