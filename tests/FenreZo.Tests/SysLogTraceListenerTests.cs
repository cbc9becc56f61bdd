using System.Diagnostics;
using System.Net;
using System.Net.Sockets;
using System.Text;
using Xunit;

namespace FenreZo.Tests
{
    public class SysLogTraceListenerTests
    {
        [Fact]
        public void TraceLineArrivesAsRfc5424MessageOverUdp()
        {
            using (var server = new UdpClient(new IPEndPoint(IPAddress.Loopback, 51514)))
            {
                server.Client.ReceiveTimeout = 10000;
                var listener = new SysLogTraceListener("sysLogConfiguration");
                try
                {
                    listener.WriteLine("hello syslog");

                    var from = new IPEndPoint(IPAddress.Any, 0);
                    var text = Encoding.UTF8.GetString(server.Receive(ref from));

                    Assert.Matches("^<14>1 \\d{4}-\\d\\d-\\d\\dT\\d\\d:\\d\\d:\\d\\d\\.\\d{6}\\+00:00 - - \\S+ - "
                        + "\\[ippbx@42424 CallId=\"00000000\" TenantId=\"00000000\" FunctionName=\".\" ThisPointer=\"00000000\"\\] \uFEFFhello syslog$", text);
                }
                finally
                {
                    listener.Close();
                }
            }
        }

        [Fact]
        public void TraceErrorArrivesWithErrorSeverity()
        {
            using (var server = new UdpClient(new IPEndPoint(IPAddress.Loopback, 51514)))
            {
                server.Client.ReceiveTimeout = 10000;
                var listener = new SysLogTraceListener("sysLogConfiguration");
                Trace.Listeners.Add(listener);
                try
                {
                    Trace.TraceError("disk full");

                    var from = new IPEndPoint(IPAddress.Any, 0);
                    var text = Encoding.UTF8.GetString(server.Receive(ref from));

                    Assert.StartsWith("<11>1 ", text);
                    Assert.EndsWith("\uFEFFdisk full", text);
                }
                finally
                {
                    Trace.Listeners.Remove(listener);
                    listener.Close();
                }
            }
        }

        [Fact]
        public void UnreachableTcpServerNeverReachesTheCaller()
        {
            var unused = new TcpListener(IPAddress.Loopback, 0);
            unused.Start();
            var port = ((IPEndPoint)unused.LocalEndpoint).Port;
            unused.Stop();

            var listener = new SysLogTraceListener(new SysLogConfiguration { ServerName = "127.0.0.1", ComunicationProtocol = "TCP", Port = port, ReconnectInterval = 30 });
            listener.WriteLine("lost");

            Assert.False(listener.TraceThreadEnabled);
            listener.Close();
        }
    }
}
