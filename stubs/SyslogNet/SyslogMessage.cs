// Stands in for SyslogNet.Client's message types: a syslog message with its facility, severity and structured data (RFC 5424 section 6).
using System;
using System.Collections.Generic;

namespace SyslogNet.Client
{
    // Numeric codes of RFC 5424 section 6.2.1, table 1.
    public enum Facility
    {
        UserLevelMessages = 1
    }

    // Numeric codes of RFC 5424 section 6.2.1, table 2.
    public enum Severity
    {
        Error = 3,
        Warning = 4,
        Informational = 6,
        Debug = 7
    }

    public class StructuredDataElement
    {
        public StructuredDataElement(string sdId, Dictionary<string, string> parameters)
        {
            SdId = sdId;
            Parameters = parameters ?? new Dictionary<string, string>();
        }

        public string SdId { get; }
        public Dictionary<string, string> Parameters { get; }
    }

    public class SyslogMessage
    {
        public SyslogMessage(DateTimeOffset? dateTimeOffset, Facility facility, Severity severity, string hostName,
            string appName, string procId, string msgId, string message, params StructuredDataElement[] structuredDataElements)
        {
            DateTimeOffset = dateTimeOffset;
            Facility = facility;
            Severity = severity;
            HostName = hostName;
            AppName = appName;
            ProcId = procId;
            MsgId = msgId;
            Message = message;
            StructuredDataElements = structuredDataElements ?? new StructuredDataElement[0];
        }

        public int Version => 1;
        public DateTimeOffset? DateTimeOffset { get; }
        public Facility Facility { get; }
        public Severity Severity { get; }
        public string HostName { get; }
        public string AppName { get; }
        public string ProcId { get; }
        public string MsgId { get; }
        public string Message { get; }
        public IEnumerable<StructuredDataElement> StructuredDataElements { get; }
    }
}
