/*
 * Event data for SysLogTracerEvents.ErrorInConnection; SysLogEventLogger fills ErrorMessage with
 * the exception's ToString text, which includes the stack trace.
 */
using System;

namespace FenreZo.SysLogTracing
{
    public class SysLogConnectionErrorEventArgs : EventArgs
    {
        #region Constructor

        public SysLogConnectionErrorEventArgs(string errorMessage)
        {
            ErrorMessage = errorMessage;
        }

        #endregion

        #region Public Properties

        public string ErrorMessage { get; private set; }

        #endregion
    }
}
