/*
 * Flag bits for entity kinds; User|Grroup combines to 3 to cover both.
 */
using System;
namespace IpPbx.Cloud.Configuration.Model.Info
{
    [Flags]
    public enum EntityType
    {
        User = 0x00000001,
        Grroup = 0x00000002
    }
}
