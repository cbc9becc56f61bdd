using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.Diagnostics;
using System.Threading;
using SyslogNet.Client;
using SyslogNet.Client.Serialization;
using SyslogNet.Client.Transport;

namespace FenreZo.SysLogTracing
{
    /// <summary>
    /// Queues syslog messages and sends them on one worker thread. When the sender cannot be
    /// created, it retries on a timer and counts the messages lost meanwhile.
    /// </summary>
    public class SysLogMessageDispatcher : IDisposable
    {
        /// <summary>
        /// When the queue is full, the oldest messages are dropped to make room, so the newest ones
        /// are kept.
        /// </summary>
        private const int MaxMessageQueueLength = 10000;
        private readonly ISysLogMessageSenderFactory senderFactory;
        private readonly ISyslogMessageSerializer serializer;
        private ISyslogMessageSender sender;
        private Timer connectRetryTimer;
        private readonly TimeSpan connectRetryInterval;
        private int failedMessagesCount;
        private int queuedMessagesCount;
        private ConcurrentQueue<SyslogMessage> messageQueue;
        private bool stop;
        private AutoResetEvent waitEvent;
        private Thread workerThread;

        public SysLogMessageDispatcher(ISysLogMessageSenderFactory senderFactory, int reconnectInterval)
        {
            this.senderFactory = senderFactory;
            connectRetryInterval = TimeSpan.FromSeconds(reconnectInterval);
            this.serializer = GetSerializer();
            failedMessagesCount = 0;
            queuedMessagesCount = 0;
            // Creating the first sender also starts the worker thread. If that fails, the retry
            // timer starts and messages are counted as failed until a sender exists.
            InitSysLogServerSender(null);
        }

        public void SendMessage(TracingInformation tracingInformation)
        {
            if( tracingInformation == null ) throw new ArgumentNullException( "tracingInformation" );
           try
            {
                if (sender != null)
                {
                    SyslogMessage message;
                    // The count is only an approximation of the queue length, so this loop may
                    // dequeue nothing and still decrement the count.
                    while (queuedMessagesCount >= MaxMessageQueueLength)
                    {
                        messageQueue.TryDequeue(out message);
                        Interlocked.Decrement(ref queuedMessagesCount);
                    }
                    SyslogMessage sysLogMessage = CreateSysLogMessage(tracingInformation);
                    if (TraceThreadEnabled)
                    {
                        messageQueue.Enqueue(sysLogMessage);
                        Interlocked.Increment(ref queuedMessagesCount);
                        waitEvent.Set();
                    }
                }
                else
                {
                    Interlocked.Increment(ref failedMessagesCount);
                    // whenever we were unable to establish the connection that count is incremented so that, later, 
                    // we can say that we lost some x number of messages
                }
            }
                // we leave the possibility to catch any exception because we do not want to impact in any way the execution of
                // our normal flow of events. These exceptions are logged as warnings as we could not deliver this message...
            catch ( Exception ex )
            {
                // While the worker thread runs it owns the sender, so the sender is only replaced here
                // when no worker thread exists.
                bool ownsSender = !TraceThreadEnabled;
                if ( ownsSender && this.sender != null )
                {
                    this.sender.Dispose();
                }
            
                if ( ownsSender )
                {
                    this.sender = null;
                }
                string exceptionMessage = string.Format("SyslogMessageDispacther.Write failed: {0}", (ex.Message + "\n" + ex.StackTrace));
                EventLogHelper.WriteToEventLog(exceptionMessage, EventLogEntryType.Warning);
                // Resets the lost count to 1, counting only this message, rather than adding to
                // earlier losses.
                Interlocked.Exchange(ref this.failedMessagesCount, 1);
                if ( ownsSender )
                {
                    InitSysLogServerSender(null);
                }
            }
        }

        public bool TraceThreadEnabled
        {
            get { return workerThread != null; }
            set { if (!value) StopTraceThread(); }
        }

        public void DispatchViaTcp()
        {
            do
            {
                try
                {
                    SyslogMessage message;
                    // If a send fails, the message is lost and the next ones are tried with the
                    // newly created sender, or skipped while it is null.
                    while (messageQueue.TryDequeue(out message) && !stop)
                    {
                        Interlocked.Decrement(ref queuedMessagesCount);
                        try
                        {
                            if (sender != null)
                            {
                                sender.Send(message, serializer);
                            }
                        }
                        catch (Exception)
                        {
                            if (sender != null)
                            {
                                sender.Dispose();
                            }
                            sender = null;
                            Interlocked.Increment(ref this.failedMessagesCount);
                            InitSysLogServerSender(null);
                        }
                    }
                    if (!stop)
                    {
                        waitEvent.Reset();
                        if (messageQueue.IsEmpty)
                        {
                            waitEvent.WaitOne(100000, false);
                        }
                    }
                }
                catch (Exception)
                {
                }
            } while (!stop);
            try
            {
                if (sender != null)
                {
                    sender.Dispose();
                }
            }
            catch (Exception)
            {
            }
            // After stopping, the dispatcher has no queue; SendMessage then skips queuing because
            // TraceThreadEnabled is false.
            messageQueue = null;
            workerThread = null;
        }

        private void StartTraceThread()
        {
            messageQueue = new ConcurrentQueue<SyslogMessage>();
            queuedMessagesCount = 0;
            waitEvent = new AutoResetEvent(false);
            workerThread = new Thread(DispatchViaTcp);
            // Needs a non-null sender: when the factory returns null, InitSysLogServerSender starts
            // the retry timer instead of calling this.
            workerThread.Name = "SyslogTraceThread." + sender.ToString();
            workerThread.Start();
        }

        public void StopTraceThread()
        {
            stop = true;
            if (waitEvent != null)
            {
                waitEvent.Set();
            }
        }

        private void InitSysLogServerSender( object input )
        {
            try
            {
                sender = this.senderFactory.GetSender();
                if (sender == null)
                {
                    throw new InvalidOperationException("The sender factory returned no sender.");
                }
                // The thread starts once, on the first successful GetSender, and is not restarted
                // after it stops.
                if (workerThread == null)
                {
                    StartTraceThread();
                }
                if( this.connectRetryTimer != null )
                {
                    // The count is reported and reset, so each report covers only the losses since
                    // the previous one.
                    EventLogHelper.WriteToEventLog(string.Format("Lost {0} trace messages",Interlocked.Exchange(ref failedMessagesCount, 0)));
                    // if we had previously entered a "cycle of connection tries", we are now in a position to state
                    // how many messages we lost in this previous session of trying to connect. We log it to the 
                    // event log
                    this.connectRetryTimer.Dispose();
                    this.connectRetryTimer = null;
                }
            }
                // this exceptions will rise in a scenario in which the sysLog server is down. We retry creating 
                // the sender after some time 
            catch ( Exception ex )
            {
                // Only the first failure is logged and starts the timer; later failures from timer
                // callbacks stay silent and it keeps ticking.
                if ( this.connectRetryTimer == null )
                {

                    EventLogHelper.WriteToEventLog(string.Format("SyslogMessageDispacther.InitSysLogServerSender failed: {0}", ex.Message + "\n" + ex.StackTrace),
                                                   EventLogEntryType.Warning);
                    // we initiate a new attempt for a connection retry
                    Timer retryTimer = new Timer(InitSysLogServerSender, null, this.connectRetryInterval,
                                                 this.connectRetryInterval);
                    if (Interlocked.CompareExchange(ref this.connectRetryTimer, retryTimer, null) != null)
                    {
                        retryTimer.Dispose();
                    }
                }
            }
        }

        private ISyslogMessageSerializer GetSerializer()
        {  
            return new SyslogRfc5424MessageSerializer();
        }

        private SyslogMessage CreateSysLogMessage( TracingInformation tracingInformation )
        {
            var structuredDataElements = new List<StructuredDataElement>()
            {
                new StructuredDataElement("ippbx@42424", new Dictionary<string, string>()
                {
                    {"CallId", "00000000"},
                    {"TenantId", string.Format("{0:X08}", tracingInformation.TenantId)},
                    {"FunctionName", string.Format("{0}.{1}", tracingInformation.ClassName, tracingInformation.Method)},
                    {"ThisPointer", "00000000"}
                })
                {
                }
            };

            Severity messageSeverity = this.GetSeverityFrom(tracingInformation.TraceLevel);

            return new SyslogMessage(
                tracingInformation.Date,                            // dateTimeOffset
                Facility.UserLevelMessages,                         // facility
                messageSeverity,                                    // severity
                tracingInformation.HostName,                        // hostname
                tracingInformation.ServiceName,                     // appName
                tracingInformation.ProcessId,                       // processId
                String.Empty,                                       // msgId, will come with default value of NILVALUE
                tracingInformation.TracingMessage,                  // message
                structuredDataElements.ToArray());                  // structuredData
        }

        private Severity GetSeverityFrom(TraceLevel traceLevel)
        {
            switch (traceLevel)
            {
                case TraceLevel.Error:
                    return Severity.Error;
                case TraceLevel.Warning:
                    return Severity.Warning;
                case TraceLevel.Verbose:
                    return Severity.Debug;
            }

            // TraceLevel.Off and Info both map to Informational.
            return Severity.Informational;    // the default scenario, also when the traceLevel is indeed Info
        }

        public void Dispose()
        {
            try
            {
                // The worker ends its loop and disposes the sender itself, so disposing it here
                // too means it may be disposed twice.
                stop = true;
                if (waitEvent != null)
                {
                    waitEvent.Set();
                }
                if (this.connectRetryTimer != null)
                {
                    this.connectRetryTimer.Dispose();
                }
                if( this.sender != null )
                {
                    this.sender.Dispose();
                }
            }
            catch (Exception)
            {
            }
            finally
            {
                this.sender = null;
                this.connectRetryTimer = null;
            }
        }
    }
}
