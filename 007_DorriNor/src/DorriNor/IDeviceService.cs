namespace DorriNor
{
    using System;
    using System.Collections.ObjectModel;

    /// <summary>
    /// Entry point for device discovery; it is disposable, so callers dispose it when done.
    /// </summary>
    public interface IDeviceService : IDisposable
    {
        /// <summary>Occurs when the <see cref="T:DorriNor.IHidTelephonyDevice" /> becomes available.</summary>
        event EventHandler<DeviceAddedEventArgs> DeviceAdded;

        /// <summary>Occurs when the <see cref="T:DorriNor.IHidTelephonyDevice" /> is unavailable.</summary>
        event EventHandler<DeviceRemovedEventArgs> DeviceRemoved;

        /// <summary>Gets all available <see cref="T:DorriNor.IHidTelephonyDevice" />s</summary>
        ReadOnlyCollection<IHidTelephonyDevice> AvailableDevices { get; }
    }
}
