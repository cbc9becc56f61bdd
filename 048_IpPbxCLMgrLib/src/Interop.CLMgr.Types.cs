namespace IpPbx.CLMgrLib
{
    using System.Runtime.InteropServices;

    // Types of this type library that the interop files of 031 and 048 name and no file holds.

    [ComImport, Guid("3E1D1E6B-A423-45EE-AD9B-5BAA203948FC"), CoClass(typeof(DispCollectionClass))]
    public interface DispCollection : IDispCollection
    {
    }

    [ComImport, Guid("E88DCB6E-374C-416A-876F-AD2C56699983"), CoClass(typeof(UserAppearanceCollectionClass))]
    public interface UserAppearanceCollection : IUserAppearanceCollection
    {
    }

    [ComImport, Guid("E0558E19-47AB-4BD0-B2C9-CA1FC36DE84B"), CoClass(typeof(UserPhoneCallbackCollectionClass))]
    public interface UserPhoneCallbackCollection : IUserPhoneCallbackCollection
    {
    }

    [ComImport, Guid("F8E55598-4C00-11D3-80BC-00105A653379"), CoClass(typeof(LoggedInDevicesCollectionClass))]
    public interface LoggedInDevicesCollection : ILoggedInDevicesCollection
    {
    }

    public enum VIDEORESULT
    {
        VideoResultNone = 0,
        VideoResultOK = 1,
        VideoResultFailed = 2,
        VideoResultDeny = 3,
    }

    /// <summary>
    /// Native time of the call-details structs (connection start and finish); Pack=2, size 8.
    /// </summary>
    [StructLayout(LayoutKind.Sequential, Pack = 2)]
    public struct __MIDL___MIDL_itf_CLMgr_0002_0178_0012
    {
        public ushort year;
        public byte month;
        public byte day;
        public byte hour;
        public byte minute;
        public byte second;
    }
}
