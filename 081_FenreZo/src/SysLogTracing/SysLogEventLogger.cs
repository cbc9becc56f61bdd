/*
 * Implements ISysLogEventLogger by forwarding each call to the static SysLogTracerEvents, so their
 * subscribers receive the error text or the lost-message count.
 */
using System;

namespace FenreZo.SysLogTracing
{
    public class SysLogEventLogger : ISysLogEventLogger
    {
        #region Public Methods

        public void LogErrorEvent(Exception ex)
        {
            SysLogTracerEvents.RaiseErrorInConnectionEvent(ex.ToString());
        }

        public void LogConnectionRetrySuccesfullEvent(int lostMessagesCount)
        {
            SysLogTracerEvents.RaiseSuccesfullConnectionRetryEvent(lostMessagesCount);
        }

        #endregion
    }
}
