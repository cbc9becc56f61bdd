// Stands in for the PBX client line manager (COM) and the PBX: the PBX's side of a line manager, the user signed on, its lines and what happens on them.
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Net;

    /// <summary>
    /// The PBX's side of a line manager: signs a user on at a (simulated) PBX, holds the user's lines and posts what
    /// happens on them, in the version-7 line messages (line and state in one parameter) besides the plain
    /// line-changed message. It lives where the PBX runs: in the client's process (its notifications go straight to
    /// the client's line manager) or in the PBX process (they are queued until the client's line manager takes them).
    /// </summary>
    internal sealed class LineManager : MarshalByRefObject
    {
        private readonly ClientLineMgrClass local;
        private readonly List<int> queued = new List<int>();
        private readonly Queue<int> outbox = new Queue<int>();
        private bool delivering;
        private readonly List<ClientLine> lines = new List<ClientLine>();
        private readonly Dictionary<string, MediastreamingLink> links = new Dictionary<string, MediastreamingLink>();
        private int lastLink;
        private Playback playback;
        private ClientConfig lastUser;
        private int ctiPairing;
        private short microEnabled = 1;

        /// <summary>A line manager whose notifications go to the given one of this process, or (null) are queued.</summary>
        public LineManager(ClientLineMgrClass local)
        {
            this.local = local;
            LastTaken = DateTime.Now;
            SetLines(2);
        }

        internal Pbx Server { get; private set; }
        internal ClientConfig Config { get; private set; }

        /// <summary>When the queued notifications were last taken.</summary>
        internal DateTime LastTaken { get; private set; }

        /// <summary>Lives as long as the PBX process: the client's line manager holds it.</summary>
        public override object InitializeLifetimeService()
        {
            return null;
        }

        /// <summary>
        /// Signs on at the server as the user (mode 2: as the Windows user, no name given) and posts the user's data and
        /// the registration (SIP state registered). The standby server is not needed while the server is up. A nonzero ctiMaster asks for CTI pairing with another phone of the
        /// user; userNames returns the user signed on.
        /// </summary>
        public void RegisterUserEx(string server, string standby, string user, string password, int loginMode, int ctiMaster, out string userNames)
        {
            if (string.IsNullOrEmpty(server)) throw new ArgumentException("No PBX server given.", nameof(server));
            Pbx.Run(() =>
            {
                if (Server != null) ReleaseLocked();
                Server = Pbx.Get(server);
                Config = Server.Register(this, user);
                lastUser = Config;
                Notify(Msg.UserDataChanged, 0);
                Notify(Msg.SIPRegistrationStateChanged, 0);
                if (ctiMaster != 0) SetCtiPairing(1);
            });
            userNames = user;
        }

        /// <summary>Signs off: calls on the lines end, the lines stay; the registration is reported gone (SIP state unregistered).</summary>
        public void ReleaseUserEx()
        {
            Pbx.Run(() => { if (Server == null) return; ReleaseLocked(); Notify(Msg.SIPRegistrationStateChanged, 0x100); });
        }

        private void ReleaseLocked()
        {
            if (Server == null) return;
            foreach (var l in lines.Where(l => !l.IsFree)) l.DispHookOn();
            if (ctiPairing != 0) SetCtiPairing(0);
            Server.Release(this);
            Server = null;
            Config = null;
        }

        /// <summary>Asks the other line managers of the last user signed on here to shut down.</summary>
        public void SendClientShutDownRequest()
        {
            Pbx.Run(() =>
            {
                if (lastUser == null) return;
                foreach (var m in AllManagersOf(lastUser).Where(m => m != this)) m.Notify(Msg.ClientShutDownRequest, 0);
            });
        }

        private static IEnumerable<LineManager> AllManagersOf(ClientConfig user)
        {
            return user == null ? Enumerable.Empty<LineManager>() : user.Managers();
        }

        public int DispIsServerUp { get { return Server != null ? 1 : 0; } }
        public string DispGetCurrentServer { get { return Server?.Name ?? string.Empty; } }
        public string DispGetCurrentUser { get { return Config?.Name ?? string.Empty; } }

        public ClientConfig ClientConfig { get { return Config; } }
        public ClientConfig DispClientConfig { get { return Config; } }

        public int DispNumberOfLines { get { lock (lines) return lines.Count; } }

        public void DispSetNumberOfLines(int count)
        {
            Pbx.Run(() => { SetLines(count); Notify(Msg.NumberOfLinesChanged, count); });
        }

        public void SetLineCount(int count)
        {
            DispSetNumberOfLines(count);
        }

        /// <summary>Lines are added or, from the end, removed; a line in a call is put on hook first.</summary>
        private void SetLines(int count)
        {
            if (count < 1) throw new ArgumentOutOfRangeException(nameof(count));
            lock (lines)
            {
                while (lines.Count < count) lines.Add(new ClientLine(this, lines.Count));
                while (lines.Count > count)
                {
                    var last = lines[lines.Count - 1];
                    if (!last.IsFree) last.DispHookOn();
                    lines.RemoveAt(lines.Count - 1);
                }
            }
        }

        /// <summary>The line with that number, or Nothing outside the range.</summary>
        public ClientLine DispGetLine(int lineNumber)
        {
            lock (lines) return lineNumber >= 0 && lineNumber < lines.Count ? lines[lineNumber] : null;
        }

        internal ClientLine FreeLine()
        {
            lock (lines) return lines.FirstOrDefault(l => l.IsFree);
        }

        /// <summary>Dials on the first free line.</summary>
        public void DispSimpleDial(string number)
        {
            DispSimpleDialEx2(number, -1);
        }

        /// <summary>Dials on the given line (a negative number: the first free one) and returns the line's number.</summary>
        public int DispSimpleDialEx2(string number, int lineNumber)
        {
            var line = lineNumber < 0 ? FreeLine() : DispGetLine(lineNumber);
            if (line == null) throw new InvalidOperationException("No free line to dial on.");
            line.DispDial(number);
            lock (lines) return lines.IndexOf(line);
        }

        public short DispMicroEnabled
        {
            get { return microEnabled; }
            set
            {
                Pbx.Run(() =>
                {
                    if (microEnabled == value) return;
                    microEnabled = value;
                    Notify(Msg.WaveDeviceChanged, value);
                });
            }
        }

        /// <summary>Plays a wave file on the client's own device; its end is posted as wave-file-played with -1.</summary>
        public void DispPlaySoundFile(string fileName, int loop, int loopInterval)
        {
            var next = new Playback(fileName, loop != 0, loopInterval, () => Pbx.Run(() => { playback = null; Notify(Msg.WaveFilePlayed, -1); }));
            Pbx.Run(() => { playback?.Stop(); playback = next; });
            next.Start();
        }

        public void StopPlaySoundFile()
        {
            Pbx.Run(() => { playback?.Stop(); playback = null; });
        }

        /// <summary>Stops playing into the call (play-to-RTP) on every line.</summary>
        public void DispStopPlayToRtp()
        {
            List<ClientLine> all;
            lock (lines) all = lines.ToList();
            foreach (var l in all) l.DispStopPlaySoundFile();
        }

        /// <summary>A new media streaming link, handed over by its name (a string, as the callers keep it).</summary>
        public string DispCreateMediastreamingLink()
        {
            lock (links)
            {
                string name = (++lastLink).ToString();
                links.Add(name, new MediastreamingLink());
                return name;
            }
        }

        public void DispDeleteMediastreamingLink(object mediastreamingLink)
        {
            var link = Link(mediastreamingLink as string);
            if (link == null) return;
            Pbx.Run(() =>
            {
                foreach (var l in link.Lines) l.Unlink(link);
                link.Lines.Clear();
            });
            lock (links) links.Remove((string)mediastreamingLink);
        }

        /// <summary>The link of that name, or null (an empty name: none).</summary>
        internal MediastreamingLink Link(string name)
        {
            MediastreamingLink link;
            lock (links) return name != null && links.TryGetValue(name, out link) ? link : null;
        }

        /// <summary>
        /// CTI pairing state: 0 unpaired, 1 waiting for the peer phone. The simulated PBX has no CTI-capable phone
        /// to pair with, so a requested pairing waits until cancelled or the user signs off.
        /// </summary>
        public void GetCtiPairingState(out uint state)
        {
            state = (uint)ctiPairing;
        }

        public void GetCtiPairing(out uint myIP, out uint peerIP, out string peerName)
        {
            myIP = BitConverter.ToUInt32(IPAddress.Loopback.GetAddressBytes(), 0);
            peerIP = 0;
            peerName = string.Empty;
        }

        public void CancelCtiPairing()
        {
            Pbx.Run(() => { if (ctiPairing != 0) SetCtiPairing(0); });
        }

        private void SetCtiPairing(int state)
        {
            ctiPairing = state;
            Notify(Msg.CtiPairingStateChanged, state);
        }

        internal void LineStateChanged(int line, int state)
        {
            Notify(Msg.LineStateChanged, line);
            Notify(Msg.LineStateChangedEx2, (line & 0x3FF) | ((state & 0x3F) << 10));
        }

        /// <summary>
        /// Queues a notification for delivery once the change that caused it is done. It is queued under the PBX lock, so
        /// in the order they arose, and delivered in that order: another thread's change to this line manager, done
        /// meanwhile, is not reported before it.
        /// </summary>
        internal void Notify(int msg, int param)
        {
            lock (outbox)
            {
                outbox.Enqueue(msg);
                outbox.Enqueue(param);
            }
            Pbx.Post(Deliver);
        }

        /// <summary>Delivers the queued notifications, one thread at a time (a change made during a delivery comes after it).</summary>
        private void Deliver()
        {
            lock (outbox)
            {
                if (delivering) return;
                delivering = true;
            }
            try
            {
                while (true)
                {
                    int msg, param;
                    lock (outbox)
                    {
                        if (outbox.Count == 0)
                        {
                            delivering = false;
                            return;
                        }
                        msg = outbox.Dequeue();
                        param = outbox.Dequeue();
                    }
                    if (local != null)
                    {
                        local.Deliver(msg, param);
                        continue;
                    }
                    lock (queued)
                    {
                        queued.Add(msg);
                        queued.Add(param);
                        System.Threading.Monitor.PulseAll(queued);
                    }
                }
            }
            catch
            {
                lock (outbox) delivering = false;
                throw;
            }
        }

        /// <summary>The queued notifications (message, parameter, ...) in the order they arose; waits for one at most the given time.</summary>
        public int[] Take(int milliseconds)
        {
            lock (queued)
            {
                LastTaken = DateTime.Now;
                if (queued.Count == 0) System.Threading.Monitor.Wait(queued, milliseconds);
                var taken = queued.ToArray();
                queued.Clear();
                LastTaken = DateTime.Now;
                return taken;
            }
        }
    }
}
