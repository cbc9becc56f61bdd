/*
 * Declares P/Invoke bindings to kernel32 CreateFile and CloseHandle. CreateFile returns a
 * SafeFileHandle, so the runtime can release the handle, and SetLastError lets callers read the
 * Win32 error through Marshal.GetLastWin32Error after a failure.
 */
using System;
using System.Runtime.InteropServices;
using Microsoft.Win32.SafeHandles;

internal sealed class FileNativeMethods
{
    [DllImport("kernel32.dll", EntryPoint = "CreateFile", SetLastError = true, CharSet = CharSet.Auto)]
    internal static extern SafeFileHandle CreateFile(
        string fileName,						// file name
        uint desiredAccess,                     // access mode
        uint shareMode,							// share mode
        IntPtr securityAttributes,              // SD
        uint creationDisposition,               // how to create
        uint flagsAndAttributes,				// file attributes
        IntPtr templateFile);

    [DllImport("kernel32.dll", EntryPoint = "CloseHandle", SetLastError = true)]
    internal static extern Boolean CloseHandle(
        IntPtr hObject);
}
