namespace IpPbx.CLMgrLib
{
    /// <summary>
    /// Message direction values, from 0 for none up to 3.
    /// </summary>
    public enum MSGDIR
    {
        DirNone = 0,
        Request = 1,
        ResponseOK = 2,
        ResponseTimeout = 3
    }
}
