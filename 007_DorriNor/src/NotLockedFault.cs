/*
 * Host fault that HidTelephonyDevice rethrows as DeviceNotLockedException, passing on only the
 * message.
 */
using System;

internal sealed class NotLockedFault : ApplicationException
{
    public NotLockedFault(String message) : base(message)
    {
    }
}
