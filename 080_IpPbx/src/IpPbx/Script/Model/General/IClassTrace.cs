/*
 * Tracing contract in which each level method takes the calling method's name, a message line and
 * any extra arguments; TraceException takes an exception and a TraceStack flag instead.
 */
using System;

namespace IpPbx.Script.Model.General
{
    public interface IClassTrace
    {
        void Trace(string method, string line, params object[] args);

        void TraceError(string method, string line, params object[] args);

        void TraceWarning(string method, string line, params object[] args);

        void TraceInfo(string method, string line, params object[] args);

        void TraceVerbose(string method, string line, params object[] args);

        void TraceException(Exception ex, bool TraceStack);
    }
}
