/*
 * Supplies a syslog sender; SysLogMessageDispatcher treats a null result as a failed connection
 * and retries later.
 */
using SyslogNet.Client.Transport;

namespace FenreZo.SysLogTracing
{
    public interface ISysLogMessageSenderFactory
    {
        ISyslogMessageSender GetSender();
    }
}
