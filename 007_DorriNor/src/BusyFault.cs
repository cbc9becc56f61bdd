/*
 * Host fault that HidTelephonyDevice rethrows as DeviceBusyException, passing on only the message.
 */
using System;

internal sealed class BusyFault : ApplicationException
{
    public BusyFault(String message) : base(message)
    {
    }
}
