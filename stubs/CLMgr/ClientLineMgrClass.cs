// Stands in for the PBX client line manager (COM) and the PBX: the line manager a client creates, signs on with and gets its lines from.
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Threading;

    /// <summary>
    /// A line manager: signs a user on at the PBX, holds the user's lines and posts what happens on them through
    /// DispOnLineMgrNotification. It reports version 7 (the version-7 line messages). The PBX is the one of this
    /// process, or, where CLMGR_PBX names one (host:port), the PBX process there (CLMgr.exe pbx): then its part of the
    /// line manager lives there, and a thread of this one takes the notifications from there and posts them here, once a
    /// dial of this one under way has returned (as the dialled line's notifications reach a client after its dial).
    /// </summary>
    public class ClientLineMgrClass
    {
        private const int MajorVersion = 7, MinorVersion = 0;

        private readonly LineManager pbx;
        private readonly object dialing = new object();

        public ClientLineMgrClass()
        {
            pbx = PbxProcess.Connect();
            if (pbx == null)
            {
                pbx = new LineManager(this);
                return;
            }
            var self = new WeakReference(this);
            var remote = pbx;
            var gate = dialing;
            new Thread(() =>
            {
                // Ends with this line manager: nobody can listen to it any more.
                while (self.IsAlive)
                {
                    int[] taken;
                    try { taken = remote.Take(2000); }
                    catch (Exception) { Thread.Sleep(1000); continue; }
                    lock (gate) for (int i = 0; i + 1 < taken.Length; i += 2) (self.Target as ClientLineMgrClass)?.Deliver(taken[i], taken[i + 1]);
                }
            }) { IsBackground = true, Name = "CLMgr notifications" }.Start();
        }

        public event IClientLineMgrEventsDisp_DispOnLineMgrNotificationEventHandler DispOnLineMgrNotification;

        internal void Deliver(int msg, int param)
        {
            DispOnLineMgrNotification?.Invoke(msg, param);
        }

        public void GetVersion(out CLMGRVERSIONINFO info)
        {
            info = new CLMGRVERSIONINFO { dwMajorVersion = MajorVersion, dwMinorVersion = MinorVersion, dwBuildNumber = 0 };
        }

        /// <summary>
        /// Signs on at the server as the user (mode 2: as the Windows user, no name given) and posts the user's data and
        /// the registration (SIP state registered). The standby server is not needed while the server is up. A nonzero
        /// ctiMaster asks for CTI pairing with another phone of the user; userNames returns the user signed on.
        /// </summary>
        public void RegisterUserEx(string server, string standby, string user, string password, int loginMode, int ctiMaster, out string userNames)
        {
            if (string.IsNullOrEmpty(user)) user = Environment.UserName;
            pbx.RegisterUserEx(server, standby, user, password, loginMode, ctiMaster, out userNames);
        }

        /// <summary>Signs off: calls on the lines end, the lines stay; the registration is reported gone (SIP state unregistered).</summary>
        public void ReleaseUserEx() { pbx.ReleaseUserEx(); }

        /// <summary>Asks the other line managers of the last user signed on here to shut down.</summary>
        public void SendClientShutDownRequest() { pbx.SendClientShutDownRequest(); }

        public int DispIsServerUp { get { return pbx.DispIsServerUp; } }
        public string DispGetCurrentServer { get { return pbx.DispGetCurrentServer; } }
        public string DispGetCurrentUser { get { return pbx.DispGetCurrentUser; } }

        public ClientConfig ClientConfig { get { return pbx.ClientConfig; } }
        public ClientConfig DispClientConfig { get { return pbx.DispClientConfig; } }

        public int DispNumberOfLines { get { return pbx.DispNumberOfLines; } }
        public void DispSetNumberOfLines(int count) { pbx.DispSetNumberOfLines(count); }
        public void SetLineCount(int count) { pbx.SetLineCount(count); }

        /// <summary>The line with that number, or Nothing outside the range.</summary>
        public ClientLine DispGetLine(int lineNumber) { return pbx.DispGetLine(lineNumber); }

        /// <summary>Dials on the first free line.</summary>
        public void DispSimpleDial(string number) { lock (dialing) pbx.DispSimpleDial(number); }

        /// <summary>Dials on the given line (a negative number: the first free one) and returns the line's number.</summary>
        public int DispSimpleDialEx2(string number, int lineNumber) { lock (dialing) return pbx.DispSimpleDialEx2(number, lineNumber); }

        public short DispMicroEnabled
        {
            get { return pbx.DispMicroEnabled; }
            set { pbx.DispMicroEnabled = value; }
        }

        /// <summary>Plays a wave file on the client's own device; its end is posted as wave-file-played with -1.</summary>
        public void DispPlaySoundFile(string fileName, int loop, int loopInterval) { pbx.DispPlaySoundFile(fileName, loop, loopInterval); }
        public void StopPlaySoundFile() { pbx.StopPlaySoundFile(); }

        /// <summary>Stops playing into the call (play-to-RTP) on every line.</summary>
        public void DispStopPlayToRtp() { pbx.DispStopPlayToRtp(); }

        /// <summary>A new media streaming link, handed over by its name (a string, as the callers keep it).</summary>
        public string DispCreateMediastreamingLink() { return pbx.DispCreateMediastreamingLink(); }
        public void DispDeleteMediastreamingLink(object mediastreamingLink) { pbx.DispDeleteMediastreamingLink(mediastreamingLink); }

        /// <summary>CTI pairing state: 0 unpaired, 1 waiting for the peer phone (the PBX has no CTI-capable phone to pair with).</summary>
        public void GetCtiPairingState(out uint state) { pbx.GetCtiPairingState(out state); }
        public void GetCtiPairing(out uint myIP, out uint peerIP, out string peerName) { pbx.GetCtiPairing(out myIP, out peerIP, out peerName); }
        public void CancelCtiPairing() { pbx.CancelCtiPairing(); }
    }
}
