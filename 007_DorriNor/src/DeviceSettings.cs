/*
 * Typed accessors over a per-client property record kept by InstanceRegistry. Every getter and
 * setter first throws InvalidOperationException when GetClientId() returns Guid.Empty. Getters
 * then read the record through ReadDeviceRecord and return 0, null or false when the record or its
 * key is missing. Setters pass a string to SetProperty, booleans are stored as bool.ToString()
 * text and read back with Convert.ToBoolean, and text fields are capped at 100 characters.
 */
using System;
using Microsoft.Win32.SafeHandles;


internal sealed class DeviceSettings : InstanceRegistry
{
    /// <summary>
    /// The two resource-string names, 30000 and 20 are passed to InstanceRegistry unchanged.
    /// </summary>
    public DeviceSettings()
        : base(ResourceStrings.GetString(-1914569555), ResourceStrings.GetString(-1914569598), 30000L, 20)
    {
    }

    /// <summary>
    /// Returns the record's GetCode() value, or 0 when ReadDeviceRecord gives null.
    /// </summary>
    public int GetItemCount()
    {
        int result = 0;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        // Each call goes through ReadDeviceRecord; no copy of the record is kept in this class.
        ClientInfo info = ReadDeviceRecord();
        if (info != null)
        {
            result = info.GetCode();
        }
        return result;
    }
    /// <summary>
    /// Returns null when the record or the name key is missing. The key is looked up twice, once to
    /// test for it and once to read it.
    /// </summary>
    public string GetName()
    {
        string result = null;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569607)))
        {
            result = info.GetProperties()[ResourceStrings.GetString(-1914569607)];
        }
        return result;
    }
    /// <summary>
    /// Unlike title, description and host, a null name is rejected with ArgumentNullException
    /// instead of being stored as empty.
    /// </summary>
    public void SetName(string value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        if (value == null)
        {
            throw new ArgumentNullException(ResourceStrings.GetString(-1914569607));
        }
        // The limit is inclusive: 100 characters are accepted, while 101 throw
        // ArgumentOutOfRangeException and nothing is written.
        if (value.Length > 100)
        {
            throw new ArgumentOutOfRangeException(ResourceStrings.GetString(-1914569607), ResourceStrings.GetString(-1914569659));
        }
        SetProperty(ResourceStrings.GetString(-1914569607), value);
    }
    /// <summary>
    /// Parses the stored text with new Version(string), which throws for text that is not a dotted
    /// version, such as "abc". Missing data returns null.
    /// </summary>
    public Version GetVersion()
    {
        Version result = null;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569692)))
        {
            result = new Version(info.GetProperties()[ResourceStrings.GetString(-1914569692)]);
        }
        return result;
    }
    /// <summary>
    /// A null version is rejected, so the stored text is always produced by Version.ToString.
    /// </summary>
    public void SetVersion(Version value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        if (value == null)
        {
            throw new ArgumentNullException(ResourceStrings.GetString(-1914569692));
        }
        // Version.ToString writes only the components that are set, so new Version(2, 1) is stored
        // as "2.1" and read back equal.
        SetProperty(ResourceStrings.GetString(-1914569692), value.ToString());
    }
    /// <summary>
    /// Convert.ToBoolean accepts "True" or "False" in any case. Any other stored text throws
    /// FormatException instead of returning false.
    /// </summary>
    public bool GetEnabled()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569715)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569715)]);
        }
        return result;
    }
    public void SetEnabled(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        // bool.ToString writes "True" or "False", the form that GetEnabled parses back.
        SetProperty(ResourceStrings.GetString(-1914569715), value.ToString());
    }
    /// <summary>
    /// Same read pattern as GetEnabled under its own key, returning false when the key is absent.
    /// </summary>
    public bool GetAutoRefresh()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569710)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569710)]);
        }
        return result;
    }
    /// <summary>
    /// Stored as "True" or "False" text for GetAutoRefresh to parse back.
    /// </summary>
    public void SetAutoRefresh(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        SetProperty(ResourceStrings.GetString(-1914569710), value.ToString());
    }
    /// <summary>
    /// Same read pattern as GetEnabled under its own key, so a malformed stored value throws rather
    /// than returning false.
    /// </summary>
    public bool GetShowIcon()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569221)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569221)]);
        }
        return result;
    }
    public void SetShowIcon(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        SetProperty(ResourceStrings.GetString(-1914569221), value.ToString());
    }
    /// <summary>
    /// Boolean read under its own key, returning false when the record or key is missing.
    /// </summary>
    public bool GetPlaySound()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569269)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569269)]);
        }
        return result;
    }
    public void SetPlaySound(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        SetProperty(ResourceStrings.GetString(-1914569269), value.ToString());
    }
    /// <summary>
    /// Returns null when the key is absent. SetTitle stores null as an empty string, so after a
    /// null set this returns "" rather than null.
    /// </summary>
    public string GetTitle()
    {
        string result = null;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569307)))
        {
            result = info.GetProperties()[ResourceStrings.GetString(-1914569307)];
        }
        return result;
    }
    public void SetTitle(string value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        if (value == null)
        {
            // Null becomes the empty string, which passes the length check and is stored.
            value = string.Empty;
        }
        if (value.Length > 100)
        {
            throw new ArgumentOutOfRangeException(ResourceStrings.GetString(-1914569307), ResourceStrings.GetString(-1914569334));
        }
        SetProperty(ResourceStrings.GetString(-1914569307), value);
    }
    public bool GetLogEnabled()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569376)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569376)]);
        }
        return result;
    }
    public void SetLogEnabled(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        SetProperty(ResourceStrings.GetString(-1914569376), value.ToString());
    }
    /// <summary>
    /// A missing description reads as null; a stored empty string comes back as "".
    /// </summary>
    public string GetDescription()
    {
        string result = null;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569383)))
        {
            result = info.GetProperties()[ResourceStrings.GetString(-1914569383)];
        }
        return result;
    }
    public void SetDescription(string value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        // Same null-to-empty rule and 100-character limit as SetTitle.
        if (value == null)
        {
            value = string.Empty;
        }
        if (value.Length > 100)
        {
            throw new ArgumentOutOfRangeException(ResourceStrings.GetString(-1914569383), ResourceStrings.GetString(-1914569411));
        }
        SetProperty(ResourceStrings.GetString(-1914569383), value);
    }
    /// <summary>
    /// Boolean read under its own key, returning false when absent.
    /// </summary>
    public bool GetUseProxy()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569454)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569454)]);
        }
        return result;
    }
    public void SetUseProxy(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        SetProperty(ResourceStrings.GetString(-1914569454), value.ToString());
    }
    /// <summary>
    /// Returns the stored host text unchanged; this class does no trimming or format check.
    /// </summary>
    public string GetHost()
    {
        string result = null;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569013)))
        {
            result = info.GetProperties()[ResourceStrings.GetString(-1914569013)];
        }
        return result;
    }
    public void SetHost(string value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        // Null becomes empty; a host of 100 characters is accepted and one of 101 is rejected.
        if (value == null)
        {
            value = string.Empty;
        }
        if (value.Length > 100)
        {
            throw new ArgumentOutOfRangeException(ResourceStrings.GetString(-1914569013), ResourceStrings.GetString(-1914569041));
        }
        SetProperty(ResourceStrings.GetString(-1914569013), value);
    }
    /// <summary>
    /// Boolean read under its own key, returning false when absent.
    /// </summary>
    public bool GetVerbose()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569084)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569084)]);
        }
        return result;
    }
    public void SetVerbose(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        SetProperty(ResourceStrings.GetString(-1914569084), value.ToString());
    }
    /// <summary>
    /// Boolean read under its own key; a record without the key returns false.
    /// </summary>
    public bool GetStartMinimized()
    {
        bool result = false;
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        ClientInfo info = ReadDeviceRecord();
        if (info != null && info.GetProperties().ContainsKey(ResourceStrings.GetString(-1914569109)))
        {
            result = Convert.ToBoolean(info.GetProperties()[ResourceStrings.GetString(-1914569109)]);
        }
        return result;
    }
    public void SetStartMinimized(bool value)
    {
        if (GetClientId() == Guid.Empty)
        {
            throw new InvalidOperationException(ResourceStrings.GetString(-1914569527));
        }
        SetProperty(ResourceStrings.GetString(-1914569109), value.ToString());
    }
}
