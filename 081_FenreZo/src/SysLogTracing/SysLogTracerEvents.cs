/*
 * Static events that SysLogEventLogger raises for connection errors and for successful
 * reconnections; the sender argument is always null.
 */
using System;

namespace FenreZo.SysLogTracing
{
    public static class SysLogTracerEvents
    {
        #region Events

        /// <summary>
        /// Initialised with an empty delegate, so raising it needs no null check even when nothing
        /// has subscribed.
        /// </summary>
        public static event EventHandler<SysLogConnectionErrorEventArgs> ErrorInConnection = delegate { };

        public static event EventHandler<SysLogSuccessfullyConnectedEventArgs> SuccesfullConnectionRetry = delegate { };

        #endregion

        #region Event raising

        /// <summary>
        /// Handlers run on the raising thread, and an exception thrown by one of them propagates to
        /// the caller.
        /// </summary>
        internal static void RaiseErrorInConnectionEvent(string errorMessage)
        {
            ErrorInConnection(null, new SysLogConnectionErrorEventArgs(errorMessage));
        }

        internal static void RaiseSuccesfullConnectionRetryEvent(int droppedMessagesCount)
        {
            SuccesfullConnectionRetry( null, new SysLogSuccessfullyConnectedEventArgs(droppedMessagesCount) );
        }

        #endregion
    }
}
