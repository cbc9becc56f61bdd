/*
 * Accepts TCP connections on port 514 over IPv4 and IPv6 and hands each accepted socket to a new
 * Logger. Connect starts one background task per address family the OS supports, and each task
 * binds a non-blocking listening socket and posts a single asynchronous accept. Each accept
 * callback completes the accept, sets up and logs the client socket, starts a Logger, then
 * re-posts the accept on the same listener in its finally block, so accepting continues after a
 * failed connection. Setup and accept errors are written to the event log, and the project error
 * state is set and cleared around each caught exception.
 */
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading.Tasks;
using wellevex.Net.Listener;
using Microsoft.VisualBasic.CompilerServices;
using VellaTo;
using AlarmSystem = VellaTo.AlarmSystem;

namespace CCLogger
{
    public class LoggerListener
    {
        /// <summary>
        /// Both listeners bind this port at once; that works only because the IPv6 socket is set to
        /// IPv6-only.
        /// </summary>
        private const int PortToListen = 514;
        /// <summary>
        /// Stays null until the listener task runs; each accept callback sets it again from the
        /// callback state, which is the same socket.
        /// </summary>
        private Socket V4Listner;
        private Socket V6Listner;

        public LoggerListener()
        {
            V4Listner = null;
            V6Listner = null;
        }

        /// <summary>
        /// Returns null at once, before either listener is bound, so the caller cannot tell whether
        /// listening started; only the event log shows that. If the OS supports neither family, no
        /// listener is created.
        /// </summary>
        public object Connect()
        {
            if (Socket.OSSupportsIPv4)
                Task.Factory.StartNew(delegate
                {
                    try
                    {
                        ListnerV4();
                    }
                    catch (Exception ex)
                    {
                        // ListnerV4 already catches and logs its own errors, so this only takes
                        // what escapes it, and clears the error state again without logging.
                        ProjectData.SetProjectError(ex);
                        ProjectData.ClearProjectError();
                    }
                });

            if (Socket.OSSupportsIPv6)
                Task.Factory.StartNew(delegate
                {
                    try
                    {
                        ListnerV6();
                    }
                    catch (Exception ex2)
                    {
                        ProjectData.SetProjectError(ex2);
                        ProjectData.ClearProjectError();
                    }
                });

            return null;
        }

        private object ListnerV4()
        {
            try
            {
                V4Listner = new Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp);
                var iPEndPoint = new IPEndPoint(IPAddress.Any, PortToListen);
                V4Listner.Bind(iPEndPoint);
                // Non-blocking mode does not affect BeginAccept, which still finishes through the
                // callback.
                V4Listner.Blocking = false;
                V4Listner.Listen(Listener.BackLog);
                // The listener goes in as the async state so the callback can end the accept on
                // it. Only one accept is outstanding at a time; the callback posts the next one.
                V4Listner.BeginAccept(OnConnectionRequest, V4Listner);
                EventLogWriter.WriteEventLog("Logger Listener started, waiting for new incoming connection on IP "
                                             + iPEndPoint.Address + ":" + iPEndPoint.Port,
                    EventLogWriter.LogSources.CCLogger, AlarmSystem.EventLogType.Information);
            }
            catch (Exception ex)
            {
                // If Bind fails, for example because the port is taken, no accept is posted and
                // this family takes no connections until Connect runs again.
                ProjectData.SetProjectError(ex);
                EventLogWriter.WriteEventLog(ex.ToString(),
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Error);

                ProjectData.ClearProjectError();
            }

            return null;
        }

        private object ListnerV6()
        {
            try
            {
                // Mirrors ListnerV4, but uses the IPv6 family and the IPv6 wildcard address.
                V6Listner = new Socket(AddressFamily.InterNetworkV6, SocketType.Stream, ProtocolType.Tcp);
                // IPv6 only, as on Windows: on Linux a wildcard IPv6 socket would also take the V4 listener's port.
                V6Listner.SetSocketOption(SocketOptionLevel.IPv6, SocketOptionName.IPv6Only, true);
                var ipep = new IPEndPoint(IPAddress.IPv6Any, PortToListen);
                V6Listner.Bind(ipep);
                V6Listner.Blocking = false;
                V6Listner.Listen(Listener.BackLog);
                V6Listner.BeginAccept(OnV6ConnectionRequest, V6Listner);
                EventLogWriter.WriteEventLog("Logger Listener started, waiting for new incoming connection on IP "
                                             + ipep.Address + ":" + ipep.Port,
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Information);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                EventLogWriter.WriteEventLog(ex.ToString(),
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Error);

                ProjectData.ClearProjectError();
            }

            return null;
        }

        /// <summary>
        /// Runs on a thread-pool thread for each completed accept, so connections are served one
        /// accept at a time per family.
        /// </summary>
        private void OnConnectionRequest(IAsyncResult ar)
        {
            try
            {
                V4Listner = (Socket)ar.AsyncState;
                var socket = V4Listner.EndAccept(ar);
                // On close, the socket waits up to 10 seconds for queued data to be sent.
                socket.LingerState = new LingerOption(true, 10);
                socket.Blocking = false;
                EventLogWriter.WriteEventLog("New V4 connection from Logger detected for " + socket.RemoteEndPoint,
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Information);

                // The Logger takes over the accepted socket; this method keeps no reference to it.
                var logger = new Logger(socket);
                logger.StartMessaging(logger);
                // Written only if the Logger was created and StartMessaging returned without
                // throwing; otherwise the catch below logs the error instead.
                EventLogWriter.WriteEventLog("Logger listener waiting for new incoming V4 connection",
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Information);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                EventLogWriter.WriteEventLog(ex.ToString(),
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Error);

                ProjectData.ClearProjectError();
            }
            finally
            {
                try
                {
                    // Runs whether the connection succeeded or not, so one bad client does not
                    // stop the listener. If the listener was closed, BeginAccept throws here and
                    // the error is logged, and no further accepts are posted.
                    V4Listner?.BeginAccept(OnConnectionRequest, V4Listner);
                }
                catch (Exception ex3)
                {
                    ProjectData.SetProjectError(ex3);
                    EventLogWriter.WriteEventLog(ex3.ToString(),
                        EventLogWriter.LogSources.CCLogger,
                        AlarmSystem.EventLogType.Error);

                    ProjectData.ClearProjectError();
                }
            }
        }


        /// <summary>
        /// Same steps as OnConnectionRequest for the IPv6 listener; it re-posts its accept to
        /// itself, so the two families never share a callback.
        /// </summary>
        private void OnV6ConnectionRequest(IAsyncResult ar)
        {
            try
            {
                V6Listner = (Socket)ar.AsyncState;
                var socket = V6Listner.EndAccept(ar);
                socket.LingerState = new LingerOption(true, 10);
                socket.Blocking = false;
                EventLogWriter.WriteEventLog("New V6 connection from Logger detected for " + socket.RemoteEndPoint,
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Information);
                var logger = new Logger(socket);
                logger.StartMessaging(logger);
                EventLogWriter.WriteEventLog("Logger listener waiting for new incoming V6 connection",
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Information);
            }
            catch (Exception ex)
            {
                ProjectData.SetProjectError(ex);
                EventLogWriter.WriteEventLog(
                    ex.ToString(),
                    EventLogWriter.LogSources.CCLogger,
                    AlarmSystem.EventLogType.Error);
                ProjectData.ClearProjectError();
            }
            finally
            {
                try
                {
                    V6Listner?.BeginAccept(OnV6ConnectionRequest, V6Listner);
                }
                catch (Exception ex3)
                {
                    ProjectData.SetProjectError(ex3);
                    EventLogWriter.WriteEventLog(
                        ex3.ToString(),
                        EventLogWriter.LogSources.CCLogger,
                        AlarmSystem.EventLogType.Error);
                    ProjectData.ClearProjectError();
                }
            }
        }
    }
}
