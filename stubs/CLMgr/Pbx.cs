// Stands in for the PBX client line manager (COM) and the PBX: the PBX's part, users registered per server and the routing of calls between their lines.
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// One simulated PBX per server name, shared by every line manager of the process. State changes run under
    /// one lock; the notifications they cause are delivered after the lock is released, in the order they arose.
    /// </summary>
    internal sealed class Pbx
    {
        private static readonly object Sync = new object();
        private static readonly Dictionary<string, Pbx> Servers = new Dictionary<string, Pbx>(StringComparer.OrdinalIgnoreCase);
        private static readonly List<Action> Pending = new List<Action>();
        private static int lastCallId, depth;

        private readonly List<LineManager> registered = new List<LineManager>();
        private readonly Dictionary<string, ClientConfig> users = new Dictionary<string, ClientConfig>(StringComparer.OrdinalIgnoreCase);
        private int nextNumber = 100;

        public string Name { get; private set; }

        public static Pbx Get(string server)
        {
            Pbx pbx;
            if (!Servers.TryGetValue(server, out pbx))
            {
                pbx = new Pbx { Name = server };
                Servers.Add(server, pbx);
            }
            return pbx;
        }

        /// <summary>Runs a change under the lock, then (outermost call only) delivers the notifications it queued.</summary>
        public static T Run<T>(Func<T> change)
        {
            T result;
            Action[] deliver = new Action[0];
            try
            {
                lock (Sync)
                {
                    depth++;
                    try { result = change(); }
                    finally
                    {
                        // What changed before a failure is still reported.
                        if (--depth == 0)
                        {
                            deliver = Pending.ToArray();
                            Pending.Clear();
                        }
                    }
                }
            }
            finally
            {
                foreach (var d in deliver) d();
            }
            return result;
        }

        public static void Run(Action change)
        {
            Run<object>(() => { change(); return null; });
        }

        /// <summary>Queues a notification; only called inside Run.</summary>
        public static void Post(Action notify)
        {
            Pending.Add(notify);
        }

        public static int NewCallId()
        {
            return ++lastCallId;
        }

        /// <summary>Signs a line manager on as a user.</summary>
        public ClientConfig Register(LineManager manager, string user)
        {
            var config = User(user);
            if (!registered.Contains(manager)) registered.Add(manager);
            return config;
        }

        /// <summary>The user of that name; a user seen first gets a PBX user id and an extension number (its name, if all digits).</summary>
        public ClientConfig User(string user)
        {
            ClientConfig config;
            if (!users.TryGetValue(user, out config))
            {
                string number = user.All(char.IsDigit) ? user : (nextNumber++).ToString();
                config = new ClientConfig(this, users.Count + 1, user, number);
                users.Add(user, config);
            }
            return config;
        }

        public void Release(LineManager manager)
        {
            registered.Remove(manager);
        }

        public IEnumerable<LineManager> ManagersOf(ClientConfig user)
        {
            return registered.Where(m => m.Config == user).ToList();
        }

        /// <summary>The user a dialed number or name reaches, or null.</summary>
        public ClientConfig Find(string target)
        {
            target = (target ?? string.Empty).Trim();
            return users.Values.FirstOrDefault(u => string.Equals(u.Number, target, StringComparison.OrdinalIgnoreCase)
                                                 || string.Equals(u.Name, target, StringComparison.OrdinalIgnoreCase));
        }

        /// <summary>
        /// Places a call from a line (under the call id it was given first, if any): the first registered line manager of the called user with a free line rings.
        /// An unknown number, a user not signed on or without a free line, or one in do-not-disturb, gives busy.
        /// </summary>
        public void Call(ClientLine from, string target)
        {
            from.BeginCall(from.DispCallId != 0 ? from.DispCallId : Pbx.NewCallId(), target);
            var user = Find(target);
            ClientLine to = null;
            if (user != null && user.DoNotDisturb == 0)
                to = ManagersOf(user).Select(m => m.FreeLine()).FirstOrDefault(l => l != null);

            if (to == null)
            {
                from.Disconnected(user == null || !ManagersOf(user).Any() ? Disc.Unreachable : Disc.Busy, ClientLine.Busy);
                return;
            }
            to.Offer(from);
            from.Alerting(to);
        }
    }
}
