using System;

/// <summary>
/// Host fault mapped to DorriNor.TimeoutException by HidTelephonyDevice.
/// </summary>
internal sealed class TimeoutFault : ApplicationException
{
    public TimeoutFault(String message) : base(message)
    {
    }
}
