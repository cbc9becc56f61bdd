// Stands in for the PBX client line manager (COM) and the PBX: the PBX's call routing, which runs the routing script's ACD steps for an incoming call.
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Threading;
    using Microsoft.VisualBasic;

    /// <summary>
    /// An incoming call at the PBX: as the call-routing script does, it creates the ACD class by its ProgId (ACD.ACD,
    /// resolved by the VB runtime), registers the call with skill and language, queues it and reads the ACD's state
    /// until the ACD names the agent whose line takes the call; else (not registered, a closing state, or the
    /// script's maximum wait over) the call goes to the script's fallback.
    /// Usage: CLMgr.exe &lt;caller&gt; &lt;called number&gt; &lt;skill&gt; &lt;language&gt; [&lt;fallback&gt; [&lt;maximum wait s&gt;]]
    /// (CLMgr.exe pbx and CLMgr.exe phone: PbxProcess.cs, Phone.cs; CLMgr.exe tel:...: TelUrl.cs)
    /// </summary>
    internal static class CallRouting
    {
        private static int Main(string[] args)
        {
            if (TelUrl.Handles(args)) return TelUrl.Dial(args[0]);
            if (args.Length > 0 && args[0] == "pbx") return PbxProcess.Serve(args);
            if (args.Length > 0 && args[0] == "phone") return Phone.Run(args);
            if (args.Length < 4)
            {
                Console.Error.WriteLine("usage: CLMgr.exe <caller> <called number> <skill> <language> [<fallback> [<maximum wait s>]] | pbx [<user> ...] | phone <user> [<answer after s> [<hang up after s>]]");
                return 2;
            }
            string fallback = args.Length > 4 ? args[4] : "voicemail";
            int maximumWait = args.Length > 5 ? int.Parse(args[5]) : 60;
            // The call's id is the PBX's: the PBX process's where CLMGR_PBX names one.
            var pbx = PbxProcess.Service();
            string callId = (pbx != null ? pbx.NewCallId() : Pbx.NewCallId()).ToString();
            Console.WriteLine("call " + callId + " from " + args[0] + " to " + args[1]);
            dynamic acd = Interaction.CreateObject("ACD.ACD");
            try
            {
                string agentLine = Route(acd, callId, args[0], args[1], args[2], args[3], maximumWait);
                Console.WriteLine(agentLine != null ? "call " + callId + " connected to the agent line " + agentLine : "call " + callId + " to the fallback " + fallback);
                // (object): a static call; bound at run time it would take the PBX process's proxy for a dynamic object.
                if (agentLine != null && pbx != null) Talk((object)acd, pbx, args[0], int.Parse(callId), agentLine);
            }
            finally
            {
                acd.Unregister();
            }
            // The ACD's trace writer keeps foreground threads; the routing of this call is done.
            Environment.Exit(0);
            return 0;
        }

        /// <summary>The routing script's ACD part: the agent line that takes the call, or null for the fallback.</summary>
        private static string Route(dynamic acd, string callId, string caller, string called, string skill, string language, int maximumWait)
        {
            object registration = acd.RegisterEx3(callId, caller, called, skill, language);
            bool registered = acd.IsRegistered;
            Console.WriteLine("registration: " + registration + ", registered: " + registered);
            if (!registered) return null;
            acd.QueueCall();
            string last = null;
            DateTime end = DateTime.Now.AddSeconds(maximumWait);
            while (DateTime.Now < end)
            {
                // Each read of State waits for the next change, at most a second.
                string state = acd.State.ToString();
                if (!acd.IsRegistered) return null;
                if (state != last) Console.WriteLine("state: " + state);
                last = state;
                string agent = acd.Agent;
                if ((state == "Alerting" || state == "Connected") && !string.IsNullOrEmpty(agent)) return agent;
                // A queued call without a free agent stays queued at the server: the routing keeps waiting.
                if (state != "Initialized" && state != "Waiting" && state != "Alerting" && state != "NoAgentAvailable") return null;
            }
            return null;
        }

        /// <summary>
        /// The script connects the call to the agent's line (the shared PBX, CLMGR_PBX): the caller's line, signed on at the
        /// PBX process as the caller, rings her extension with the call id the ACD was registered with, until one side hangs
        /// up ("hangup" on standard input: the caller). The ACD's states and the caller's line states are printed.
        /// </summary>
        private static void Talk(dynamic acd, PbxService pbx, string caller, int callId, string agentLine)
        {
            var manager = new ClientLineMgrClass();
            string names, server = Environment.GetEnvironmentVariable("IPPBX_SERVER") ?? "localhost";
            manager.RegisterUserEx(server, server, caller, string.Empty, 0, 0, out names);
            var line = manager.DispGetLine(0);
            string ended = "the agent line hung up";
            new Thread(() =>
            {
                string command;
                while ((command = Console.ReadLine()) != null)
                    if (command.Trim() == "hangup") { ended = "the caller hung up"; line.DispHookOn(); }
            }) { IsBackground = true }.Start();
            pbx.Dial(line, callId, agentLine);
            string last = "Alerting";
            int shown = -1;
            while (shown != 0)
            {
                // Each read of State waits for the next change, at most a second.
                string state = acd.State.ToString();
                if (state != last) Console.WriteLine("state: " + state);
                last = state;
                if (line.DispState == shown) continue;
                shown = line.DispState;
                Console.WriteLine("call " + callId + " at the agent line " + agentLine + ": " + TelUrl.States[shown]);
                if (shown == ClientLine.Busy) { ended = "busy, reason " + line.DispDiscReason; line.DispHookOn(); }
            }
            Console.WriteLine("call " + callId + " ended: " + ended);
            manager.ReleaseUserEx();
        }
    }
}
