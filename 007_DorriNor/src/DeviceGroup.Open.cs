/*
 * Opens the first entry's device path as an overlapped read/write handle and starts asynchronous
 * reads through a read-only FileStream.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.InteropServices;

internal sealed partial class DeviceGroup : IEquatable<DeviceGroup>, IDisposable
{
    private const uint GENERIC_READ_WRITE = 0xC0000000;
    private const uint FILE_SHARE_READ_WRITE = 3;
    private const uint OPEN_EXISTING = 3;
    private const uint FILE_FLAG_OVERLAPPED = 0x40000000;
    private const int ReadBufferSize = 128;

    public void Open(StateNotification notification)
    {
        // A non-null closedHandler marks an open already attempted. It is set before CreateFile,
        // so a failed open also makes later calls return without retrying.
        if (Entries().Count > 0 && closedHandler == null)
        {
            closedHandler = notification;
            handle = FileNativeMethods.CreateFile(Entries()[0].GetKey(), GENERIC_READ_WRITE, FILE_SHARE_READ_WRITE, IntPtr.Zero, OPEN_EXISTING, FILE_FLAG_OVERLAPPED, IntPtr.Zero);
            if (!handle.IsInvalid)
            {
                // isAsync true must match the FILE_FLAG_OVERLAPPED handle for FileStream to accept
                // it.
                stream = new FileStream(handle, FileAccess.Read, ReadBufferSize, true);
                StartRead();
                return;
            }

            Trace.WriteLine(ResourceStrings.GetString(-1914575055) + Marshal.GetLastWin32Error());
        }
    }
}
