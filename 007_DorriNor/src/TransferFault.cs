/*
 * Host fault that HidTelephonyDevice rethrows as TransferErrorException, passing on only the
 * message.
 */
using System;

internal sealed class TransferFault : ApplicationException
{
    public TransferFault(String message) : base(message)
    {
    }
}
