/*
 * Runs a delegate on a new STA thread, which WPF windows need, and blocks the caller until it
 * finishes. An exception thrown inside is captured and rethrown on the calling thread with its
 * original stack trace.
 */
using System;
using System.Runtime.ExceptionServices;
using System.Threading;

namespace NorvoLor
{
    internal static class UIThreadHelper
    {
        public static TResult RunInUIThread<TResult>(Func<TResult> func)
        {
            TResult result = default(TResult);
            ExceptionDispatchInfo error = null;
            var thread = new Thread(() =>
            {
                try { result = func(); }
                catch (Exception ex) { error = ExceptionDispatchInfo.Capture(ex); }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            thread.Join();
            // Throwing here is the only way an exception from func reaches the caller; otherwise
            // the result is returned.
            if (error != null) error.Throw();

            return result;
        }
    }
}
