/*
 * P/Invoke declarations and layout structs for Win32 device enumeration through SetupAPI and the
 * configuration manager, HID queries, device-change notification and file handles. It also has one
 * helper that registers a window for device-interface notifications. The structs copy the native
 * field order. Those beginning with Size follow the Win32 rule that the caller sets that field
 * before the call.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;
using Microsoft.Win32.SafeHandles;


internal sealed class NativeMethods
{
    /// <summary>
    /// Returns IntPtr.Zero on failure, and SetLastError lets callers read
    /// Marshal.GetLastWin32Error.
    /// </summary>
    [DllImport("user32.dll", EntryPoint = "RegisterDeviceNotification", SetLastError = true)]
    internal static extern IntPtr RegisterDeviceNotification(IntPtr recipient, IntPtr filter, uint flags);
    [DllImport("user32.dll", EntryPoint = "UnregisterDeviceNotification", SetLastError = true)]
    internal static extern uint UnregisterDeviceNotification(IntPtr handle);
    [DllImport("setupapi.dll", EntryPoint = "SetupDiGetClassDevs", CharSet = CharSet.Auto)]
    internal static extern IntPtr SetupDiGetClassDevs(ref Guid classGuid, IntPtr enumerator, IntPtr parent, int flags);
    /// <summary>
    /// This overload takes an int in place of the GUID pointer, so 0 can be passed when the
    /// enumerator string and flags select the devices.
    /// </summary>
    [DllImport("setupapi.dll", EntryPoint = "SetupDiGetClassDevs", CharSet = CharSet.Auto)]
    internal static extern IntPtr SetupDiGetClassDevs(int classGuid, string enumerator, IntPtr parent, int flags);
    [DllImport("setupapi.dll", EntryPoint = "SetupDiEnumDeviceInfo")]
    internal static extern bool SetupDiEnumDeviceInfo(IntPtr deviceInfoSet, int index, ref DeviceInfoData deviceInfoData);
    [DllImport("setupapi.dll", EntryPoint = "SetupDiEnumDeviceInterfaces", CharSet = CharSet.Auto, SetLastError = true)]
    internal static extern bool SetupDiEnumDeviceInterfaces(IntPtr deviceInfoSet, IntPtr deviceInfoData, ref Guid interfaceClassGuid, int index, ref DeviceInterfaceData deviceInterfaceData);
    /// <summary>
    /// Passing IntPtr.Zero and 0 asks only for requiredSize, the first step of the usual two-call
    /// pattern. The overload below then fills the detail struct.
    /// </summary>
    [DllImport("setupapi.dll", EntryPoint = "SetupDiGetDeviceInterfaceDetail", CharSet = CharSet.Auto, SetLastError = true)]
    internal static extern bool SetupDiGetDeviceInterfaceDetail(IntPtr deviceInfoSet, ref DeviceInterfaceData deviceInterfaceData, IntPtr detailData, int detailSize, ref int requiredSize, IntPtr deviceInfoData);
    [DllImport("setupapi.dll", EntryPoint = "SetupDiGetDeviceInterfaceDetail", CharSet = CharSet.Auto, SetLastError = true)]
    internal static extern bool SetupDiGetDeviceInterfaceDetail(IntPtr deviceInfoSet, ref DeviceInterfaceData deviceInterfaceData, ref DeviceInterfaceDetail detailData, int detailSize, ref int requiredSize, ref DeviceInfoData deviceInfoData);
    [DllImport("setupapi.dll", EntryPoint = "SetupDiGetDeviceRegistryProperty", CharSet = CharSet.Auto, SetLastError = true)]
    internal static extern bool SetupDiGetDeviceRegistryProperty(IntPtr deviceInfoSet, ref DeviceInfoData deviceInfoData, int property, ref int propertyRegDataType, IntPtr propertyBuffer, int propertyBufferSize, ref int requiredSize);
    /// <summary>
    /// The StringBuilder needs a capacity of at least deviceInstanceIdSize, and requiredSize
    /// reports the length needed.
    /// </summary>
    [DllImport("setupapi.dll", EntryPoint = "SetupDiGetDeviceInstanceId", CharSet = CharSet.Auto, SetLastError = true)]
    internal static extern bool SetupDiGetDeviceInstanceId(IntPtr deviceInfoSet, ref DeviceInfoData deviceInfoData, StringBuilder deviceInstanceId, int deviceInstanceIdSize, out int requiredSize);
    [DllImport("setupapi.dll", EntryPoint = "SetupDiDestroyDeviceInfoList", SetLastError = true)]
    internal static extern bool SetupDiDestroyDeviceInfoList(IntPtr deviceInfoSet);
    /// <summary>
    /// Both configuration-manager calls return CONFIGRET codes, where 0 means success.
    /// </summary>
    [DllImport("setupapi.dll", EntryPoint = "CM_Get_Parent")]
    internal static extern int CM_Get_Parent(out uint parent, uint devInst, int flags);
    [DllImport("setupapi.dll", EntryPoint = "CM_Get_Device_ID", CharSet = CharSet.Auto)]
    internal static extern int CM_Get_Device_ID(uint devInst, IntPtr buffer, int bufferLength, int flags);
    [DllImport("hid.dll", EntryPoint = "HidD_GetHidGuid", SetLastError = true)]
    internal static extern void HidD_GetHidGuid(ref Guid hidGuid);
    [DllImport("hid.dll", EntryPoint = "HidD_GetAttributes", SetLastError = true)]
    internal static extern bool HidD_GetAttributes(SafeFileHandle hidDevice, ref HidAttributes attributes);
    /// <summary>
    /// For the HidD string calls, bufferLength is in bytes and the text written is UTF-16.
    /// </summary>
    [DllImport("hid.dll", EntryPoint = "HidD_GetProductString", SetLastError = true)]
    internal static extern bool HidD_GetProductString(SafeFileHandle hidDevice, IntPtr buffer, uint bufferLength);
    [DllImport("hid.dll", EntryPoint = "HidD_GetSerialNumberString", SetLastError = true)]
    internal static extern bool HidD_GetSerialNumberString(SafeFileHandle hidDevice, IntPtr buffer, uint bufferLength);
    [DllImport("hid.dll", EntryPoint = "HidD_GetIndexedString", SetLastError = true)]
    internal static extern bool HidD_GetIndexedString(SafeFileHandle hidDevice, uint stringIndex, IntPtr buffer, uint bufferLength);
    /// <summary>
    /// Every successful call must be matched by HidD_FreePreparsedData on the returned pointer.
    /// </summary>
    [DllImport("hid.dll", EntryPoint = "HidD_GetPreparsedData", SetLastError = true)]
    internal static extern bool HidD_GetPreparsedData(SafeFileHandle hidDevice, out IntPtr preparsedData);
    [DllImport("hid.dll", EntryPoint = "HidD_FreePreparsedData", SetLastError = true)]
    internal static extern bool HidD_FreePreparsedData(IntPtr preparsedData);
    /// <summary>
    /// Returns a status code instead of a bool, so callers compare it with the HID success status.
    /// </summary>
    [DllImport("hid.dll", EntryPoint="HidP_GetCaps", SetLastError=true)]
    internal static extern int HidP_GetCaps(IntPtr preparsedData, out HidCapabilities capabilities);
    /// <summary>
    /// Blocks until no device installation is pending or the timeout in milliseconds runs out.
    /// </summary>
    [DllImport("cfgmgr32.dll", EntryPoint = "CMP_WaitNoPendingInstallEvents")]
    internal static extern int CMP_WaitNoPendingInstallEvents(int timeout);
    /// <summary>
    /// The returned SafeFileHandle closes itself when disposed, and a failed open shows as
    /// IsInvalid.
    /// </summary>
    [DllImport("kernel32.dll", EntryPoint = "CreateFile", CharSet = CharSet.Auto, SetLastError = true)]
    internal static extern SafeFileHandle CreateFile(string fileName, uint desiredAccess, uint shareMode, IntPtr securityAttributes, uint creationDisposition, uint flagsAndAttributes, IntPtr templateFile);
    [DllImport("kernel32.dll", EntryPoint = "CloseHandle", SetLastError = true)]
    public static extern bool CloseHandle(IntPtr handle);

    /// <summary>
    /// Matches SP_DEVINFO_DATA. DevInst is the handle that CM_Get_Parent and CM_Get_Device_ID take.
    /// </summary>
    internal struct DeviceInfoData
    {
        public int Size;
        public Guid ClassGuid;
        public uint DevInst;
        public IntPtr Reserved;
    }
    /// <summary>
    /// Matches SP_DEVICE_INTERFACE_DATA.
    /// </summary>
    internal struct DeviceInterfaceData
    {
        public int Size;
        public Guid InterfaceClassGuid;
        public int Flags;
        public IntPtr Reserved;
    }
    /// <summary>
    /// Matches SP_DEVICE_INTERFACE_DETAIL_DATA, with the path as an inline 256-character buffer.
    /// Size must hold the native header size the API expects, not Marshal.SizeOf of this whole
    /// struct.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Auto)]
    internal struct DeviceInterfaceDetail
    {
        public int Size;
        [MarshalAs(UnmanagedType.ByValTStr, SizeConst = 256)]
        public string DevicePath;
    }
    /// <summary>
    /// Matches HIDD_ATTRIBUTES. The ids are signed shorts, so a value such as 0x9000 reads as
    /// -28672.
    /// </summary>
    internal struct HidAttributes
    {
        public int Size;
        public short VendorId;
        public short ProductId;
        public short VersionNumber;
    }
    /// <summary>
    /// Field layout matches DEV_BROADCAST_DEVICEINTERFACE, with NameOffset standing for the first
    /// UTF-16 character of the name.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
    internal struct BroadcastHandle
    {
        public int Size;
        public int DeviceType;
        public int Reserved;
        public Guid EventGuid;
        public ushort NameOffset;
    }
    /// <summary>
    /// Matches HIDP_CAPS. Every field is a 2-byte ushort, so Pack = 1 adds no padding, and Reserved
    /// must have exactly 17 entries.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 1)]
    internal struct HidCapabilities
    {
        public ushort Usage;
        public ushort UsagePage;
        public ushort InputReportByteLength;
        public ushort OutputReportByteLength;
        public ushort FeatureReportByteLength;
        [MarshalAs(UnmanagedType.ByValArray, SizeConst = 17)]
        public ushort[] Reserved;
        public ushort NumberLinkCollectionNodes;
        public ushort NumberInputButtonCaps;
        public ushort NumberInputValueCaps;
        public ushort NumberInputDataIndices;
        public ushort NumberOutputButtonCaps;
        public ushort NumberOutputValueCaps;
        public ushort NumberOutputDataIndices;
        public ushort NumberFeatureButtonCaps;
        public ushort NumberFeatureValueCaps;
        public ushort NumberFeatureDataIndices;
    }

    /// <summary>
    /// Registers windowHandle for notifications on the interface class whose GUID comes from a
    /// resource string. It returns the notification handle, or IntPtr.Zero on failure.
    /// </summary>
    internal static IntPtr RegisterHandleNotification(IntPtr windowHandle)
    {
        var broadcast = default(BroadcastHandle);
        IntPtr intPtr = IntPtr.Zero;
        IntPtr result;
        try
        {
            // With 4-byte alignment the fields take 4+4+4+16+2 = 30 bytes, which are padded to 32.
            var num = Marshal.SizeOf(broadcast);
            broadcast.Size = num;
            broadcast.DeviceType = 5;
            broadcast.Reserved = 0;
            // new Guid throws FormatException when the resource text is not a GUID, and the
            // finally block then has nothing to free.
            broadcast.EventGuid = new Guid(ResourceStrings.GetString(-1914568960));
            broadcast.NameOffset = 0;
            intPtr = Marshal.AllocHGlobal(num);
            Marshal.StructureToPtr(broadcast, intPtr, true);
            // Flags of 0 mean the recipient is a window handle, so notifications arrive as window
            // messages.
            result = RegisterDeviceNotification(windowHandle, intPtr, 0u);
        }
        finally
        {
            if (intPtr != IntPtr.Zero)
            {
                // The unmanaged copy is freed whether or not registration succeeded.
                Marshal.FreeHGlobal(intPtr);
            }
        }
        return result;
    }
}
