/*
 * Chooses a DeviceSession subclass from a four-character code read out of the device path. It
 * keeps the session only if it reports itself supported or answered, and it can scan extra paths.
 * A null result means the path lacks the marker, ErrorCode() returned null, or the device was
 * rejected.
 */
using System;
using System.Collections.Generic;


internal sealed class DeviceFactory
{
    public DeviceFactory()
    {
    }

    /// <summary>
    /// No extra paths are passed here, so this overload never calls ScanForDevices.
    /// </summary>
    public IHidTelephonyHost CreateDevice(string devicePath, string name)
    {
        return CreateDevice(devicePath, null, name);
    }

    public IHidTelephonyHost CreateDevice(string devicePath, string[] devicePaths, string name)
    {
        // The search ignores case, and a path without the marker returns null before any session
        // is built.
        var num = devicePath.IndexOf(ResourceStrings.GetString(-1914570157), StringComparison.InvariantCultureIgnoreCase);
        if (num == -1)
        {
            return null;
        }
        // The code starts 13 characters after the start of the marker. For example, a marker at
        // index 20 gives characters 33 to 36. A path that ends sooner makes Substring throw
        // ArgumentOutOfRangeException.
        var text = devicePath.Substring(num + 13, 4);
        DeviceSession result;
        string a;
        int num2;
        if ((a = text.ToUpper()) != null)
        {
            // The table is built on first use and cached in a shared static field. Its default
            // lookup is case-sensitive, which is why the code is uppercased first.
            if (LookupTables.nameIndexes == null)
            {
                var dictionary = new Dictionary<string, int>(6);
                dictionary.Add(ResourceStrings.GetString(-1914570177), 0);
                dictionary.Add(ResourceStrings.GetString(-1914570188), 1);
                dictionary.Add(ResourceStrings.GetString(-1914570231), 2);
                dictionary.Add(ResourceStrings.GetString(-1914570210), 3);
                dictionary.Add(ResourceStrings.GetString(-1914570221), 4);
                dictionary.Add(ResourceStrings.GetString(-1914569752), 5);
                LookupTables.nameIndexes = dictionary;
            }
            if (LookupTables.nameIndexes.TryGetValue(a, out num2))
            {
                // Indices 0 and 1 share a type, as do 4 and 5. Unmatched codes fall back to a
                // plain DeviceSession.
                switch (num2)
                {
                    case 0:
                    case 1:
                        result = new BusylightDevice(devicePath, name);
                        break;
                    case 2:
                        result = new KeepAliveDevice(devicePath, name);
                        break;
                    case 3:
                        result = new FlashingDevice(devicePath, name);
                        break;
                    case 4:
                    case 5:
                        result = new ButtonOutputDevice(devicePath, name);
                        break;
                    default:
                        result = new DeviceSession(devicePath, name);
                        break;
                }
            }
            else
            {
                result = new DeviceSession(devicePath, name);
            }
        }
        else
        {
            result = new DeviceSession(devicePath, name);
        }
        if (result.ErrorCode() == null)
        {
            return null;
        }
        if (result.IsSupported() || result.IsAnswered())
        {
            // Only accepted sessions with a non-empty path list are scanned.
            if (devicePaths != null && devicePaths.Length > 0)
            {
                result.ScanForDevices(devicePaths);
            }
        }
        else
        {
            result = null;
        }
        return result;
    }
}
