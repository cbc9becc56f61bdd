using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;

namespace wellevexTickets.Tests
{
    /// <summary>
    /// A private PostgreSQL on loopback for the ticket DB: initdb into a temp folder, pg_ctl on a free port.
    /// PostgreSQL refuses to run as root, so as root it runs as the postgres user (runuser).
    /// </summary>
    public sealed class PostgresServer : IDisposable
    {
        private readonly string bin;
        private readonly string dir;
        public int Port { get; }
        public string ConnectionString => $"Host=127.0.0.1;Port={Port};Username=postgres;Database=tickets;Pooling=false";

        public PostgresServer()
        {
            bin = Directory.GetDirectories("/usr/lib/postgresql").OrderBy(d => int.TryParse(Path.GetFileName(d), out int v) ? v : 0).Last() + "/bin";
            dir = Path.Combine(Path.GetTempPath(), "tickets-pg-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            Run("/bin/chmod", "777 " + dir);
            var probe = new TcpListener(IPAddress.Loopback, 0);
            probe.Start();
            Port = ((IPEndPoint)probe.LocalEndpoint).Port;
            probe.Stop();
            Pg("initdb", $"-D {dir}/data -U postgres -A trust -N");
            Pg("pg_ctl", $"-D {dir}/data -l {dir}/log -w -o \"-p {Port} -k {dir} -c listen_addresses=127.0.0.1\" start");
        }

        private void Pg(string tool, string args)
        {
            if (Environment.UserName == "root")
                Run("/sbin/runuser", $"-u postgres -- {bin}/{tool} {args}");
            else
                Run($"{bin}/{tool}", args);
        }

        private static void Run(string file, string args)
        {
            var psi = new ProcessStartInfo(file, args) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            using (var p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd() + p.StandardError.ReadToEnd();
                p.WaitForExit();
                if (p.ExitCode != 0) throw new InvalidOperationException($"{file} {args} failed: {output}");
            }
        }

        public void Dispose()
        {
            try { Pg("pg_ctl", $"-D {dir}/data -m immediate -w stop"); } catch { }
            try { Directory.Delete(dir, true); } catch { }
        }
    }
}
