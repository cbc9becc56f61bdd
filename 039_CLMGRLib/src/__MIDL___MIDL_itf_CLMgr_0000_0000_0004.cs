/*
 * Numbers ten event kinds consecutively, from 0 (PubHITIncomingCall) to 9 (PubHITDisconnect).
 * __MIDL___MIDL_itf_CLMgr_0000_0000_0005 stores one of them as a 4-byte int.
 */
namespace CLMGRLib
{
    public enum __MIDL___MIDL_itf_CLMgr_0000_0000_0004
    {
        PubHITIncomingCall = 0,
        PubHITOutgoingCall = 1,
        PubHITConnect = 2,
        PubHITHold = 3,
        PubHITConference = 4,
        PubHITTransferCall = 5,
        PubHITTransferFailed = 6,
        PubHITBlindTransferCall = 7,
        PubHITBlindTransferFailed = 8,
        PubHITDisconnect = 9
    }
}
