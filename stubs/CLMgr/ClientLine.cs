// Stands in for the PBX client line manager (COM) and the PBX: one line of a line manager, with its call, states, DTMF and recording.
namespace IpPbx.CLMgrLib
{
    using LS = __MIDL___MIDL_itf_CLMgr_0000_0054_0003;

    /// <summary>
    /// A line of a line manager. Its state numbers are the line states of the interop type library (LSInactive,
    /// LSRinging, ...); every change is posted to its manager as a line-state notification. It lives where the PBX
    /// runs: a client of a PBX process holds it there.
    /// </summary>
    public class ClientLine : System.MarshalByRefObject
    {
        internal const int Busy = (int)LS.LSBusy;

        private readonly LineManager manager;
        private readonly int index;
        private ClientLine peer;
        private string presentNumber, presentName;
        private Playback playback;
        private MediastreamingLink link;
        private string recordingFile;
        private System.DateTime recordingStart;

        internal ClientLine(LineManager manager, int index)
        {
            this.manager = manager;
            this.index = index;
            DispDiscReason = -1;
        }

        public override object InitializeLifetimeService()
        {
            return null;
        }

        public int DispState { get; private set; }
        public int DispCallId { get; private set; }
        public int DispLastCallId { get; private set; }
        public int DispDiscReason { get; private set; }
        public string DispPeerName { get; private set; } = string.Empty;
        public string DispPeerNumber { get; private set; } = string.Empty;
        public string DispReceivedDtmfDigits { get; private set; } = string.Empty;
        internal int DtmfDetectionMode { get; private set; }
        internal bool Recording { get; private set; }
        internal bool IsFree { get { return DispState == (int)LS.LSInactive; } }

        /// <summary>Off hook: a free line gets the dial tone and is ready to dial, a ringing one is answered, a held one taken back.</summary>
        public void DispHookOff()
        {
            Pbx.Run(() => HookOff(null, null));
        }

        /// <summary>Off hook presenting another number and name to the called party.</summary>
        public void DispHookOffEx(string number, int flags, string name)
        {
            Pbx.Run(() => HookOff(number, name));
        }

        public void DispHookOffEx2(string number, int flags, string presentedNumber, string name)
        {
            Pbx.Run(() => HookOff(string.IsNullOrEmpty(presentedNumber) ? number : presentedNumber, name));
        }

        /// <summary>Dials on this line; a free line goes off hook first.</summary>
        public void DispDial(string number)
        {
            Pbx.Run(() =>
            {
                if (DispState == (int)LS.LSInactive) HookOff(null, null);
                if (DispState != (int)LS.LSHookOffInternal && DispState != (int)LS.LSDialing) throw new System.InvalidOperationException("Line " + index + " cannot dial in state " + (LS)DispState);
                manager.Server.Call(this, number);
            });
        }

        public void DispHookOn()
        {
            Pbx.Run(() => HookOn(DispState == (int)LS.LSRinging ? Disc.Rejected : Disc.Normal));
        }

        /// <summary>The hook key: a free line goes off hook, any other is put on hook.</summary>
        public void DispPressHook()
        {
            Pbx.Run(() =>
            {
                if (IsFree) HookOff(null, null);
                else HookOn(DispState == (int)LS.LSRinging ? Disc.Rejected : Disc.Normal);
            });
        }

        public void DispHold()
        {
            Pbx.Run(() => { if (DispState == (int)LS.LSActive) SetState(LS.LSOnHold); });
        }

        public void DispActivate()
        {
            Pbx.Run(() => { if (DispState == (int)LS.LSOnHold) SetState(LS.LSActive); });
        }

        /// <summary>
        /// Joins the party on this line with the party on the other line and frees both lines. An other line still
        /// alerting hands its ringing call on: this line's party then hears it ring.
        /// </summary>
        public void DispTransferCall(ClientLine other)
        {
            Pbx.Run(() =>
            {
                if (peer == null || other == null || other.peer == null || other == this)
                    throw new System.InvalidOperationException("Transfer needs a call on both lines.");
                ClientLine a = peer, b = other.peer;
                int otherState = other.DispState;
                Detach(Disc.Transferred);
                other.Detach(Disc.Transferred);
                a.Connect(b, otherState == (int)LS.LSAlerting ? LS.LSAlerting : LS.LSActive);
                b.Connect(a, otherState == (int)LS.LSAlerting ? LS.LSRinging : LS.LSActive);
            });
        }

        /// <summary>Sends DTMF to the connected party, whose line collects the digits and notifies its manager.</summary>
        public void DispSendDtmf(string digits, int mode)
        {
            Pbx.Run(() =>
            {
                if (peer == null || DispState != (int)LS.LSActive) return;
                peer.DispReceivedDtmfDigits += digits;
                peer.manager.Notify(Msg.LineDetailsChanged, peer.index);
            });
        }

        public void DispSetDtmfDetectionMode(int mode)
        {
            DtmfDetectionMode = mode;
        }

        /// <summary>
        /// Records the call into the user's recording folder under the given file name; the file is written when the
        /// recording ends. Without a name (the server has no recording file name template) no file is written.
        /// </summary>
        public void DispStartRecording(string fileName)
        {
            string file = string.IsNullOrEmpty(fileName) ? null : System.IO.Path.Combine(manager.Config.DefaultConversationRecordingPath, fileName);
            Pbx.Run(() =>
            {
                if (peer == null) return;
                Recording = true;
                recordingFile = file;
                recordingStart = System.DateTime.Now;
            });
        }

        public void DispStopRecording()
        {
            Pbx.Run(EndRecording);
        }

        /// <summary>Plays a wave file into the call; its end is posted as wave-file-played with this line's number.</summary>
        public void DispPlaySoundFile(string fileName, int loop, int loopInterval)
        {
            var next = new Playback(fileName, loop != 0, loopInterval, () => Pbx.Run(() =>
            {
                playback = null;
                manager.Notify(Msg.WaveFilePlayed, index);
            }));
            Pbx.Run(() => { playback?.Stop(); playback = next; });
            next.Start();
        }

        public void DispStopPlaySoundFile()
        {
            Pbx.Run(() => { playback?.Stop(); playback = null; });
        }

        public void DispSetMediastreamingLink(object mediastreamingLink)
        {
            // Called on the PBX process's line without remoting (VB's ?. calls it directly): handed on through remoting.
            ClientLine line = this;
            if (System.Runtime.Remoting.RemotingServices.IsTransparentProxy(line)) { line.DispSetMediastreamingLink(mediastreamingLink); return; }
            Pbx.Run(() =>
            {
                link?.Lines.Remove(this);
                link = manager.Link(mediastreamingLink as string);
                link?.Lines.Add(this);
            });
        }

        internal void Unlink(MediastreamingLink l)
        {
            if (link == l) link = null;
        }

        // ---- PBX side, called under the PBX lock ----

        private void HookOff(string number, string name)
        {
            if (IsFree)
            {
                presentNumber = number;
                presentName = name;
                DispReceivedDtmfDigits = string.Empty;
                DispDiscReason = Disc.Normal;
                SetState(LS.LSHookOffInternal);
                SetState(LS.LSDialing);
            }
            else if (DispState == (int)LS.LSRinging && peer != null)
            {
                SetState(LS.LSActive);
                peer.SetState(LS.LSActive);
            }
            else if (DispState == (int)LS.LSOnHold)
            {
                SetState(LS.LSActive);
            }
        }

        private void HookOn(int reason)
        {
            if (IsFree) return;
            ClientLine other = peer;
            int myState = DispState;
            Detach(reason);
            if (other != null)
            {
                if (myState == (int)LS.LSRinging) other.Disconnected(Disc.Rejected, (int)LS.LSBusy);
                else if (myState == (int)LS.LSAlerting) other.Release(Disc.Cancelled);
                else other.Release(Disc.Normal);
            }
        }

        /// <summary>
        /// Ends a recording: its wave file, 8 kHz 16-bit mono PCM, holds silence as long as the recording ran (the
        /// simulated calls carry no audio).
        /// </summary>
        private void EndRecording()
        {
            if (!Recording) return;
            Recording = false;
            if (recordingFile == null) return;
            int bytes = 2 * (int)((System.DateTime.Now - recordingStart).TotalSeconds * 8000);
            System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(recordingFile));
            using (var w = new System.IO.BinaryWriter(System.IO.File.Create(recordingFile)))
            {
                w.Write(System.Text.Encoding.ASCII.GetBytes("RIFF"));
                w.Write(36 + bytes);
                w.Write(System.Text.Encoding.ASCII.GetBytes("WAVEfmt "));
                w.Write(16);
                w.Write((short)1);      // PCM
                w.Write((short)1);      // mono
                w.Write(8000);          // samples a second
                w.Write(16000);         // bytes a second
                w.Write((short)2);      // bytes a sample
                w.Write((short)16);     // bits a sample
                w.Write(System.Text.Encoding.ASCII.GetBytes("data"));
                w.Write(bytes);
                w.Write(new byte[bytes]);
            }
        }

        /// <summary>Ends this line's part of a call without touching the other party.</summary>
        private void Detach(int reason)
        {
            playback?.Stop();
            playback = null;
            EndRecording();
            peer = null;
            DispDiscReason = reason;
            if (DispCallId != 0) DispLastCallId = DispCallId;
            DispCallId = 0;
            SetState(LS.LSInactive);
        }

        /// <summary>The other party hung up: the line shows the call terminated, then goes back on hook.</summary>
        private void Release(int reason)
        {
            EndRecording();
            peer = null;
            DispDiscReason = reason;
            SetState(LS.LSTerminated);
            Detach(reason);
        }

        internal void BeginCall(int callId, string target)
        {
            DispCallId = callId;
            DispPeerNumber = target;
            DispPeerName = string.Empty;
            if (DispState != (int)LS.LSDialing) SetState(LS.LSDialing);
        }

        /// <summary>The call could not be set up or was refused: the line shows the given state until hooked on.</summary>
        internal void Disconnected(int reason, int state)
        {
            peer = null;
            DispDiscReason = reason;
            SetState((LS)state);
        }

        internal void Offer(ClientLine caller)
        {
            peer = caller;
            DispCallId = caller.DispCallId;
            DispDiscReason = -1;
            DispReceivedDtmfDigits = string.Empty;
            bool hidden = caller.manager.Config.SuppressOwnNumber == 1;
            DispPeerNumber = hidden ? string.Empty : string.IsNullOrEmpty(caller.presentNumber) ? caller.manager.Config.Number : caller.presentNumber;
            DispPeerName = hidden ? string.Empty : string.IsNullOrEmpty(caller.presentName) ? caller.manager.Config.Name : caller.presentName;
            SetState(LS.LSRinging);
        }

        internal void Alerting(ClientLine callee)
        {
            peer = callee;
            DispPeerName = callee.manager.Config.Name;
            SetState(LS.LSAlerting);
        }

        private void Connect(ClientLine other, LS state)
        {
            peer = other;
            DispPeerNumber = other.manager.Config.Number;
            DispPeerName = other.manager.Config.Name;
            if (DispCallId == 0) DispCallId = Pbx.NewCallId();
            SetState(state);
        }

        private void SetState(LS state)
        {
            DispState = (int)state;
            manager.LineStateChanged(index, DispState);
        }
    }

    /// <summary>A media streaming link: the lines whose media it carries.</summary>
    internal sealed class MediastreamingLink
    {
        public readonly System.Collections.Generic.List<ClientLine> Lines = new System.Collections.Generic.List<ClientLine>();
    }
}
