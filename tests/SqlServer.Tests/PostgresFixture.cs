using System;
using System.Data.SqlClient;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using SqlServerStandIn;

namespace SqlServer.Tests
{
    /// <summary>
    /// A PostgreSQL for the tests (the one in SQLSERVER_STANDIN_PG, else a private one made with initdb on a free
    /// loopback port, run as the postgres user when the tests run as root) and the stand-in in front of it.
    /// </summary>
    public sealed class PostgresFixture : IDisposable
    {
        readonly string dir, pgCtl, asUser, db = "StandInTests" + Process.GetCurrentProcess().Id;
        readonly TdsServer server;
        public string ConnectionString { get; }

        public PostgresFixture()
        {
            var pg = Environment.GetEnvironmentVariable("SQLSERVER_STANDIN_PG");
            if (string.IsNullOrEmpty(pg))
            {
                var bin = new[] { "/usr/lib/postgresql" }.Where(Directory.Exists).SelectMany(Directory.GetDirectories)
                    .OrderByDescending(d => d).Select(d => Path.Combine(d, "bin")).FirstOrDefault(d => File.Exists(Path.Combine(d, "initdb")))
                    ?? throw new InvalidOperationException("PostgreSQL (initdb) not found; install it or set SQLSERVER_STANDIN_PG.");
                pgCtl = Path.Combine(bin, "pg_ctl");
                dir = Path.Combine(Path.GetTempPath(), "sqlstandin-" + Guid.NewGuid().ToString("N"));
                Directory.CreateDirectory(dir);
                if (Environment.UserName == "root") { asUser = "postgres"; Run("chown", "postgres " + dir, null); }
                int port = FreePort();
                Run(Path.Combine(bin, "initdb"), "-D " + dir + "/data -U postgres -A trust --no-sync", asUser);
                Run(pgCtl, "-D " + dir + "/data -w -l " + dir + "/log -o \"-p " + port + " -h 127.0.0.1 -k " + dir + " -F\" start", asUser);
                pg = "Host=127.0.0.1;Port=" + port + ";Username=postgres";
            }
            server = new TdsServer(0, pg);
            server.Start();
            Master("IF DB_ID('" + db + "') IS NOT NULL DROP DATABASE [" + db + "]; CREATE DATABASE [" + db + "]");
            ConnectionString = Sql(db);
        }

        void Master(string sql) { using (var c = new SqlConnection(Sql("master"))) { c.Open(); new SqlCommand(sql, c).ExecuteNonQuery(); } }

        string Sql(string db) => "Data Source=127.0.0.1," + server.Port + ";Initial Catalog=" + db + ";User ID=sa;Password=unused";

        static int FreePort() { var l = new TcpListener(IPAddress.Loopback, 0); l.Start(); int p = ((IPEndPoint)l.LocalEndpoint).Port; l.Stop(); return p; }

        static void Run(string exe, string args, string user)
        {
            var psi = user == null ? new ProcessStartInfo(exe, args) : new ProcessStartInfo("runuser", "-u " + user + " -- " + exe + " " + args);
            psi.UseShellExecute = false; psi.RedirectStandardOutput = psi.RedirectStandardError = true;
            using (var p = Process.Start(psi))
            {
                var err = p.StandardError.ReadToEndAsync(); p.StandardOutput.ReadToEnd(); p.WaitForExit();
                if (p.ExitCode != 0) throw new InvalidOperationException(exe + " failed: " + err.Result);
            }
        }

        public void Dispose()
        {
            SqlConnection.ClearAllPools();
            Master("DROP DATABASE [" + db + "]");
            server.Stop();
            if (dir == null) return;
            try { Run(pgCtl, "-D " + dir + "/data -m immediate stop", asUser); } catch (InvalidOperationException) { }
            try { Directory.Delete(dir, true); } catch (IOException) { }
        }
    }
}
