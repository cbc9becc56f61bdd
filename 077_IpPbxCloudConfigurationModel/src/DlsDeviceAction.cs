/*
 * Flags-marked DLS device actions, where None (0) means no action is requested.
 */
using System;
namespace IpPbx.Cloud.Configuration.Model
{
    [Flags]
    public enum DlsDeviceAction
    {
        None = 0,
        FactoryResetOnNextConnect = 1,
        Reconnect = 2,
        ResetTerminalId = 3
    }
}
