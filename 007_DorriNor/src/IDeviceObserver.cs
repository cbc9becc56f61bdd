/// <summary>
/// Lets callers register DeviceNotification and StateNotification callbacks through two paired
/// method sets, Subscribe/Unsubscribe and Attach/Detach, and list DeviceInfo2 entries, either all
/// of them or only those matching a product id.
/// </summary>
internal interface IDeviceObserver : System.IDisposable
{
    void Subscribe(DeviceNotification handler);
    void Unsubscribe(DeviceNotification handler);
    void Attach(DeviceNotification handler);
    void Detach(DeviceNotification handler);
    void Subscribe(StateNotification handler);
    void Unsubscribe(StateNotification handler);
    void Attach(StateNotification handler);
    void Detach(StateNotification handler);
    System.Collections.ObjectModel.ReadOnlyCollection<DeviceInfo2> GetDevices();
    System.Collections.ObjectModel.ReadOnlyCollection<DeviceInfo2> FindDevices(int productId);
}

internal delegate void DeviceNotification(DeviceInfo2 device);

internal delegate void StateNotification(DeviceGroup group);
