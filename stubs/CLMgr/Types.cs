// Stands in for the PBX client line manager (COM) and the PBX: the version struct, the notification delegate and the message numbers.
namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    /// <summary>Version of the line manager, as GetVersion fills it.</summary>
    [StructLayout(LayoutKind.Sequential, Pack = 4)]
    public struct CLMGRVERSIONINFO
    {
        public int dwMajorVersion;
        public int dwMinorVersion;
        public int dwBuildNumber;
    }

    /// <summary>The line manager's one notification: a message number and its parameter.</summary>
    public delegate void IClientLineMgrEventsDisp_DispOnLineMgrNotificationEventHandler(int msg, int param);

    /// <summary>Notification numbers the line manager posts (the positions of the callers' LineMessage list).</summary>
    internal static class Msg
    {
        public const int LineStateChanged = 0;      // param: line number
        public const int LineDetailsChanged = 2;    // param: line number (DTMF received)
        public const int UserDataChanged = 3;
        public const int WaveDeviceChanged = 7;     // microphone switched
        public const int NumberOfLinesChanged = 10;
        public const int ClientShutDownRequest = 11;
        public const int CtiPairingStateChanged = 20; // param: pairing state
        public const int SIPRegistrationStateChanged = 30; // param: 0 registered, 0x100 unregistered
        public const int WaveFilePlayed = 31;       // param: line number, -1 for the manager's own playback
        public const int LineStateChangedEx2 = 35;  // param: line in bits 0..9, state in bits 10..15 (version 7 and later)
    }

    /// <summary>Disconnect reasons the simulated PBX gives (the callers' DisconnectReason numbers).</summary>
    internal static class Disc
    {
        public const int Normal = 0;
        public const int Busy = 1;
        public const int Rejected = 2;
        public const int Cancelled = 3;
        public const int Transferred = 4;
        public const int Unreachable = 10;
    }
}
