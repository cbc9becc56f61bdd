/*
 * Enumerates present device interfaces of one vendor through SetupAPI, the configuration manager
 * and HID calls, and tracks known groups and ungrouped devices. Start takes the first snapshot and
 * then hooks a DeviceChangeNotifier: arrivals schedule a refresh and removals start the event
 * pump. OnTimerTick drives refreshes from a one-shot timer. RemoveDevice updates the lists and
 * queues a change under syncRoot.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Diagnostics;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.Win32.SafeHandles;

internal sealed partial class DeviceMonitor : IDeviceObserver, IDisposable
{
    private const int VendorId = 0x0B0E;
    private const int RefreshInterval = 500;
    private const int RefreshAttempts = 20;

    private const int DIGCF_PRESENT = 0x02;
    private const int DIGCF_DEVICEINTERFACE = 0x10;
    private const int ERROR_NO_MORE_ITEMS = 259;
    private const uint GENERIC_READ_WRITE = 0xC0000000;
    private const uint FILE_SHARE_READ_WRITE = 3;
    private const uint OPEN_EXISTING = 3;
    private const int HIDP_STATUS_SUCCESS = 0x00110000;
    private const int LANGUAGE_ID_EN_US = 0x0409;
    private const int DeviceIdBufferSize = 1024;
    private const int TextBufferSize = 128;
    /// <summary>
    /// The product ID is read as four hex characters starting 14 characters after the start of the
    /// vendor tag in the device path.
    /// </summary>
    private const int VendorTagToProductIdOffset = 14;
    private const int ProductIdLength = 4;

    /// <summary>
    /// The pump task, the timer and both snapshots are set up before the notifier is hooked and its
    /// loop started. The one-argument Timer constructor leaves the timer disabled until Change is
    /// called.
    /// </summary>
    public void Start()
    {
        Trace.WriteLine(ResourceStrings.GetString(-1914576651));
        Task.Factory.StartNew(new Action(PumpEvents), TaskCreationOptions.LongRunning);
        refreshTimer = new Timer(new TimerCallback(OnTimerTick));
        knownGroups = CollectGroups(true);

        ReadOnlyCollection<DeviceInfo2> devices = Groups;
        List<DeviceInfo2> ungrouped = new List<DeviceInfo2>();
        // Keeps only devices that belong to no known group. DeviceCell binds one device to the
        // BelongsTo predicate.
        foreach (DeviceInfo2 device in devices)
        {
            DeviceCell cell = new DeviceCell();
            cell.Device = device;
            if (!knownGroups.Any(cell.BelongsTo))
                ungrouped.Add(cell.Device);
        }
        knownDevices = ungrouped;

        watcher = new DeviceChangeNotifier();
        watcher.AddDeviceArrived(new EventHandler(ScheduleRefresh));
        watcher.AddDeviceRemoved(new EventHandler(StartEventPump));
        watcher.StartMessageLoop();

        // Arms a single 500 ms tick; Timeout.Infinite disables the period, so OnTimerTick must
        // re-arm the timer itself.
        if (IsWaitTimedOut())
            refreshTimer.Change(RefreshInterval, Timeout.Infinite);

        Trace.WriteLine(ResourceStrings.GetString(-1914576729));
    }

    /// <summary>
    /// Rescans on every read, returning a fresh result of FindDevices for VendorId.
    /// </summary>
    public ReadOnlyCollection<DeviceInfo2> Groups
    {
        get
        {
            Trace.WriteLine(ResourceStrings.GetString(-1914576742));
            ReadOnlyCollection<DeviceInfo2> devices = FindDevices(VendorId);
            Trace.WriteLine(ResourceStrings.GetString(-1914576827));
            return devices;
        }
    }

    /// <summary>
    /// Drops devices that belong to any group from CollectGroups(false) and builds a new list on
    /// each read, independent of knownDevices.
    /// </summary>
    public ReadOnlyCollection<DeviceInfo2> AvailableDevices
    {
        get
        {
            Trace.WriteLine(ResourceStrings.GetString(-1914576847));
            List<DeviceGroup> groups = CollectGroups(false);
            ReadOnlyCollection<DeviceInfo2> devices = Groups;
            List<DeviceInfo2> available = new List<DeviceInfo2>();
            foreach (DeviceInfo2 device in devices)
            {
                AvailableDeviceFilter filter = new AvailableDeviceFilter();
                filter.Device = device;
                if (!groups.Any(filter.BelongsTo))
                    available.Add(filter.Device);
            }
            Trace.WriteLine(ResourceStrings.GetString(-1914576391));
            return new ReadOnlyCollection<DeviceInfo2>(available);
        }
    }

    /// <summary>
    /// Never returns null: a failed scan is traced and yields an empty collection.
    /// </summary>
    private static ReadOnlyCollection<AppInfo> EnumerateDevices()
    {
        ReadOnlyCollection<AppInfo> entries = ScanDeviceInterfaces(VendorId);
        if (entries != null)
            return new ReadOnlyCollection<AppInfo>(entries);

        Trace.WriteLine(ResourceStrings.GetString(-1914576478));
        return new ReadOnlyCollection<AppInfo>(new List<AppInfo>());
    }

    /// <summary>
    /// Decodes one binary-coded decimal byte, with the high nibble as tens and the low nibble as
    /// units: 0x25 gives 2*10+5 = 25. Nibbles above 9 are not rejected, so 0x1A gives 20.
    /// </summary>
    private static int FromBcd(int value)
    {
        return (value >> 4) * 10 + (value & 0x0F);
    }

    /// <summary>
    /// Returns null after any SetupAPI, configuration manager, file or HID failure, freeing what it
    /// holds. It skips interfaces that have no path, no vendor tag, a non-hex product ID or an
    /// empty product string.
    /// </summary>
    private static ReadOnlyCollection<AppInfo> ScanDeviceInterfaces(int vendorId)
    {
        Guid hidGuid = GetCachedGuid();
        List<AppInfo> found = new List<AppInfo>();
        string vendorTag = string.Format(ResourceStrings.GetString(-1914576549), vendorId);

        IntPtr deviceSet = NativeMethods.SetupDiGetClassDevs(ref hidGuid, IntPtr.Zero, IntPtr.Zero, DIGCF_PRESENT | DIGCF_DEVICEINTERFACE);
        // -1 is INVALID_HANDLE_VALUE, the failure result of SetupDiGetClassDevs.
        if (deviceSet.ToInt64() == -1L)
        {
            Trace.WriteLine(ResourceStrings.GetString(-1914575571) + Marshal.GetLastWin32Error());
            return null;
        }

        // Runs until enumeration reports ERROR_NO_MORE_ITEMS; any other enumeration error ends the
        // scan with null.
        for (int index = 0; ; index++)
        {
            NativeMethods.DeviceInterfaceData interfaceData = new NativeMethods.DeviceInterfaceData();
            interfaceData.Size = Marshal.SizeOf(interfaceData);
            interfaceData.Flags = 0;
            interfaceData.Reserved = IntPtr.Zero;

            if (!NativeMethods.SetupDiEnumDeviceInterfaces(deviceSet, IntPtr.Zero, ref hidGuid, index, ref interfaceData))
            {
                if (Marshal.GetLastWin32Error() == ERROR_NO_MORE_ITEMS)
                    break;
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                return null;
            }

            int requiredSize = 0;
            NativeMethods.DeviceInfoData deviceData = new NativeMethods.DeviceInfoData();
            deviceData.Size = Marshal.SizeOf(deviceData);
            NativeMethods.DeviceInterfaceDetail detail = new NativeMethods.DeviceInterfaceDetail();
            // cbSize is the size of the fixed part of the detail structure, not the path buffer.
            // On 32-bit that is 4 plus one character, 6 with two-byte characters, and on 64-bit it
            // is 8 because of alignment.
            detail.Size = IntPtr.Size == 4 ? 4 + Marshal.SystemDefaultCharSize : 8;

            // This first call only asks for requiredSize, so its expected failure is ignored. The
            // second call fills detail and deviceData, whose DevInst feeds CM_Get_Parent.
            NativeMethods.SetupDiGetDeviceInterfaceDetail(deviceSet, ref interfaceData, IntPtr.Zero, 0, ref requiredSize, IntPtr.Zero);
            if (!NativeMethods.SetupDiGetDeviceInterfaceDetail(deviceSet, ref interfaceData, ref detail, requiredSize, ref requiredSize, ref deviceData))
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914576605) + Marshal.GetLastWin32Error());
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                return null;
            }

            string devicePath = detail.DevicePath;
            if (devicePath == null)
                continue;

            // The tag is searched in the upper-cased path, so it matches only if vendorTag is
            // itself upper case.
            int tagPosition = devicePath.ToUpper().IndexOf(vendorTag);
            if (tagPosition == -1)
                continue;

            int productId;
            // Substring throws if the path ends before the four characters. Text that is not hex
            // only skips the interface.
            string productIdText = devicePath.Substring(tagPosition + VendorTagToProductIdOffset, ProductIdLength);
            if (!int.TryParse(productIdText, NumberStyles.HexNumber, null, out productId))
                continue;

            uint parent;
            // Zero means success. The parent's device ID becomes the description.
            if (NativeMethods.CM_Get_Parent(out parent, deviceData.DevInst, 0) != 0)
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914576217) + Marshal.GetLastWin32Error());
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                return null;
            }

            IntPtr idBuffer = Marshal.AllocHGlobal(DeviceIdBufferSize);
            if (NativeMethods.CM_Get_Device_ID(parent, idBuffer, DeviceIdBufferSize, 0) != 0)
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914576291) + Marshal.GetLastWin32Error());
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                Marshal.FreeHGlobal(idBuffer);
                return null;
            }
            string description = Marshal.PtrToStringAuto(idBuffer);

            // Moves up one more level, and the grandparent's device ID becomes the location. The
            // result of the second CM_Get_Device_ID is not checked.
            if (NativeMethods.CM_Get_Parent(out parent, parent, 0) != 0)
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914576217) + Marshal.GetLastWin32Error());
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                Marshal.FreeHGlobal(idBuffer);
                return null;
            }
            NativeMethods.CM_Get_Device_ID(parent, idBuffer, DeviceIdBufferSize, 0);
            string location = Marshal.PtrToStringAuto(idBuffer);
            Marshal.FreeHGlobal(idBuffer);

            // Opened without flags, for the synchronous HidD queries only; it is closed at the end
            // of each iteration.
            SafeFileHandle file = NativeMethods.CreateFile(devicePath, GENERIC_READ_WRITE, FILE_SHARE_READ_WRITE, IntPtr.Zero, OPEN_EXISTING, 0, IntPtr.Zero);
            if (file.IsInvalid)
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914575888) + Marshal.GetLastWin32Error());
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                return null;
            }

            NativeMethods.HidAttributes attributes = new NativeMethods.HidAttributes();
            attributes.Size = Marshal.SizeOf(attributes);
            if (!NativeMethods.HidD_GetAttributes(file, ref attributes))
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914576009) + Marshal.GetLastWin32Error());
                file.Close();
                file.Dispose();
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                return null;
            }

            // The high byte holds the major version and the low byte the minor, each in BCD:
            // 0x0123 gives major 1 and minor 23, so version 1.23.
            int majorBcd = (attributes.VersionNumber & 0xFF00) >> 8;
            int minorBcd = attributes.VersionNumber & 0xFF;
            Version version = new Version(FromBcd(majorBcd), FromBcd(minorBcd));

            IntPtr textBuffer = Marshal.AllocHGlobal(TextBufferSize);
            if (!NativeMethods.HidD_GetProductString(file, textBuffer, (uint)TextBufferSize))
            {
                Trace.WriteLine(ResourceStrings.GetString(-1914575640) + Marshal.GetLastWin32Error());
                file.Close();
                file.Dispose();
                Marshal.FreeHGlobal(textBuffer);
                NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                return null;
            }

            string product = Marshal.PtrToStringAuto(textBuffer);
            // An empty product string drops the interface: no AppInfo is added, but the file is
            // still closed below.
            if (string.IsNullOrEmpty(product))
            {
                Marshal.FreeHGlobal(textBuffer);
            }
            else
            {
                // A failed serial query is only traced and does not prevent the entry from being
                // added.
                if (!NativeMethods.HidD_GetSerialNumberString(file, textBuffer, (uint)TextBufferSize))
                    Trace.WriteLine(ResourceStrings.GetString(-1914575713) + Marshal.GetLastWin32Error());

                string serial = Marshal.PtrToStringAuto(textBuffer);
                // A serial whose first character has code 0x0409, the en-US language ID, becomes
                // an empty string.
                if (!string.IsNullOrEmpty(serial) && serial[0] == LANGUAGE_ID_EN_US)
                    serial = string.Empty;
                Marshal.FreeHGlobal(textBuffer);

                IntPtr preparsedData;
                if (!NativeMethods.HidD_GetPreparsedData(file, out preparsedData))
                {
                    Trace.WriteLine(ResourceStrings.GetString(-1914575864) + Marshal.GetLastWin32Error());
                    file.Close();
                    file.Dispose();
                    NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                    return null;
                }

                NativeMethods.HidCapabilities capabilities;
                // Of the capabilities, only UsagePage is used: it is stored through SetProductId
                // and described by CodeDescriptions.Describe.
                if (NativeMethods.HidP_GetCaps(preparsedData, out capabilities) != HIDP_STATUS_SUCCESS)
                {
                    Trace.WriteLine(ResourceStrings.GetString(-1914575434) + Marshal.GetLastWin32Error());
                    file.Close();
                    file.Dispose();
                    NativeMethods.HidD_FreePreparsedData(preparsedData);
                    NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
                    return null;
                }

                AppInfo info = new AppInfo();
                info.SetId(vendorId);
                info.SetIndex(productId);
                info.SetName(product);
                info.SetFirmwareVersion(version);
                info.SetSerialNumber(serial);
                info.SetKey(devicePath);
                info.SetProductId((int)capabilities.UsagePage);
                info.SetModel(CodeDescriptions.Describe(capabilities.UsagePage));
                info.SetDescription(description);
                info.SetLocation(location);
                found.Add(info);

                NativeMethods.HidD_FreePreparsedData(preparsedData);
            }

            file.Close();
            file.Dispose();
        }

        NativeMethods.SetupDiDestroyDeviceInfoList(deviceSet);
        return new ReadOnlyCollection<AppInfo>(found);
    }

    /// <summary>
    /// Removes the group from knownGroups and every device it owns from knownDevices, then queues a
    /// QueuedChange carrying the group. All three changes happen under syncRoot; the trace runs
    /// before the lock.
    /// </summary>
    private void RemoveDevice(DeviceGroup group)
    {
        GroupHolder holder = new GroupHolder();
        holder.Group = group;
        Trace.WriteLine(ResourceStrings.GetString(-1914575247) + holder.Group.Name());

        lock (syncRoot)
        {
            knownGroups.Remove(holder.Group);
            knownDevices.RemoveAll(holder.Owns);

            QueuedChange change = new QueuedChange();
            change.SetGroup(holder.Group);
            eventQueue.Add(change);
        }
    }

    /// <summary>
    /// While IsWaitTimedOut holds, a tick only resets refreshDelay to 20 and re-arms. Otherwise it
    /// refreshes and re-arms while the decremented count stays above zero, so a reset to 20 gives
    /// 20 refreshes 500 ms apart.
    /// </summary>
    private void OnTimerTick(object state)
    {
        try
        {
            if (IsWaitTimedOut())
            {
                lock (timerLock)
                {
                    refreshDelay = RefreshAttempts;
                }
                refreshTimer.Change(RefreshInterval, Timeout.Infinite);
                return;
            }

            RefreshDevices();

            lock (timerLock)
            {
                if (--refreshDelay > 0)
                    refreshTimer.Change(RefreshInterval, Timeout.Infinite);
            }
        }
        catch (Exception ex)
        {
            // An exception here skips the re-arm, leaving the timer stopped until Change is called
            // again. Catching it keeps the exception from escaping the thread-pool callback.
            Trace.WriteLine(string.Format(ResourceStrings.GetString(-1914575298), ex.Message));
        }
    }

    /// <summary>
    /// Waits 100 ms, then refreshes, and traces any exception instead of letting it reach the
    /// caller.
    /// </summary>
    private void RefreshAfterDelay()
    {
        try
        {
            Thread.Sleep(100);
            RefreshDevices();
        }
        catch (Exception ex)
        {
            Trace.WriteLine(string.Format(ResourceStrings.GetString(-1914574856), ex.Message));
        }
    }
}
