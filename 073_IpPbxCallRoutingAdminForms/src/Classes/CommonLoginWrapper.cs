namespace IpPbx.CallRoutingAdmin.Classes
{
    /// <summary>
    /// What the common login left for the forms: the address of the tunnel endpoint through which the configuration
    /// service of the signed-in user's PBX is reached.
    /// </summary>
    public static class CommonLoginWrapper
    {
        public static string TunnelEndpointAddress { get; set; }
    }
}
