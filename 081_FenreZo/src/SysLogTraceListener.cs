/*
 * Trace listener that turns each trace call into a TracingInformation and hands it to a
 * SysLogMessageDispatcher, which queues syslog messages for its own worker thread. The dispatcher
 * is built from a SysLogConfiguration, either looked up by section name or passed in directly. If
 * no configuration is found or construction throws, the listener has no dispatcher and ignores
 * every write. Failures are written to the Windows event log instead of being thrown back to the
 * tracing caller.
 */
using System;
using System.Configuration;
using System.Diagnostics;
using FenreZo.SysLogTracing;
using SyslogNet.Client;

namespace FenreZo
{
    public class SysLogTraceListener : TraceListenerBase
    {
        /// <summary>
        /// Null when no configuration was found or construction failed, so every member checks it
        /// before use.
        /// </summary>
        private readonly SysLogMessageDispatcher messageDispatcher;
        private readonly string processName;

        /// <summary>
        /// initializationData is used as the name of a configuration section.
        /// </summary>
        public SysLogTraceListener( string initializationData )
        {
            try
            {
                // The as cast yields null both when the section is missing and when it has another
                // type, and both cases take the no-configuration branch.
                var syslogConfiguration = ConfigurationManager.GetSection(initializationData) as SysLogConfiguration;
                if (syslogConfiguration != null)
                {
                    this.messageDispatcher = new SysLogMessageDispatcher(
                        new SysLogMessageSenderFactory(syslogConfiguration),
                        syslogConfiguration.ReconnectInterval);
                }
                else
                {
                    EventLogHelper.WriteToEventLog("SyslogTraceListener - no syslog configuration found");
                }
                // Set in both constructors, so messages built from plain strings carry the
                // process id.
                this.processName = Process.GetCurrentProcess().ProcessName;
            }
            catch ( Exception ex )
            {
                // If the dispatcher constructor throws, processName stays unset in this
                // constructor, because its assignment comes afterwards.
                string exceptionMessage = string.Format("Failed to create SyslogTraceListener: {0}", ex.Message + "\n" + ex.StackTrace);
                EventLogHelper.WriteToEventLog(exceptionMessage, EventLogEntryType.Warning);
            }
        }

        public SysLogTraceListener(SysLogConfiguration logConfiguration)
        {
            try
            {
                // Assigned first here, so it is set even when the dispatcher's construction fails.
                this.processName = Process.GetCurrentProcess().ProcessName;
                if (logConfiguration != null)
                {
                    this.messageDispatcher = new SysLogMessageDispatcher(
                        new SysLogMessageSenderFactory(logConfiguration),
                        logConfiguration.ReconnectInterval);
                }
                else
                {
                    EventLogHelper.WriteToEventLog("SyslogTraceListener - no syslog configuration found");
                }
            }
            catch (Exception ex)
            {
                string exceptionMessage = string.Format("Failed to create SyslogTraceListener: {0}", ex.Message + "\n" + ex.StackTrace);
                EventLogHelper.WriteToEventLog(exceptionMessage, EventLogEntryType.Warning);
            }
        }

        /// <summary>
        /// True only while the dispatcher has a worker thread. Setting true does nothing; setting
        /// false asks the dispatcher to stop, and its thread ends once it sees the stop flag.
        /// </summary>
        public override bool TraceThreadEnabled
        {
            get { return this.messageDispatcher != null && this.messageDispatcher.TraceThreadEnabled; }
            set
            {
                if (this.messageDispatcher != null && !value)
                {
                    this.messageDispatcher.StopTraceThread();
                }
            }
        }

        /// <summary>
        /// category is ignored. Data that is already a TracingInformation is sent as it is;
        /// otherwise one is built from the message with the current UTC time and the process name.
        /// </summary>
        protected override void Write( string category, string message, object data )
        {
            try
            {
                if( this.messageDispatcher != null )
                {
                    var tracingInformation = data as TracingInformation;
                    if( tracingInformation == null )
                    {
                        tracingInformation = new TracingInformation()
                        {
                            TracingMessage = message,
                            Date = DateTime.UtcNow,
                            ProcessId = this.processName
                        };
                    }
                    this.messageDispatcher.SendMessage( tracingInformation );
                }
            }
            catch ( Exception ex )
            {
                var exceptionMessage = string.Format("SyslogTraceListener.Write failed: {0}", ex.Message + "\n" + ex.StackTrace);
                EventLogHelper.WriteToEventLog(exceptionMessage, EventLogEntryType.Warning);
            }
        }

        /// <summary>
        /// Same as Write: no line terminator is added, because each call becomes one syslog
        /// message.
        /// </summary>
        protected override void WriteLine( string category, string message, object data )
        {
            try
            {
                if (this.messageDispatcher != null)
                {
                    var tracingInformation = data as TracingInformation;
                    if (tracingInformation == null)
                    {
                        tracingInformation = new TracingInformation()
                        {
                            TracingMessage = message,
                            Date = DateTime.UtcNow,
                            ProcessId = this.processName
                        };
                    }
                    this.messageDispatcher.SendMessage( tracingInformation );
                }
            }
            catch ( Exception ex )
            {
                var exceptionMessage = string.Format("SyslogTraceListener.Write failed: {0}", ex.Message + "\n" + ex.StackTrace);
                EventLogHelper.WriteToEventLog(exceptionMessage, EventLogEntryType.Warning);
            }
        }

        /// <summary>
        /// base.Close runs before the dispatcher is disposed, so an exception from base.Close skips
        /// the dispose; either failure is only logged.
        /// </summary>
        public override void Close()
        {
            try 
            {
                base.Close();
                if (this.messageDispatcher != null)
                    this.messageDispatcher.Dispose();                
            }   
            catch (Exception ex)
            {
                var exceptionMessage = string.Format("SyslogTraceListener.Close failed: {0}\n{1}", ex.Message, ex.StackTrace);
                EventLogHelper.WriteToEventLog(exceptionMessage, EventLogEntryType.Warning);
            }
        }
        
        /// <summary>
        /// Disposes the dispatcher as Close does. A second SysLogMessageDispatcher.Dispose finds
        /// sender and timer already cleared by the first.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            try
            {
                EventLogHelper.WriteToEventLog("SyslogTraceListener.Disposing", EventLogEntryType.Information);
                if (this.messageDispatcher != null)
                    this.messageDispatcher.Dispose();
                base.Dispose(disposing);
            }
            catch (Exception ex)
            {
                var exceptionMessage = string.Format("SyslogTraceListener.Dispose failed: {0}", ex.Message + "\n" + ex.StackTrace);
                EventLogHelper.WriteToEventLog(exceptionMessage, EventLogEntryType.Warning);
            }
        }
    }
}
