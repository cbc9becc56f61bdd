/*
 * Contract for reporting syslog connection errors and successful reconnections, together with the
 * number of lost messages.
 */
using System;

namespace FenreZo.SysLogTracing
{
    public interface ISysLogEventLogger
    {
        void LogErrorEvent(Exception ex);
        void LogConnectionRetrySuccesfullEvent(int lostMessagesCount);
    }
}
