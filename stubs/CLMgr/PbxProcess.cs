// Stands in for the PBX: the PBX as a process of its own, at which the line managers of other processes sign on (CLMgr.exe pbx).
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Linq;
    using System.Net;
    using System.Net.Sockets;
    using System.Runtime.Remoting;
    using System.Runtime.Remoting.Channels;
    using System.Runtime.Remoting.Channels.Tcp;
    using System.Runtime.Serialization.Formatters;
    using System.Threading;

    /// <summary>
    /// The PBX process's door: the PBX's part of a new line manager for a client in another process. A part whose
    /// notifications are not taken for 30 s has lost its client (its process ended): its user is signed off.
    /// </summary>
    internal sealed class PbxService : MarshalByRefObject
    {
        private readonly List<LineManager> clients = new List<LineManager>();

        public LineManager Connect()
        {
            var manager = new LineManager(null);
            lock (clients) clients.Add(manager);
            return manager;
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        public int NewCallId()
        {
            return Pbx.Run(() => Pbx.NewCallId());
        }

        /// <summary>The call-routing script's connect: the caller's line goes off hook and calls the number with the call id given.</summary>
        public void Dial(ClientLine caller, int callId, string number)
        {
            Pbx.Run(() =>
            {
                caller.DispHookOff();
                caller.BeginCall(callId, number);
                caller.DispDial(number);
            });
        }

        internal void DropGone()
        {
            LineManager[] gone;
            lock (clients)
            {
                gone = clients.Where(m => DateTime.Now - m.LastTaken > TimeSpan.FromSeconds(30)).ToArray();
                foreach (var m in gone) clients.Remove(m);
            }
            foreach (var m in gone)
            {
                Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") + " gone: " + m.DispGetCurrentUser);
                m.ReleaseUserEx();
                for (int i = 0; i < m.DispNumberOfLines; i++) RemotingServices.Disconnect(m.DispGetLine(i));
                RemotingServices.Disconnect(m);
            }
        }
    }

    /// <summary>
    /// Where the PBX runs: in each process (CLMGR_PBX unset), or in the PBX process that CLMGR_PBX names (host:port),
    /// reached over .NET remoting (TCP).
    /// </summary>
    internal static class PbxProcess
    {
        private const string Setting = "CLMGR_PBX", Name = "CLMgr";
        private static readonly object Sync = new object();
        private static PbxService service;

        /// <summary>The PBX process's part of a new line manager, or null where the PBX is this process's.</summary>
        internal static LineManager Connect()
        {
            // No ?. here: it calls the proxy's member without remoting.
            var door = Service();
            return door != null ? door.Connect() : null;
        }

        /// <summary>The PBX process's door, or null where the PBX is this process's.</summary>
        internal static PbxService Service()
        {
            string address = Environment.GetEnvironmentVariable(Setting);
            if (string.IsNullOrEmpty(address)) return null;
            lock (Sync)
            {
                if (service == null)
                {
                    ChannelServices.RegisterChannel(new TcpClientChannel(Name, null), false);
                    service = (PbxService)Activator.GetObject(typeof(PbxService), "tcp://" + address + "/" + Name);
                }
            }
            return service;
        }

        /// <summary>
        /// CLMgr.exe pbx [&lt;user&gt; ...]: serves the PBX at CLMGR_PBX (host:port) until ended. The users named are
        /// created first, in that order, at the PBX server IPPBX_SERVER (else "localhost"), so they get user ids 1, 2, ...
        /// </summary>
        internal static int Serve(string[] args)
        {
            string address = Environment.GetEnvironmentVariable(Setting);
            if (string.IsNullOrEmpty(address) || address.LastIndexOf(':') < 1)
            {
                Console.Error.WriteLine("CLMGR_PBX (host:port) names where the PBX listens.");
                return 2;
            }
            string host = address.Substring(0, address.LastIndexOf(':'));
            var properties = new Hashtable
            {
                { "name", Name },
                { "port", int.Parse(address.Substring(host.Length + 1)) },
                { "bindTo", Dns.GetHostAddresses(host).First(a => a.AddressFamily == AddressFamily.InterNetwork).ToString() },
                { "machineName", host }
            };
            // Full: the clients hand lines back (a transfer's other line).
            ChannelServices.RegisterChannel(new TcpServerChannel(properties, new BinaryServerFormatterSinkProvider { TypeFilterLevel = TypeFilterLevel.Full }), false);
            var door = new PbxService();
            RemotingServices.Marshal(door, Name, typeof(PbxService));
            string server = Environment.GetEnvironmentVariable("IPPBX_SERVER") ?? "localhost";
            Pbx.Run(() =>
            {
                foreach (var user in args.Skip(1))
                {
                    var config = Pbx.Get(server).User(user);
                    Console.WriteLine("user " + config.userId + " " + config.Name + " at " + config.Number);
                }
            });
            Console.WriteLine("PBX " + server + " at " + address);
            while (true)
            {
                Thread.Sleep(5000);
                door.DropGone();
            }
        }
    }
}
