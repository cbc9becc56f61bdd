/*
 * Holds two types: AppInfo, a mutable record of identity and descriptive fields read and written
 * through Get/Set method pairs, and IHidTelephonyHost, a disposable contract for subscribing to
 * host events, querying state flags and setting device outputs. AppInfo's equality and hash code
 * rest only on its key, so two instances with the same key count as equal whatever their other
 * fields hold. An instance used in a hash-based collection should have its key set before it is
 * added, and the key should not change while it is stored.
 */
using System;
using System.Text;
using GNDeviceInterface;
using System.Security.Cryptography;

internal sealed class AppInfo
{
    /// <summary>
    /// The constructor sets nothing, so every field starts at its default (zero or null) until a
    /// setter is called.
    /// </summary>
    private int id;
    private int index;
    private string name;
    private Version firmwareVersion;
    private string serialNumber;
    /// <summary>
    /// Only this field takes part in Equals and GetHashCode.
    /// </summary>
    private string key;
    private int productId;
    private string model;
    private string description;
    private string location;

    public AppInfo()
    {
    }

    public int GetId()
    {
        return id;
    }

    public void SetId(int value)
    {
        id = value;
    }

    public int GetIndex()
    {
        return index;
    }

    public void SetIndex(int value)
    {
        index = value;
    }

    public string GetName()
    {
        return name;
    }

    public void SetName(string value)
    {
        name = value;
    }

    public Version GetFirmwareVersion()
    {
        return firmwareVersion;
    }

    public void SetFirmwareVersion(Version value)
    {
        firmwareVersion = value;
    }

    public string GetSerialNumber()
    {
        return serialNumber;
    }

    public void SetSerialNumber(string value)
    {
        serialNumber = value;
    }

    public string GetKey()
    {
        return key;
    }

    public void SetKey(string value)
    {
        key = value;
    }

    public int GetProductId()
    {
        return productId;
    }

    public void SetProductId(int value)
    {
        productId = value;
    }

    public string GetModel()
    {
        return model;
    }

    public void SetModel(string value)
    {
        model = value;
    }

    public string GetDescription()
    {
        return description;
    }

    public void SetDescription(string value)
    {
        description = value;
    }

    public string GetLocation()
    {
        return location;
    }

    public void SetLocation(string value)
    {
        location = value;
    }

    public override string ToString()
    {
        // The format string comes from ResourceStrings, and the name, product id and model are
        // passed to it in that order as arguments 0, 1 and 2.
        return string.Format(ResourceStrings.GetString(-1914574664), GetName(), GetProductId(), GetModel());
    }

    public override bool Equals(object obj)
    {
        // The runtime types must match exactly, and the keys are compared through
        // string.Equals(string), which is ordinal and case-sensitive; no other field is compared.
        return obj != null && GetType() == obj.GetType() && ((AppInfo)obj).GetKey().Equals(GetKey());
    }

    public override int GetHashCode()
    {
        // Hashing the same key that Equals compares keeps the two consistent: equal instances
        // always produce equal hash codes.
        return GetKey().GetHashCode();
    }
}

/// <summary>
/// Callers must Dispose an implementation when finished, because the interface extends IDisposable.
/// </summary>
internal interface IHidTelephonyHost : IDisposable
{
    /// <summary>
    /// Each Add has a matching Remove. The three pairs differ only in the delegate type: plain
    /// EventHandler, device-change arguments and state-change arguments.
    /// </summary>
    void AddEventHandler(EventHandler handler);
    void RemoveEventHandler(EventHandler handler);
    void AddEventHandler(EventHandler<DeviceChangeArgs> handler);
    void RemoveEventHandler(EventHandler<DeviceChangeArgs> handler);
    void AddEventHandler(EventHandler<StateChangeArgs> handler);
    void RemoveEventHandler(EventHandler<StateChangeArgs> handler);
    void SetEnabled(bool enabled);
    bool IsOffHook();
    bool IsKeyLocked();
    bool IsMuted();
    bool IsRinging();
    bool IsConnected();
    bool IsLocked();
    bool IsBusy();
    bool HasDisplay();
    bool IsSupported();
    bool IsAnswered();
    bool IsEnabled();
    bool IsHeadsetConnected();
    bool IsRegistered();
    bool IsPresent();
    bool IsStarted();
    bool IsStopped();
    bool CanTransfer();
    bool CanHold();
    bool IsIdle();
    bool HasError();
    bool IsTransferring();
    bool IsDeviceReady();
    bool IsCallActive();
    bool IsFlashing();
    bool IsDialing();
    bool IsAttached();
    void SetActive(bool active);
    void SetMicMute(bool muted);
    void SetRingerEnabled(bool enabled);
    void SetLedEnabled(bool enabled);
    void SetOffHook(bool offHook);
    void ShowMessage(bool show, string text);
    void SetLight(bool first, bool second);
    void SendText(string text);
    void SetKeyLock(bool locked);
    void SetMutedState(bool muted);
    void SetRingingState(bool ringing);
    string GetDeviceName(DeviceInfo device);
}
