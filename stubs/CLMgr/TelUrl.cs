// Stands in for the PBX client line manager (COM) and the PBX: the PBX client's tel: URL handler, which dials the URL's number on the line manager.
namespace IpPbx.CLMgrLib
{
    using System;

    /// <summary>
    /// A tel: URL handed over by the desktop shell (shell/xdg-open): signs on as this machine's user at the PBX named by
    /// IPPBX_SERVER (else "localhost"), dials the URL's dial string (unescaped, a "*code#number" prefix form as it is) on the
    /// first free line and prints what the line does. The PBX stand-in knows only its signed-on users: any other number
    /// ends busy or unreachable, as the printed reason says.
    /// </summary>
    internal static class TelUrl
    {
        internal static readonly string[] States =
        {
            "Inactive", "HookOff", "DialTone", "Ringing", "Dialing", "Alerting", "Knocking", "Busy", "Active", "OnHold",
            "ConferenceActive", "ConferenceOnHold", "Terminated", "Transferring", "Disabled", "DirectCall"
        };

        public static bool Handles(string[] args) => args.Length == 1 && args[0].StartsWith("tel:", StringComparison.OrdinalIgnoreCase);

        public static int Dial(string url)
        {
            string number = Uri.UnescapeDataString(url.Substring(4));
            var manager = new ClientLineMgrClass();
            string user;
            manager.RegisterUserEx(Environment.GetEnvironmentVariable("IPPBX_SERVER") ?? "localhost", null, null, null, 2, 0, out user);
            int line = manager.DispSimpleDialEx2(number, -1);
            Console.WriteLine("tel: " + user + " dials " + number + " on line " + line);
            var l = manager.DispGetLine(line);
            Console.WriteLine("line " + line + ": " + States[l.DispState] + (l.DispState == 7 || l.DispState == 12 ? " (reason " + l.DispDiscReason + ")" : string.Empty));
            manager.ReleaseUserEx();
            return 0;
        }
    }
}
