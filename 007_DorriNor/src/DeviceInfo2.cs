/*
 * Holds one device record, as FindDevices builds it: category, numeric code, display name and
 * path, each set once through private setters. Identity rests on the path alone, so two records
 * with the same path are equal whatever their other fields hold. This is how the Except calls in
 * RefreshDevices match old and new device lists.
 */
using System;

internal sealed class DeviceInfo2 : IEquatable<DeviceInfo2>
{
    private int _category;
    private int _code;
    private string _name;
    private string _path;

    #region Constructors
    public DeviceInfo2(int category, int code, string name, string path)
    {
        SetCategory(category);
        SetCode(code);
        SetName(name);
        SetPath(path);
    }
    #endregion Constructors

    #region Getters / Setters
    public int Category()
    {
        return _category;
    }

    private void SetCategory(int value)
    {
        _category = value;
    }

    public int Code()
    {
        return _code;
    }

    private void SetCode(int value)
    {
        _code = value;
    }

    public string Name()
    {
        return _name;
    }

    private void SetName(string value)
    {
        _name = value;
    }

    public string Path()
    {
        return _path;
    }

    private void SetPath(string value)
    {
        _path = value;
    }
    #endregion Getters / Setters

    public bool Equals(DeviceInfo2 other)
    {
        return Equals((object)other);
    }

    /// <summary>
    /// Path comparison is ordinal and case-sensitive; a null or non-DeviceInfo2 argument yields
    /// false.
    /// </summary>
    public override bool Equals(object obj)
    {
        if (obj != null)
        {
            DeviceInfo2 other = obj as DeviceInfo2;
            if (other != null)
            {
                return Path().Equals(other.Path());
            }
        }

        return false;
    }

    public override int GetHashCode()
    {
        return Path().GetHashCode();
    }
}
