/*
 * Flags for moving a tenant; DoNotWaitForExistingCalls skips waiting for calls in progress.
 */
using System;
namespace IpPbx.Cloud.Configuration.Model
{
    [Flags]
    public enum PbxTenantMovementFlags
    {
        None = 0,
        DoNotWaitForExistingCalls = 1
    }
}
