/*
 * Flags for taking a PBX instance offline; DoNotWaitForTenants skips waiting for its tenants.
 */
using System;
namespace IpPbx.Cloud.Configuration.Model
{
    [Flags]
    public enum PbxInstanceGoOfflineFlags
    {
        None = 0,
        DoNotWaitForTenants = 1
    }
}
