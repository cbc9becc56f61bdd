/*
 * ClassTraceImpl implements IClassTrace by forwarding every tracing call to one STraceInfo built
 * in the constructor. The constructor names the TraceSwitch after the source and gives the
 * requested level as its default value. It then sets Level directly, so the passed level takes
 * effect even if configuration supplies a different setting for that switch. Every method is
 * virtual, so a subclass can intercept or add to any trace call.
 */
using System;
using System.Diagnostics;
using IpPbx.Script.Model.General;
using SWConfigDataSharedLib.Tracing;

namespace IpPbxScriptHandling
{
    internal class ClassTraceImpl : IClassTrace
    {
        /// <summary>
        /// Built once in the constructor and used by every trace method.
        /// </summary>
        private STraceInfo _traceInfo;

        public ClassTraceImpl(string source, Type classType, TraceLevel level)
        {
            STraceInfo h = new STraceInfo(new TraceSwitch(source, source, level.ToString()), classType, true, 0);
            this._traceInfo = h;
            h.TraceSwitch.Level = level;
        }

        /// <summary>
        /// Passes the method name, the line and the arguments through unchanged to the STraceInfo.
        /// </summary>
        public virtual void Trace(string method, string line, params object[] args)
        {
            this._traceInfo.Trace(method, line, args);
        }

        public virtual void TraceError(string method, string line, params object[] args)
        {
            this._traceInfo.TraceError(method, line, args);
        }

        public virtual void TraceWarning(string method, string line, params object[] args)
        {
            this._traceInfo.TraceWarning(method, line, args);
        }

        public virtual void TraceInfo(string method, string line, params object[] args)
        {
            this._traceInfo.TraceInfo(method, line, args);
        }

        public virtual void TraceVerbose(string method, string line, params object[] args)
        {
            this._traceInfo.TraceVerbose(method, line, args);
        }

        public virtual void TraceException(Exception ex, bool bTraceStack)
        {
            this._traceInfo.TraceException(ex, bTraceStack);
        }
    }
} // !namespace IpPbxScriptHandling
