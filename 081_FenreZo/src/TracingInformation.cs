using System;
using System.Diagnostics;

namespace FenreZo
{
    /// <summary>
    /// One trace entry as the syslog dispatcher sends it: the text, its time and level, and where it
    /// comes from (host, service, process, tenant, class and method).
    /// </summary>
    public class TracingInformation
    {
        public string TracingMessage { get; set; }
        public DateTime Date { get; set; }
        public TraceLevel TraceLevel { get; set; }
        public string HostName { get; set; }
        public string ServiceName { get; set; }
        public string ProcessId { get; set; }
        public int TenantId { get; set; }
        public string ClassName { get; set; }
        public string Method { get; set; }
    }
}
