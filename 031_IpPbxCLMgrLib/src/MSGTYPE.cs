namespace IpPbx.CLMgrLib
{
    /// <summary>
    /// Message type values, from 0 for none up to 4.
    /// </summary>
    public enum MSGTYPE
    {
        TypeNone = 0,
        Hallo = 1,
        Bye = 2,
        msg = 3,
        State = 4
    }
}
