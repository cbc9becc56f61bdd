/*
 * Finds telephony devices through a device monitor and keeps a list of wrappers for them. The
 * constructor registers for notifications, wraps each device group the monitor reports under a
 * lock on the list, and then hooks the removal and arrival callbacks. DeviceAdded and
 * DeviceRemoved store their handlers with lock-free compare-and-swap loops. Dispose unhooks the
 * callbacks, disposes the monitor, and then disposes and clears every wrapper.
 */
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Threading;
using DorriNor;

internal sealed partial class DeviceManager : IDisposable, IDeviceService
{
    /// <summary>
    /// Created in the constructor and owned here: Dispose detaches both callbacks from it and then
    /// disposes it.
    /// </summary>
    private readonly IDeviceObserver deviceMonitor;
    private readonly DeviceFactory deviceFactory;
    /// <summary>
    /// Locked while the constructor fills it and while Dispose empties it. Readers of
    /// AvailableDevices get a live read-only view, not a copy.
    /// </summary>
    private readonly List<IHidTelephonyDevice> devices;
    private EventHandler<DeviceAddedEventArgs> deviceAddedEvent;
    private EventHandler<DeviceRemovedEventArgs> deviceRemovedEvent;

    internal DeviceManager()
    {
        this.devices = new List<IHidTelephonyDevice>();
        this.deviceFactory = new DeviceFactory();
        deviceMonitor = new DeviceMonitor();
        // Registration comes before the first scan of Groups, and the two callbacks are attached
        // only after that scan has finished.
        deviceMonitor.RegisterForDeviceNotification();
        lock (this.devices)
        {
            foreach (DeviceGroup device in deviceMonitor.Groups())
            {
                IHidTelephonyDevice hidDevice = CreateHidTelephonyDevice(device);
                // A group for which CreateHidTelephonyDevice returns null is left out of the list.
                if (hidDevice != null)
                {
                    this.devices.Add(hidDevice);
                }
            }
        }
        deviceMonitor.Subscribe(new StateNotification(OnNativeDeviceChangeRemovedEvent));
        deviceMonitor.Attach(new StateNotification(OnDeviceAddedEvent));
    }

    public event EventHandler<DeviceAddedEventArgs> DeviceAdded
    {
        add
        {
            // Lock-free add: take a snapshot, combine it with the new handler, and publish only if
            // the field still holds the snapshot. Example: threads A and B both read null. A's
            // CompareExchange wins. B's returns A's delegate, which is not its null snapshot, so B
            // loops, combines A's delegate with its own handler, and publishes that.
            EventHandler<DeviceAddedEventArgs> eventHandler = deviceAddedEvent;
            EventHandler<DeviceAddedEventArgs> eventHandler2;
            do
            {
                eventHandler2 = eventHandler;
                EventHandler<DeviceAddedEventArgs> value2 = (EventHandler<DeviceAddedEventArgs>)Delegate.Combine(eventHandler2, value);
                eventHandler = Interlocked.CompareExchange(ref deviceAddedEvent, value2, eventHandler2);
            }
            while (eventHandler != eventHandler2);
        }
        remove
        {
            EventHandler<DeviceAddedEventArgs> eventHandler = deviceAddedEvent;
            EventHandler<DeviceAddedEventArgs> eventHandler2;
            do
            {
                eventHandler2 = eventHandler;
                // Delegate.Remove returns the list unchanged when the handler is not in it. The
                // exchange then still succeeds and the loop ends. Removing the last handler stores
                // null.
                EventHandler<DeviceAddedEventArgs> value2 = (EventHandler<DeviceAddedEventArgs>)Delegate.Remove(eventHandler2, value);
                eventHandler = Interlocked.CompareExchange(ref deviceAddedEvent, value2, eventHandler2);
            }
            while (eventHandler != eventHandler2);
        }
    }

    public event EventHandler<DeviceRemovedEventArgs> DeviceRemoved
    {
        add
        {
            EventHandler<DeviceRemovedEventArgs> eventHandler = deviceRemovedEvent;
            EventHandler<DeviceRemovedEventArgs> eventHandler2;
            do
            {
                eventHandler2 = eventHandler;
                EventHandler<DeviceRemovedEventArgs> value2 = (EventHandler<DeviceRemovedEventArgs>)Delegate.Combine(eventHandler2, value);
                eventHandler = Interlocked.CompareExchange(ref deviceRemovedEvent, value2, eventHandler2);
            }
            while (eventHandler != eventHandler2);
        }
        remove
        {
            EventHandler<DeviceRemovedEventArgs> eventHandler = deviceRemovedEvent;
            EventHandler<DeviceRemovedEventArgs> eventHandler2;
            do
            {
                eventHandler2 = eventHandler;
                EventHandler<DeviceRemovedEventArgs> value2 = (EventHandler<DeviceRemovedEventArgs>)Delegate.Remove(eventHandler2, value);
                eventHandler = Interlocked.CompareExchange(ref deviceRemovedEvent, value2, eventHandler2);
            }
            while (eventHandler != eventHandler2);
        }
    }

    public ReadOnlyCollection<IHidTelephonyDevice> AvailableDevices
    {
        get
        {
            // AsReadOnly wraps the list without copying it, so the view reflects later changes and
            // is not enumerated under the lock.
            return devices.AsReadOnly();
        }
    }

    public void Dispose()
    {
        if (deviceMonitor != null)
        {
            // New delegates to the same instance methods are equal, by target and method, to the
            // ones passed to Subscribe and Attach in the constructor.
            deviceMonitor.Unsubscribe(new StateNotification(OnNativeDeviceChangeRemovedEvent));
            deviceMonitor.Detach(new StateNotification(OnDeviceAddedEvent));
            deviceMonitor.Dispose();
        }

        // The list is cleared after its wrappers are disposed. A second Dispose finds no wrappers,
        // but it still calls the monitor's detach and Dispose methods again.
        lock (devices)
        {
            foreach (IHidTelephonyDevice device in devices)
            {
                device.Dispose();
            }
            devices.Clear();
        }
    }
}
