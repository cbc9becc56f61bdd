/*
 * Represents one physical device built from AppInfo entries that share a location, with its
 * identity fields fixed at construction. AddEntry appends entries and sets HasPrimaryEntry once an
 * entry with product ID 0xFF00 arrives. Equality and hashing depend only on the entry list, so
 * groups built on different passes compare equal when they hold the same entries. While a stream
 * is set, StartRead and OnReadCompleted keep one read pending. A read failing with an I/O or
 * cancellation error closes the stream and handle and passes the group to closedHandler, while
 * Dispose closes both without raising it.
 */
using System;
using System.Collections.Generic;
using System.IO;
using Microsoft.Win32.SafeHandles;

internal sealed partial class DeviceGroup : IEquatable<DeviceGroup>, IDisposable
{
    /// <summary>
    /// Called with this group when a pending read fails with IOException or
    /// OperationCanceledException while the stream was still open.
    /// </summary>
    private StateNotification closedHandler;
    private SafeFileHandle handle;
    private FileStream stream;

    string name;
    int kind;
    int code;
    System.Version version;
    string product;
    bool hasPrimaryEntry;
    string description;
    List<AppInfo> entries;

    #region Constructors
    /// <summary>
    /// Entries start empty, so HasPrimaryEntry stays false until AddEntry sees a matching entry.
    /// </summary>
    public DeviceGroup(int kind, int code, string name, System.Version version, string product, string description)
    {
        SetEntries(new List<AppInfo>());

        SetKind(kind);
        SetCode(code);
        SetVersion(version);
        SetName(name);
        SetProduct(product);
        SetDescription(description);
    }
    #endregion

    #region Getters / Setters
    public string Name()
    {
        return name;
    }

    void SetName(string value)
    {
        name = value;
    }

    public int Kind()
    {
        return kind;
    }

    void SetKind(int value)
    {
        kind = value;
    }

    public int Code()
    {
        return code;
    }

    void SetCode(int value)
    {
        code = value;
    }

    public System.Version Version()
    {
        return version;
    }

    void SetVersion(System.Version value)
    {
        version = value;
    }

    public string Product()
    {
        return product;
    }

    void SetProduct(string value)
    {
        product = value;
    }

    public bool HasPrimaryEntry()
    {
        return hasPrimaryEntry;
    }

    void SetHasPrimaryEntry(bool value)
    {
        hasPrimaryEntry = value;
    }

    public string Description()
    {
        return description;
    }

    void SetDescription(string value)
    {
        description = value;
    }

    public List<AppInfo> Entries()
    {
        return entries;
    }

    void SetEntries(List<AppInfo> value)
    {
        entries = value;
    }
    #endregion Getters / Setters

    /// <summary>
    /// AddEntry only ever sets the flag to true, so later entries cannot clear it.
    /// </summary>
    public void AddEntry(AppInfo entry)
    {
        Entries().Add(entry);

        if (entry.GetProductId() == 0xFF00)
        {
            SetHasPrimaryEntry(true);
        }
    }

    /// <summary>
    /// Uses an exact, case-sensitive match on GetKey. RefreshDevices passes a DeviceInfo2 path here
    /// to tell whether a group already covers that device.
    /// </summary>
    public bool HasEntryNamed(string key)
    {
        foreach (AppInfo entry in Entries())
        {
            if (entry.GetKey().Equals(key))
            {
                return true;
            }
        }

        return false;
    }

    public bool Equals(DeviceGroup other)
    {
        return Equals((object)other);
    }

    /// <summary>
    /// Two groups are equal when both lists have the same count and each entry here is found in the
    /// other through List.Contains, in any order. For example, entries [A, B] and [B, A] match.
    /// </summary>
    public override bool Equals(object obj)
    {
        if (obj != null)
        {
            DeviceGroup other = obj as DeviceGroup;
            if (other != null && Entries().Count == other.Entries().Count)
            {
                foreach (AppInfo entry in Entries())
                {
                    if (!other.Entries().Contains(entry))
                    {
                        return false;
                    }
                }

                return true;
            }
        }

        return false;
    }

    /// <summary>
    /// XOR of the key hashes does not depend on entry order, which fits the order-free Equals. An
    /// empty group hashes to 0, and two entries with the same key cancel each other out.
    /// </summary>
    public override int GetHashCode()
    {
        int hash = 0;

        foreach (AppInfo entry in Entries())
        {
            hash ^= entry.GetKey().GetHashCode();
        }

        return hash;
    }

    public override string ToString()
    {
        return Name();
    }

    /// <summary>
    /// Allocates a fresh 128-byte buffer for each read and passes it as the async state; stream
    /// must be non-null here.
    /// </summary>
    void StartRead()
    {
        byte[] ReadBuffer = new byte[128];
        stream.BeginRead(ReadBuffer, 0, 128, new AsyncCallback(OnReadCompleted), ReadBuffer);
    }

    /// <summary>
    /// Ends the read and at once queues the next one, so a read stays pending until stream is
    /// nulled or a read throws. EndRead's byte count and the buffer contents are not inspected.
    /// </summary>
    protected void OnReadCompleted(IAsyncResult ar)
    {
        try
        {
            if (stream != null)
            {
                stream.EndRead(ar);
                StartRead();
            }
        }
        catch (Exception ex)
        {
            // probably unrecoverable error
            bool wasOpen = stream != null;
            if (stream != null)
            {
                stream.Close();
                stream.Dispose();
                stream = null;
            }

            if (handle != null && !handle.IsInvalid)
            {
                handle.Close();
                handle.Dispose();
                handle = null;
            }

            // wasOpen is false when Dispose had already cleared stream, so a deliberate teardown
            // does not raise closedHandler. Other exception types close the stream and handle
            // without notifying.
            if (wasOpen && (ex is IOException || ex is OperationCanceledException))
            {
                // HID removed?
                if (closedHandler != null)
                {
                    closedHandler(this);
                }
            }
        }
    }

    public void Dispose()
    {
        // stream is cleared before it is closed. A read completing during Dispose then sees null
        // in OnReadCompleted and neither restarts nor notifies.
        FileStream s = stream;
        if (s != null)
        {
            stream = null;
            s.Close();
            s.Dispose();
        }

        if (handle != null && !handle.IsInvalid)
        {
            handle.Close();
            handle.Dispose();
            handle = null;
        }
    }
}
