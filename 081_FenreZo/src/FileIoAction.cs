using System.Collections.Concurrent;
using System.Threading;
using System.Timers;

namespace FenreZo
{
    using Timer = System.Timers.Timer;

    internal enum IoActionType
    {
        Flush,
        Close,
        Write,
        WriteLine
    }

    /// <summary>
    /// One queued file operation, bound to the writer it will run against. Instances are executed
    /// in queue order by the writer's background thread.
    /// </summary>
    internal class FileIoAction
    {
        private readonly NonBlockingStreamWriter _writer;
        private readonly IoActionType _ioActionType;
        private readonly string _message;

        internal FileIoAction(NonBlockingStreamWriter writer, IoActionType actionType, string message = null)
        {
            _writer = writer;
            _ioActionType = actionType;
            _message = message;
        }

        /// <summary>
        /// Calls the base StreamWriter members directly; going through the public overrides here
        /// would only queue the action again.
        /// </summary>
        public void ProcessAction()
        {
            switch (_ioActionType)
            {
                case IoActionType.Close:
                    _writer.BaseClose();
                    break;
                case IoActionType.Flush:
                    _writer.BaseFlush();
                    break;
                case IoActionType.Write:
                    _writer.BaseWrite(_message);
                    break;
                case IoActionType.WriteLine:
                    _writer.BaseWriteLine(_message);
                    break;
            }
        }

        /// <summary>
        /// Enqueue the action after 500 msec. This may sometimes result in duplicates and inconsistencies in the log but
        /// never in crashes and this delay avoids deadlock race conditions in the upgrade way when an event is sent by the
        /// untrace emergency thread at the same time as the Write, Flush, etc events. At some point we were so consumed by
        /// adding more synchronisation mechanisms to fix the deadlock, that we came to the control that it was more
        /// efficient to add 0.5 sec delays before the Flush, Write, etc. enqueues
        /// </summary>
        /// <param name="queue"></param>
        /// <param name="waitEvent"></param>
        public void Enqueue(ConcurrentQueue<FileIoAction> queue, AutoResetEvent waitEvent)
        {
            // AutoReset is false, so the timer fires once and adds this action a single time,
            // about half a second after the call. Actions queued directly by Write or WriteLine in
            // the meantime run before it.
            var timer = new Timer {Interval = 500, AutoReset = false};
            var localQuue = queue;
            var localWait = waitEvent;
            timer.Elapsed += (sender, e) =>
                             {
                                 // The lambda captures this action, so it stays alive until the
                                 // timer has fired.
                                 localQuue.Enqueue(this);
                                 localWait.Set();
                             };
            timer.Start();
        }
    }
}
