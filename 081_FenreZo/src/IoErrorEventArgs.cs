/*
 * Carries the writer's Id and the exception when a NonBlockingStreamWriter reports a failed queued
 * action or flush through its OnIoError event.
 */
using System;

namespace FenreZo
{
    public delegate void OnIoError(NonBlockingStreamWriter sender, IoErrorEventArgs args);

    public class IoErrorEventArgs : EventArgs
    {
        public IoErrorEventArgs(long id, Exception ex)
        {
            Exception = ex;
            Id = id;
        }

        public long Id { get; set; }
        public Exception Exception { get; set; }
    }
}
