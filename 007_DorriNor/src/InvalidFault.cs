/*
 * Host fault that HidTelephonyDevice rethrows as DeviceInvalidException, passing on only the
 * message.
 */
using System;

internal sealed class InvalidFault : ApplicationException
{
    public InvalidFault(String message) : base(message)
    {
    }
}
