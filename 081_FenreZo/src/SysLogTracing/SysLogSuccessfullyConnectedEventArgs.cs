/*
 * Event data for SysLogTracerEvents.SuccesfullConnectionRetry, carrying the count of trace
 * messages dropped that was passed to RaiseSuccesfullConnectionRetryEvent.
 */
using System;

namespace FenreZo.SysLogTracing
{
    public class SysLogSuccessfullyConnectedEventArgs : EventArgs
    {
        #region Constructor

        public SysLogSuccessfullyConnectedEventArgs(int droppedMessagesCount)
        {
            DroppedMessagesCount = droppedMessagesCount;
        }

        #endregion

        #region Public Properties

        public int DroppedMessagesCount { get; private set; }

        #endregion
    }
}
