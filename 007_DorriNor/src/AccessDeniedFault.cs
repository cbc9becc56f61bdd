/*
 * Host fault that HidTelephonyDevice rethrows as DeviceAccessDeniedException, passing on only the
 * message.
 */
using System;

internal sealed class AccessDeniedFault : ApplicationException
{
    public AccessDeniedFault(String message) : base(message)
    {
    }
}
