using System;
using System.Collections.Generic;
using System.Linq;
using IpPbx.CLMgrLib;
using Xunit;

namespace CLMgr.Tests
{
    public class LineTests
    {
        // Line-state numbers of the interop type library.
        const int Inactive = 0, HookOff = 1, Ringing = 3, Dialing = 4, Alerting = 5, Busy = 7, Active = 8, Terminated = 12;

        /// <summary>A line manager signed on as the user, recording the states its line 0 goes through (version-7 message 35).</summary>
        static ClientLineMgrClass SignOn(string server, string user, List<int> states)
        {
            var m = new ClientLineMgrClass();
            m.DispOnLineMgrNotification += (msg, param) => { if (msg == 35 && (param & 0x3FF) == 0) states.Add(param >> 10); };
            string names;
            m.RegisterUserEx(server, server, user, "pw", 1, 0, out names);
            return m;
        }

        [Fact]
        public void DialedCallRingsIsAnsweredAndEnds()
        {
            string server = Guid.NewGuid().ToString();
            var aliceStates = new List<int>(); var bobStates = new List<int>();
            var alice = SignOn(server, "alice", aliceStates);
            var bob = SignOn(server, "bob", bobStates);
            CLMGRVERSIONINFO v; alice.GetVersion(out v);
            Assert.Equal(7, v.dwMajorVersion);
            Assert.Equal(1, alice.DispIsServerUp);

            Assert.Equal(0, alice.DispSimpleDialEx2("bob", -1));
            ClientLine bobLine = bob.DispGetLine(0);
            Assert.Equal(Ringing, bobLine.DispState);
            Assert.Equal("alice", bobLine.DispPeerName);
            Assert.Equal(alice.DispGetLine(0).DispCallId, bobLine.DispCallId);

            bobLine.DispHookOff();
            alice.DispGetLine(0).DispSendDtmf("42", 0);
            Assert.Equal("42", bobLine.DispReceivedDtmfDigits);
            bobLine.DispHookOn();

            Assert.Equal(new[] { HookOff, Dialing, Alerting, Active, Terminated, Inactive }, aliceStates);
            Assert.Equal(new[] { Ringing, Active, Inactive }, bobStates);
            Assert.Equal(0, alice.DispGetLine(0).DispDiscReason);
            Assert.True(alice.DispGetLine(0).DispLastCallId > 0);
        }

        [Fact]
        public void RejectedUnknownAndDoNotDisturbCallsGiveBusy()
        {
            string server = Guid.NewGuid().ToString();
            var states = new List<int>();
            var alice = SignOn(server, "alice", states);
            var bob = SignOn(server, "bob", new List<int>());
            ClientLine line = alice.DispGetLine(0);

            alice.DispSimpleDial("999");
            Assert.Equal(Busy, line.DispState);
            Assert.Equal(10, line.DispDiscReason);           // unreachable
            line.DispHookOn();

            alice.DispSimpleDial(bob.ClientConfig.Name);
            bob.DispGetLine(0).DispPressHook();               // reject the ringing call
            Assert.Equal(Busy, line.DispState);
            Assert.Equal(2, line.DispDiscReason);            // rejected
            line.DispHookOn();

            bob.ClientConfig.SetRichPresenceStatus(0, 1, DateTime.Now.AddHours(1));
            alice.DispSimpleDial("bob");
            Assert.Equal(Busy, line.DispState);
            Assert.Equal(1, line.DispDiscReason);            // busy
            Assert.Equal(Inactive, bob.DispGetLine(0).DispState);
        }

        [Fact]
        public void TransferJoinsTheOtherPartiesAndFreesBothLines()
        {
            string server = Guid.NewGuid().ToString();
            var dialer = SignOn(server, "dialer", new List<int>());
            var customer = SignOn(server, "customer", new List<int>());
            var agent = SignOn(server, "agent", new List<int>());

            dialer.DispSimpleDialEx2("customer", 0);
            customer.DispGetLine(0).DispHookOff();
            dialer.DispSimpleDialEx2("agent", 1);
            agent.DispGetLine(0).DispHookOff();

            dialer.DispGetLine(0).DispTransferCall(dialer.DispGetLine(1));

            Assert.Equal(Inactive, dialer.DispGetLine(0).DispState);
            Assert.Equal(4, dialer.DispGetLine(1).DispDiscReason);  // transferred
            Assert.Equal(Active, customer.DispGetLine(0).DispState);
            Assert.Equal("agent", customer.DispGetLine(0).DispPeerName);
            Assert.Equal("customer", agent.DispGetLine(0).DispPeerName);
            agent.DispGetLine(0).DispHookOn();
            Assert.Equal(Inactive, customer.DispGetLine(0).DispState);
        }

        [Fact]
        public void PlayedWaveFileEndsAfterItsLengthWithNotification()
        {
            string file = System.IO.Path.GetTempFileName();
            using (var w = new System.IO.BinaryWriter(System.IO.File.Create(file)))
            {
                // 8 kHz, 8-bit mono: 800 data bytes play for 100 ms.
                w.Write(System.Text.Encoding.ASCII.GetBytes("RIFF")); w.Write(36 + 800); w.Write(System.Text.Encoding.ASCII.GetBytes("WAVEfmt "));
                w.Write(16); w.Write((short)1); w.Write((short)1); w.Write(8000); w.Write(8000); w.Write((short)1); w.Write((short)8);
                w.Write(System.Text.Encoding.ASCII.GetBytes("data")); w.Write(800); w.Write(new byte[800]);
            }
            var m = SignOn(Guid.NewGuid().ToString(), "dialer", new List<int>());
            var played = new System.Threading.ManualResetEventSlim();
            m.DispOnLineMgrNotification += (msg, param) => { if (msg == 31 && param == 1) played.Set(); };
            var watch = System.Diagnostics.Stopwatch.StartNew();
            m.DispGetLine(1).DispPlaySoundFile(file, 0, 0);
            Assert.True(played.Wait(5000));
            Assert.True(watch.ElapsedMilliseconds >= 90);
            System.IO.File.Delete(file);
        }
    }
}
