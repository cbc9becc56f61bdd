// Stands in for the PBX client line manager (COM) and the PBX: the PBX's call routing, which runs the routing script's ACD steps for an incoming call.
namespace IpPbx.CLMgrLib
{
    using System;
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
            string callId = Pbx.NewCallId().ToString();
            Console.WriteLine("call " + callId + " from " + args[0] + " to " + args[1]);
            string agentLine = Route(callId, args[0], args[1], args[2], args[3], maximumWait);
            Console.WriteLine(agentLine != null ? "call " + callId + " connected to the agent line " + agentLine : "call " + callId + " to the fallback " + fallback);
            // The ACD's trace writer keeps foreground threads; the routing of this call is done.
            Environment.Exit(0);
            return 0;
        }

        /// <summary>The routing script's ACD part: the agent line that takes the call, or null for the fallback.</summary>
        private static string Route(string callId, string caller, string called, string skill, string language, int maximumWait)
        {
            dynamic acd = Interaction.CreateObject("ACD.ACD");
            try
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
            finally
            {
                acd.Unregister();
            }
        }
    }
}
