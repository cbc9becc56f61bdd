/*
 * Tracks connected devices and reports arrivals and removals through four delegate lists.
 * RefreshDevices runs under syncRoot. It groups enumerated AppInfo entries by location with
 * CollectGroups and diffs the groups against knownGroups. It then diffs the DeviceInfo2 records
 * that no group covers against knownDevices. Each difference becomes a QueuedChange on eventQueue,
 * and PumpEvents takes from that queue and invokes the matching handlers outside RefreshDevices.
 * ScheduleRefresh re-arms refreshTimer for a one-shot tick 500 ms later.
 */
using System;
using System.Runtime.InteropServices;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Collections.Concurrent;

internal sealed partial class DeviceMonitor : IDeviceObserver, IDisposable
{
    /// <summary>
    /// HID interface class GUID, filled by GetCachedGuid and shared by all instances.
    /// </summary>
    private static Guid cachedGuid = Guid.Empty;

    private DeviceChangeNotifier watcher;

    /// <summary>
    /// DeviceInfo2 records from the last RefreshDevices pass that no group claimed; the baseline
    /// for the next device diff.
    /// </summary>
    private System.Collections.Generic.List<DeviceInfo2> knownDevices;
    /// <summary>
    /// Groups from the last RefreshDevices pass. The list is replaced whole on each pass and
    /// disposed by Dispose.
    /// </summary>
    private System.Collections.Generic.List<DeviceGroup> knownGroups;

    private System.Threading.Timer refreshTimer;

    /// <summary>
    /// Serialises RefreshDevices so two passes cannot interleave their diffs and list swaps.
    /// </summary>
    private readonly object syncRoot = new object();

    /// <summary>
    /// Guards refreshDelay, which ScheduleRefresh resets to 20.
    /// </summary>
    private object timerLock = new object();
    private int refreshDelay;

    /// <summary>
    /// Hands changes from RefreshDevices to PumpEvents; Take blocks until an entry arrives.
    /// </summary>
    readonly BlockingCollection<QueuedChange> eventQueue = new BlockingCollection<QueuedChange>();

    /// <summary>
    /// The Subscribe overloads extend deviceAdded and groupAdded, and the Attach overloads extend
    /// deviceRemoved and groupRemoved. Each field is null while no handler is attached.
    /// </summary>
    private DeviceNotification deviceAdded;
    private DeviceNotification deviceRemoved;
    private StateNotification groupAdded;
    private StateNotification groupRemoved;

    #region Constructors
    public DeviceMonitor()
    {
    }
    #endregion Constructors

    #region Events
    /// <summary>
    /// Adds value to deviceAdded without a lock. Delegate.Combine builds a new invocation list, and
    /// CompareExchange publishes it only if deviceAdded still holds the list read at the top. If
    /// another thread swapped the list meanwhile, the loop rereads and retries, so no concurrent
    /// subscription is lost.
    /// </summary>
    public void Subscribe(DeviceNotification value)
    {
        DeviceNotification original;
        DeviceNotification desired;
        do
        {
            original = deviceAdded;
            desired = (DeviceNotification)Delegate.Combine(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref deviceAdded, desired, original) != (Object)original);
    }

    /// <summary>
    /// Uses the same retry loop with Delegate.Remove. Removing a handler that is not present leaves
    /// the list unchanged, and removing the last one sets deviceAdded to null.
    /// </summary>
    public void Unsubscribe(DeviceNotification value)
    {
        DeviceNotification original;
        DeviceNotification desired;
        do
        {
            original = deviceAdded;
            desired = (DeviceNotification)Delegate.Remove(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref deviceAdded, desired, original) != (Object)original);
    }

    /// <summary>
    /// Attach and Detach edit deviceRemoved with the same compare-and-swap loop.
    /// </summary>
    public void Attach(DeviceNotification value)
    {
        DeviceNotification original;
        DeviceNotification desired;
        do
        {
            original = deviceRemoved;
            desired = (DeviceNotification)Delegate.Combine(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref deviceRemoved, desired, original) != (Object)original);
    }

    public void Detach(DeviceNotification value)
    {
        DeviceNotification original;
        DeviceNotification desired;
        do
        {
            original = deviceRemoved;
            desired = (DeviceNotification)Delegate.Remove(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref deviceRemoved, desired, original) != (Object)original);
    }

    /// <summary>
    /// The StateNotification overloads work the same way: Subscribe and Unsubscribe edit
    /// groupAdded.
    /// </summary>
    public void Subscribe(StateNotification value)
    {
        StateNotification original;
        StateNotification desired;
        do
        {
            original = groupAdded;
            desired = (StateNotification)Delegate.Combine(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref groupAdded, desired, original) != (Object)original);
    }

    public void Unsubscribe(StateNotification value)
    {
        StateNotification original;
        StateNotification desired;
        do
        {
            original = groupAdded;
            desired = (StateNotification)Delegate.Remove(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref groupAdded, desired, original) != (Object)original);
    }

    /// <summary>
    /// Attach and Detach for StateNotification edit groupRemoved.
    /// </summary>
    public void Attach(StateNotification value)
    {
        StateNotification original;
        StateNotification desired;
        do
        {
            original = groupRemoved;
            desired = (StateNotification)Delegate.Combine(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref groupRemoved, desired, original) != (Object)original);
    }

    public void Detach(StateNotification value)
    {
        StateNotification original;
        StateNotification desired;
        do
        {
            original = groupRemoved;
            desired = (StateNotification)Delegate.Remove(original, value);
        }
        while ((Object)Interlocked.CompareExchange(ref groupRemoved, desired, original) != (Object)original);
    }
    #endregion Events

    #region Public Methods
    /// <summary>
    /// Builds a fresh snapshot through CollectGroups(false), so no group is opened and knownGroups
    /// is left untouched.
    /// </summary>
    public ReadOnlyCollection<DeviceGroup> Groups()
    {
        System.Collections.Generic.List<DeviceGroup> newDevices = CollectGroups(false);

        return new ReadOnlyCollection<DeviceGroup>(newDevices);
    }

    /// <summary>
    /// Walks the EnumerateDevices result once and buckets entries by GetLocation. An entry joins
    /// the first group that already holds an entry at the same location; otherwise it starts a new
    /// group seeded from its own id, index, name, firmware version, serial number and location. For
    /// entries A (location X), B (Y) and C (X), the result is [X: A, C] and [Y: B], in order of
    /// first appearance.
    /// </summary>
    private System.Collections.Generic.List<DeviceGroup> CollectGroups(bool setEvents)
    {
        System.Collections.Generic.List<DeviceGroup> newDevices = new System.Collections.Generic.List<DeviceGroup>();

        ReadOnlyCollection<AppInfo> deviceInfos = EnumerateDevices();

        foreach (AppInfo deviceInfo in deviceInfos)
        {
            Predicate<AppInfo> match;

            bool foundKey = false;

            foreach (DeviceGroup device in newDevices)
            {
                List<AppInfo> infos = device.Entries();

                // Rebuilt for each group; it captures deviceInfo, the entry being placed.
                match = delegate(AppInfo info)
                {
                    return info.GetLocation() == deviceInfo.GetLocation();
                };

                if (infos.Find(match) != null)
                {
                    foundKey = true;
                    device.AddEntry(deviceInfo);

                    // Stopping at the first matching group adds each entry exactly once.
                    break;
                }
            }

            if (!foundKey)
            {
                // no matched device found, new device
                var device = new DeviceGroup(deviceInfo.GetId(), deviceInfo.GetIndex(), deviceInfo.GetName(), deviceInfo.GetFirmwareVersion(), deviceInfo.GetSerialNumber(), deviceInfo.GetLocation());

                device.AddEntry(deviceInfo);
                newDevices.Add(device);

                // The new group is opened with RemoveDevice as its StateNotification only on
                // request; Groups and RefreshDevices pass false.
                if (setEvents)
                {
                    device.Open(new StateNotification(RemoveDevice));
                }
            }
        }

        return newDevices;
    }

    /// <summary>
    /// Enumerates present device records through SetupAPI. It keeps those whose upper-cased
    /// hardware ID starts with the prefix built from vendorId or a second fixed prefix and does not
    /// contain an excluded marker. Each kept record becomes a DeviceInfo2 with category vendorId, a
    /// code parsed from the ID, a name from the device description and a path set to the instance
    /// ID. If the device list cannot be opened, the result is empty.
    /// </summary>
    public ReadOnlyCollection<DeviceInfo2> FindDevices(int vendorId)
    {
        System.Collections.Generic.List<DeviceInfo2> devices = new System.Collections.Generic.List<DeviceInfo2>();

        string instanceId = String.Format(ResourceStrings.GetString(-1914575146), vendorId);

        NativeMethods.DeviceInfoData element = default(NativeMethods.DeviceInfoData);
        // SetupAPI checks the size field, so Size must hold the struct's marshalled size before
        // SetupDiEnumDeviceInfo is called.
        element.Size = Marshal.SizeOf(element);

        // present devices of all classes
        IntPtr handle = NativeMethods.SetupDiGetClassDevs(0, ResourceStrings.GetString(-1914575173), IntPtr.Zero, 6);

        // valid handle?
        if (handle.ToInt64() == -1L)
        {
            return new ReadOnlyCollection<DeviceInfo2>(devices);
        }

        const int bufferSize = 2048;
        // One 2048-byte unmanaged buffer is reused for every property read and freed after the
        // loop.
        IntPtr buffer = Marshal.AllocHGlobal(bufferSize);

        // SetupDiEnumDeviceInfo returns false once memberIndex passes the last record, which ends
        // the loop.
        for (int memberIndex = 0; NativeMethods.SetupDiEnumDeviceInfo(handle, memberIndex, ref element); memberIndex++)
        {
            int dataType = 1;
            int requiredSize = 0;

            // hardware id
            if (NativeMethods.SetupDiGetDeviceRegistryProperty(handle, ref element, 1, ref dataType, buffer, bufferSize, ref requiredSize))
            {
                string path = Marshal.PtrToStringAuto(buffer);
                if (path != null)
                {
                    // The prefix and marker tests below are ordinal, case-sensitive matches
                    // against this upper-case form of the ID.
                    path = path.ToUpper();
                    if (path.StartsWith(instanceId) || path.StartsWith(ResourceStrings.GetString(-1914575183)))
                    {
                        if (!path.Contains(ResourceStrings.GetString(-1914575211)))
                        {
                            try
                            {
                                // Takes the four characters that start four past the marker and
                                // parses them as hex. If the marker sits at index 10, characters
                                // 14 to 17, say 1A2B, give pid 6699. A short or non-hex ID throws,
                                // and the catch below skips that record.
                                string vidPid = path.Substring(path.IndexOf(ResourceStrings.GetString(-1914575254)) + 4, 4);
                                int pid = int.Parse(vidPid, System.Globalization.NumberStyles.AllowHexSpecifier);

                                // device description
                                if (NativeMethods.SetupDiGetDeviceRegistryProperty(handle, ref element, 0, ref dataType, buffer, bufferSize, ref requiredSize))
                                {
                                    // From here on vidPid holds the display name, falling back to
                                    // a fixed resource string when the description read fails.
                                    vidPid = Marshal.PtrToStringAuto(buffer);
                                }
                                else
                                {
                                    vidPid = ResourceStrings.GetString(-1914575233);
                                }

                                string serialNumber = String.Empty;
                                System.Text.StringBuilder sb = new System.Text.StringBuilder(bufferSize);

                                // The instance ID becomes the DeviceInfo2 path, which is the only
                                // field DeviceInfo2 equality compares.
                                if (NativeMethods.SetupDiGetDeviceInstanceId(handle, ref element, sb, bufferSize, out requiredSize))
                                {
                                    serialNumber = sb.ToString();
                                }

                                devices.Add(new DeviceInfo2(vendorId, pid, vidPid, serialNumber));
                            }
                            catch (Exception)
                            {
                            }
                        }
                    }
                }
            }
        }

        // The buffer and the device info list are released once enumeration ends.
        Marshal.FreeHGlobal(buffer);

        NativeMethods.SetupDiDestroyDeviceInfoList(handle);

        return new ReadOnlyCollection<DeviceInfo2>(devices);
    }

    /// <summary>
    /// With a zero timeout CMP_WaitNoPendingInstallEvents returns at once. 258 is WAIT_TIMEOUT, so
    /// true means device installations are still pending.
    /// </summary>
    public static bool IsWaitTimedOut()
    {
        return NativeMethods.CMP_WaitNoPendingInstallEvents(0) == 258;// wait timed out
    }
    #endregion Public Methods

    #region Event Handlers
    /// <summary>
    /// Resets refreshDelay to 20 under timerLock and re-arms refreshTimer for one tick 500 ms
    /// later. Timeout.Infinite as the period stops it repeating, and each further call pushes the
    /// tick back.
    /// </summary>
    private void ScheduleRefresh(object sender, EventArgs e)
    {
        bool gotLock = false;

        try
        {
            // The ref overload sets gotLock only when the lock is actually taken, so the finally
            // releases only a lock that is held.
            Monitor.Enter(timerLock, ref gotLock);

            refreshDelay = 20;
        }
        finally
        {
            if (gotLock)
            {
                Monitor.Exit(timerLock);
            }
        }

        // and fire in a split second
        refreshTimer.Change(500, Timeout.Infinite);
    }

    /// <summary>
    /// Runs RefreshAfterDelay through Task.Factory.StartNew, so the caller returns at once.
    /// </summary>
    private void StartEventPump(object sender, EventArgs e)
    {
        Task.Factory.StartNew(new Action(RefreshAfterDelay));
    }

    /// <summary>
    /// Group diffing runs only when a group handler is attached, and device diffing only when a
    /// device handler is. When both are attached, the CollectGroups result is shared, so entries
    /// are enumerated once per pass.
    /// </summary>
    private void RefreshDevices()
    {
        bool gotLock = false;

        try
        {
            Monitor.Enter(syncRoot, ref gotLock);

            System.Collections.Generic.List<DeviceGroup> newDevices = null;

            if (groupAdded != null || groupRemoved != null)
            {
                System.Collections.Generic.List<DeviceGroup> deviceList = new System.Collections.Generic.List<DeviceGroup>();
                System.Collections.Generic.List<DeviceGroup> removeDeviceList = new System.Collections.Generic.List<DeviceGroup>();
                newDevices = CollectGroups(false);
                // Except compares through DeviceGroup.Equals and GetHashCode, which look at
                // entries only. A group with unchanged entries therefore counts as the same even
                // though it is a new object.
                IEnumerable<DeviceGroup> removedDevices = knownGroups.Except(newDevices);

                deviceList.AddRange(removedDevices);

                IEnumerable<DeviceGroup> addedDevices = newDevices.Except(knownGroups);

                // Only groups that did not exist on the previous pass are opened with RemoveDevice
                // here.
                foreach (DeviceGroup addedDevice in addedDevices)
                {
                    addedDevice.Open(new StateNotification(RemoveDevice));
                    removeDeviceList.Add(addedDevice);
                }

                knownGroups = newDevices;

                // Removed groups go through QueueGroupAdded, whose addedGroup slot PumpEvents
                // hands to groupRemoved. New groups go through QueueGroupRemoved, whose slot
                // reaches groupAdded.
                deviceList.ForEach(QueueGroupAdded);
                removeDeviceList.ForEach(QueueGroupRemoved);
            }

            if (deviceAdded != null || deviceRemoved != null)
            {
                System.Collections.Generic.List<DeviceInfo2> infoList = new System.Collections.Generic.List<DeviceInfo2>();
                System.Collections.Generic.List<DeviceInfo2> removeInfoList = new System.Collections.Generic.List<DeviceInfo2>();

                if (newDevices == null)
                {
                    newDevices = CollectGroups(false);
                }

                // Records whose path matches an entry key in a current group are dropped. Only
                // devices without a group reach knownDevices and the device events.
                ReadOnlyCollection<DeviceInfo2> currentInfos = FindDevices();

                // build new list of all
                List<DeviceInfo2> infos = new List<DeviceInfo2>();

                foreach (var current in currentInfos)
                {
                    Func<DeviceGroup, bool> match = delegate(DeviceGroup group)
                    {
                        return group.HasEntryNamed(current.Path());
                    };

                    if (newDevices.Any(match) == false)
                    {
                        infos.Add(current);
                    }
                }

                // Except uses DeviceInfo2 equality, so records are matched by path alone.
                IEnumerable<DeviceInfo2> removedInfos = knownDevices.Except(infos);

                infoList.AddRange(removedInfos);

                IEnumerable<DeviceInfo2> addedInfos = infos.Except(knownDevices);

                removeInfoList.AddRange(addedInfos);

                knownDevices = infos;

                // As with groups, QueueDeviceAdded carries vanished records to deviceRemoved, and
                // QueueDeviceRemoved carries new ones to deviceAdded.
                infoList.ForEach(QueueDeviceAdded);
                removeInfoList.ForEach(QueueDeviceRemoved);
            }
        }
        finally
        {
            if (gotLock)
            {
                Monitor.Exit(syncRoot);
            }
        }
    }
    #endregion Event Handlers

    /// <summary>
    /// Calls HidD_GetHidGuid when cachedGuid is unset and returns the stored value on later calls.
    /// </summary>
    private static Guid GetCachedGuid()
    {
        if (cachedGuid.Equals(Guid.Empty))
        {
            NativeMethods.HidD_GetHidGuid(ref cachedGuid);
        }

        return cachedGuid;
    }

    #region Dispose constructs
    /// <summary>
    /// Disposes the watcher and the timer, then each known group (closing its stream and handle),
    /// and finally empties knownGroups.
    /// </summary>
    public void Dispose()
    {
        if (watcher != null)
        {
            watcher.Dispose();
        }

        if (refreshTimer != null)
        {
            refreshTimer.Dispose();
        }

        if (knownGroups != null)
        {
            foreach (DeviceGroup device in knownGroups)
            {
                device.Dispose();
            }

            knownGroups.Clear();
        }
    }
    #endregion Dispose constructs

    /// <summary>
    /// Loops forever. Take blocks until a change is queued, and each handler field is copied to a
    /// local before its null test, so a concurrent Unsubscribe or Detach cannot null it between the
    /// test and the call. The four Queue methods each set one slot, so a change from them fires at
    /// most one handler. A handler that throws ends the loop.
    /// </summary>
    private void PumpEvents()
    {
        while (true)
        {
            QueuedChange eventData = eventQueue.Take();

            StateNotification groupRemovedHandler = groupRemoved;
            if (eventData.GetAddedGroup() != null && groupRemovedHandler != null)
            {
                groupRemovedHandler(eventData.GetAddedGroup());
            }

            StateNotification groupAddedHandler = groupAdded;
            if (eventData.GetRemovedGroup() != null && groupAddedHandler != null)
            {
                groupAddedHandler(eventData.GetRemovedGroup());
            }

            DeviceNotification deviceRemovedHandler = deviceRemoved;
            if (eventData.GetAddedDevice() != null && deviceRemovedHandler != null)
            {
                deviceRemovedHandler(eventData.GetAddedDevice());
            }

            if (eventData.GetRemovedDevice() != null)
            {
                DeviceNotification deviceAddedHandler = deviceAdded;
                if (deviceAddedHandler != null)
                {
                    deviceAddedHandler(eventData.GetRemovedDevice());
                }
            }
        }
    }

    /// <summary>
    /// Each Queue method wraps one item in a fresh QueuedChange with only that slot set.
    /// BlockingCollection.Add is thread-safe, so these methods can run under syncRoot while
    /// PumpEvents takes.
    /// </summary>
    private void QueueGroupAdded(DeviceGroup device)
    {
        QueuedChange change = new QueuedChange();
        change.SetAddedGroup(device);
        eventQueue.Add(change);
    }

    private void QueueGroupRemoved(DeviceGroup device)
    {
        QueuedChange change = new QueuedChange();
        change.SetRemovedGroup(device);
        eventQueue.Add(change);
    }

    private void QueueDeviceAdded(DeviceInfo2 device)
    {
        QueuedChange change = new QueuedChange();
        change.SetAddedDevice(device);
        eventQueue.Add(change);
    }

    private void QueueDeviceRemoved(DeviceInfo2 device)
    {
        QueuedChange change = new QueuedChange();
        change.SetRemovedDevice(device);
        eventQueue.Add(change);
    }

    /// <summary>
    /// One pending notification. PumpEvents routes addedGroup to groupRemoved, removedGroup to
    /// groupAdded, addedDevice to deviceRemoved and removedDevice to deviceAdded.
    /// </summary>
    private sealed class QueuedChange
    {
        private DeviceGroup addedGroup;
        private DeviceGroup removedGroup;
        private DeviceInfo2 addedDevice;
        private DeviceInfo2 removedDevice;

        public QueuedChange()
        {
        }

        public DeviceGroup GetAddedGroup()
        {
            return addedGroup;
        }

        public void SetAddedGroup(DeviceGroup value)
        {
            addedGroup = value;
        }

        public DeviceGroup GetRemovedGroup()
        {
            return removedGroup;
        }

        public void SetRemovedGroup(DeviceGroup value)
        {
            removedGroup = value;
        }

        public DeviceInfo2 GetAddedDevice()
        {
            return addedDevice;
        }

        public void SetAddedDevice(DeviceInfo2 value)
        {
            addedDevice = value;
        }

        public DeviceInfo2 GetRemovedDevice()
        {
            return removedDevice;
        }

        public void SetRemovedDevice(DeviceInfo2 value)
        {
            removedDevice = value;
        }
    }
}
