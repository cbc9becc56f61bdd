/*
 * Extends StreamWriter so that, while the trace thread is enabled, Write, WriteLine and Close only
 * enqueue FileIoAction objects, and a dedicated worker thread does the real I/O by calling back
 * into the Base* methods; when the thread is disabled every call goes straight to the base writer.
 * Flush is deferred: FileIoAction.Enqueue adds it to the queue from a 500 ms timer, and at most
 * one flush is pending at a time. Callers and the worker share the queue and the AutoResetEvent.
 * The worker drains the queue, flushes, then waits for the next signal. Size starts at the file's
 * length and grows by each string's length, plus 2 per WriteLine, when the call is made.
 */
using System;
using System.Collections.Concurrent;
using System.Diagnostics;
using System.IO;
using System.Text;
using System.Threading;

namespace FenreZo
{
    public class NonBlockingStreamWriter : StreamWriter
    {
        /// <summary>
        /// Once the queue holds more than 300 actions, Write and WriteLine drop their string and
        /// count it in SkippedActionCount; the check is count &gt; 300, so up to 301 can be queued.
        /// Flush and Close actions skip this check.
        /// </summary>
        const int MaxActionCount = 300;
        /// <summary>
        /// Shared by all instances; Interlocked.Increment in the constructor gives each writer a
        /// distinct Id, starting at 1.
        /// </summary>
        private static long _lastFileId;
        /// <summary>
        /// Created when the trace thread is first enabled. The worker sets it to null when it ends
        /// while the thread is disabled.
        /// </summary>
        private ConcurrentQueue<FileIoAction> _queue;
        private readonly AutoResetEvent _waitEvent;
        private readonly long _id;
        /// <summary>
        /// Set when the thread is disabled, by Abort and by BaseClose; the worker tests it before
        /// each dequeue and at the end of each loop.
        /// </summary>
        private bool _stop;
        private readonly FileInfo _fileInfo;
        private long _size;
        private int _skippedActionCount;
        /// <summary>
        /// Stays true from the moment a flush is scheduled until the worker runs it in BaseFlush,
        /// so repeated Flush calls in that span schedule only one.
        /// </summary>
        private bool _flushEnqueued;
        private bool _traceThreadEnabled;
        private Thread _thread;
        public event OnIoError OnIoError;

        /// <summary>
        /// The base StreamWriter opens the file first, and _size is seeded from the existing file's
        /// length. Setting TraceThreadEnabled through the property, not the field, is what starts
        /// the worker when true; when false nothing changes, and the banner line is written
        /// synchronously.
        /// </summary>
        public NonBlockingStreamWriter(string path, bool append, Encoding encoding, bool traceThreadEnabled,
                                       OnIoError errorHandler)
            : base(path, append, encoding)
        {
            OnIoError += errorHandler;
            _fileInfo = new FileInfo(path);
            if (_fileInfo.Exists)
            {
                _size = _fileInfo.Length;
            }
            _flushEnqueued = false;
            _stop = false;
            // Id is assigned before TraceThreadEnabled is set because the worker thread's name is
            // built from it.
            _id = Interlocked.Increment(ref _lastFileId);
            _waitEvent = new AutoResetEvent(false);
            TraceThreadEnabled = traceThreadEnabled;
            if (!traceThreadEnabled)
            {
                WriteLine("################## Trace Thread Disabled #######################");
            }   
        }

        public bool TraceThreadEnabled
        {
            get { return _traceThreadEnabled; }
            set
            {
                // Only a change of value acts, so enabling twice never starts a second worker.
                if (_traceThreadEnabled != value)
                {
                    _traceThreadEnabled = value;
                    if (_traceThreadEnabled)
                    {
                        _stop = false;
                        // An existing queue is reused rather than replaced, so actions already in
                        // it are not lost.
                        if (_queue == null)
                        {
                            _queue = new ConcurrentQueue<FileIoAction>();
                        }
                        var thread = new Thread(worker) { Name = "Trace." + _id };
                        _thread = thread;
                        thread.Start();
                        // Written after _traceThreadEnabled became true, so this banner goes
                        // through the queue like any other line.
                        WriteLine("################## Trace Thread Started #######################");
                    }
                    else
                    {
                        // The worker sees _stop, runs the actions still queued and ends; it is
                        // awaited before writes go straight to the base writer.
                        _stop = true;
                        _waitEvent.Set();
                        // The join is skipped when the worker itself disables the thread, for
                        // example from an OnIoError handler, because a thread cannot wait for its
                        // own end.
                        if (_thread != Thread.CurrentThread)
                        {
                            _thread.Join();
                        }
                        WriteLine("################## Trace Thread Stopped #######################");
                    }
                }
            }
        }

        public long Id
        {
            get { return _id; }
        }

        public long Size
        {
            get { return _size; }
        }

        public FileInfo FileInfo
        {
            get { return _fileInfo; }
        }

        public int ActionCount
        {
            get { return _queue.Count; }
        }

        public int SkippedActionCount
        {
            get { return _skippedActionCount; }
        }

        /// <summary>
        /// Sets only _stop. The worker leaves its loop at the next check, and because
        /// TraceThreadEnabled stays true the queued actions are left in the queue instead of being
        /// run.
        /// </summary>
        public void Abort()
        {
            _stop = true;
        }

        /// <summary>
        /// Each pass runs the queued actions in order and reports every failure through OnIoError
        /// instead of stopping. It then flushes the base writer and waits for a signal. The outer
        /// catch keeps an unexpected exception from ending the thread.
        /// </summary>
        private void worker()
        {
            do
            {
                try
                {
                    // Cleared before draining, so a signal arriving after the drain still wakes
                    // the wait below.
                    _waitEvent.Reset();
                    FileIoAction ioAction;
                    // _stop is checked before the dequeue, so no action is taken out and then
                    // dropped.
                    while (!_stop && _queue.TryDequeue(out ioAction))
                    {
                        try
                        {
                            ioAction.ProcessAction();
                        }
                        catch (Exception ex)
                        {
                            if (OnIoError != null)
                            {
                                OnIoError(this, new IoErrorEventArgs(Id, ex));
                            }
                        }
                    }
                    try
                    {
                        base.Flush();
                    }
                    catch (Exception ex)
                    {
                        if (OnIoError != null)
                        {
                            OnIoError(this, new IoErrorEventArgs(Id, ex));
                        }
                    }
                    if (!_stop)
                    {
                        // Waits at most 100000 ms. Write, WriteLine, Close, the flush timer and
                        // disabling the thread all Set the event to wake the worker sooner.
                        _waitEvent.WaitOne(100000, false);
                    }
                }
                catch (Exception)
                {
                }
            } while (!_stop);
            // Actions still queued are run and the queue is dropped only if the thread is still
            // disabled. If it was turned on again in the meantime, the queue stays for the new worker.
            if (!_traceThreadEnabled)
            {
                FileIoAction pending;
                while (_queue.TryDequeue(out pending))
                {
                    try
                    {
                        pending.ProcessAction();
                    }
                    catch (Exception ex)
                    {
                        try
                        {
                            if (OnIoError != null)
                            {
                                OnIoError(this, new IoErrorEventArgs(Id, ex));
                            }
                        }
                        catch (Exception)
                        {
                        }
                    }
                }
                // With the queue dropped, the next enable creates a fresh one.
                _queue = null;
            }

            // A final flush so output from the actions just run reaches the file; it throws and is
            // ignored if a Close action already closed the writer.
            try
            {
                base.Flush();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Called only by a Flush action on the worker. Clearing the flag before flushing lets any
        /// later Flush call schedule a new one.
        /// </summary>
        internal void BaseFlush()
        {
            _flushEnqueued = false;
            base.Flush();
        }

        public override void Flush()
        {
            if (!_traceThreadEnabled)
            {
                base.Flush();
                return;
            }
            // Flush returns at once. The real flush happens on the worker no sooner than 500 ms
            // later.
            if (!_flushEnqueued)
            {
                _flushEnqueued = true;
                var fileAction = new FileIoAction(this, IoActionType.Flush);
                fileAction.Enqueue(_queue, _waitEvent);
            }
        }

        internal void BaseWrite(string value)
        {
            base.Write(value);
        }

        public override void Write(string value)
        {
            if (!_traceThreadEnabled)
            {
                base.Write(value);
                // Counts characters, with null as zero, and only after the base write returned.
                Interlocked.Add(ref _size, value == null ? 0 : value.Length);
                return;
            }
            // Over the limit the string is discarded and Size is not increased.
            if (_queue.Count > MaxActionCount)
            {
                Interlocked.Increment(ref _skippedActionCount);
                return;
            }
            _queue.Enqueue(new FileIoAction(this, IoActionType.Write, value));
            Interlocked.Add(ref _size, value == null ? 0 : value.Length);
            _waitEvent.Set();
        }

        internal void BaseWriteLine(string value)
        {
            base.WriteLine(value);
        }

        public override void WriteLine(string value)
        {
            if (!_traceThreadEnabled)
            {
                base.WriteLine(value);
                // The +2 counts the line terminator as two characters.
                Interlocked.Add(ref _size, (value == null ? 0 : value.Length) + 2);
                return;
            }
            if (_queue.Count > MaxActionCount)
            {
                Interlocked.Increment(ref _skippedActionCount);
                return;
            }
            _queue.Enqueue(new FileIoAction(this, IoActionType.WriteLine, value));
            _waitEvent.Set();
            Interlocked.Add(ref _size, (value == null ? 0 : value.Length) + 2);
        }

        /// <summary>
        /// Runs on the worker. Setting _stop ends the worker loop, so actions queued after the
        /// Close are not run by that loop.
        /// </summary>
        internal void BaseClose()
        {
            _stop = true;
            base.Close();
            
        }

        /// <summary>
        /// With the thread on, Close only queues the action and returns before the file is actually
        /// closed. The Close action is not subject to MaxActionCount.
        /// </summary>
        public override void Close()
        {
            if (!_traceThreadEnabled)
            {
                base.Close();
                return;
            }
            _queue.Enqueue(new FileIoAction(this, IoActionType.Close));
            _waitEvent.Set();
        }
    }
}
