// Stands in for a PBX user's phone: signed on at the PBX process, it answers when rung, dials and hangs up on a command or after a time (CLMgr.exe phone).
namespace IpPbx.CLMgrLib
{
    using System;
    using System.Threading;
    using System.Threading.Tasks;
    using LS = __MIDL___MIDL_itf_CLMgr_0000_0054_0003;

    /// <summary>
    /// CLMgr.exe phone &lt;user&gt; [&lt;answer after s&gt; [&lt;hang up after s&gt;]]: signs the user on at the PBX server
    /// IPPBX_SERVER (else "localhost") of the PBX process CLMGR_PBX names, answers a ringing line after the given
    /// time (0: at once) and, when a time to hang up is given, hangs up that long after the call was answered. Each
    /// line state is printed. Commands, one a line on standard input: "dial &lt;number&gt;", "hangup" (every line in a call).
    /// </summary>
    internal static class Phone
    {
        internal static int Run(string[] args)
        {
            if (args.Length < 2 || string.IsNullOrEmpty(Environment.GetEnvironmentVariable("CLMGR_PBX")))
            {
                Console.Error.WriteLine("usage (with CLMGR_PBX set): CLMgr.exe phone <user> [<answer after s> [<hang up after s>]]");
                return 2;
            }
            string user = args[1];
            int answerAfter = args.Length > 2 ? int.Parse(args[2]) : 0;
            int hangUpAfter = args.Length > 3 ? int.Parse(args[3]) : -1;
            var manager = new ClientLineMgrClass();
            manager.DispOnLineMgrNotification += (msg, param) =>
            {
                if (msg != Msg.LineStateChangedEx2) return;
                int state = (param >> 10) & 0x3F;
                var line = manager.DispGetLine(param & 0x3FF);
                int call = line.DispCallId;
                Console.WriteLine(DateTime.Now.ToString("HH:mm:ss.fff") + " " + user + " line " + (param & 0x3FF) + ": " + TelUrl.States[state] +
                                  ", peer " + line.DispPeerNumber + " " + line.DispPeerName + ", reason " + line.DispDiscReason + ", call " + call);
                if (state == (int)LS.LSRinging) After(answerAfter, () => { if (line.DispState == (int)LS.LSRinging) line.DispHookOff(); });
                else if (state == (int)LS.LSActive && hangUpAfter >= 0) After(hangUpAfter, () => { if (line.DispState == (int)LS.LSActive && line.DispCallId == call) line.DispHookOn(); });
            };
            string names;
            string server = Environment.GetEnvironmentVariable("IPPBX_SERVER") ?? "localhost";
            manager.RegisterUserEx(server, server, user, string.Empty, 0, 0, out names);
            Console.WriteLine(user + " signed on at " + server + " as user " + manager.DispClientConfig.userId);
            string command;
            while ((command = Console.ReadLine()) != null)
            {
                try
                {
                    if (command.StartsWith("dial ")) manager.DispSimpleDialEx2(command.Substring(5).Trim(), -1);
                    else if (command.Trim() == "hangup")
                        for (int i = 0; i < manager.DispNumberOfLines; i++)
                            if (manager.DispGetLine(i).DispState != (int)LS.LSInactive) manager.DispGetLine(i).DispHookOn();
                }
                catch (Exception ex)
                {
                    Console.WriteLine(command + ": " + ex.Message);
                }
            }
            // Standard input ended: the phone stays signed on until its process is ended.
            Thread.Sleep(Timeout.Infinite);
            GC.KeepAlive(manager);
            return 0;
        }

        private static void After(int seconds, Action action)
        {
            Task.Delay(seconds * 1000).ContinueWith(t =>
            {
                try { action(); }
                catch (Exception ex) { Console.WriteLine(ex.Message); }
            });
        }
    }
}
