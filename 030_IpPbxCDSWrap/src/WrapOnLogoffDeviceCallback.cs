/*
 * The public Dispose forwards to the overridable Dispose(bool) with true, so subclasses can extend
 * cleanup.
 */
using System;
using System.Runtime.InteropServices;

internal class WrapOnLogoffDeviceCallback : IDisposable
{
    private void ReleaseResources()
    {
    }

    protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
    {
    }

    public void Dispose()
    {
        this.Dispose(true);
        // Skips finalization after explicit disposal.
        GC.SuppressFinalize(this);
    }
}
