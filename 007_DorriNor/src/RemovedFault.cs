/*
 * Host fault that HidTelephonyDevice rethrows as DeviceRemovedException, passing on only the
 * message.
 */
using System;

internal sealed class RemovedFault : ApplicationException
{
    public RemovedFault(String message) : base(message)
    {
    }
}
