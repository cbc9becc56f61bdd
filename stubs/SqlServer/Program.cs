// Stands in for SQL Server: a TDS listener on loopback that hands each connection to a Session.
using System;
using System.Net;
using System.Net.Sockets;
using System.Threading;

namespace SqlServerStandIn
{
    public class TdsServer
    {
        readonly TcpListener listener; readonly string pg, password;
        public int Port => ((IPEndPoint)listener.LocalEndpoint).Port;

        /// <summary>Listens on 127.0.0.1:port (0 picks a free port); pg is the Npgsql connection string of the PostgreSQL behind it.
        /// With a password, a SQL login is refused unless it gives that password; without one, every login is accepted.</summary>
        public TdsServer(int port, string pg, string password = null) { this.pg = pg; this.password = password; listener = new TcpListener(IPAddress.Loopback, port); }

        public void Start()
        {
            listener.Start();
            new Thread(() =>
            {
                try
                {
                    while (true)
                    {
                        var c = listener.AcceptTcpClient(); c.NoDelay = true;
                        new Thread(() => new Session(c, pg, password).Run()) { IsBackground = true }.Start();
                    }
                }
                catch (SocketException) { }
                catch (ObjectDisposedException) { }
            }) { IsBackground = true }.Start();
        }

        public void Stop() => listener.Stop();

        public static int Main(string[] args)
        {
            int port = 1433; string pg = "Host=127.0.0.1;Port=5432;Username=postgres", password = null;
            for (int i = 0; i + 1 < args.Length; i += 2)
                if (args[i] == "--port") port = int.Parse(args[i + 1]);
                else if (args[i] == "--pg") pg = args[i + 1];
                else if (args[i] == "--password") password = args[i + 1];
                else { Console.Error.WriteLine("usage: SqlServer.exe [--port 1433] [--pg \"Host=...;Port=...;Username=...;Password=...\"] [--password <SQL login password>]"); return 2; }
            var s = new TdsServer(port, pg, password); s.Start();
            Console.WriteLine("SQL Server stand-in listening on 127.0.0.1:" + s.Port + ", PostgreSQL: " + pg);
            Thread.Sleep(Timeout.Infinite);
            return 0;
        }
    }
}
