namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///      Object used to retrieve general SIP user info 
    /// </summary>
    public class SipCredentialsInfo
    {
        /// <summary>
        ///     Gets or sets the tenant id 
        /// </summary>
        public int TenantID { get; set; }

        /// <summary>
        ///     Gets or sets the user id
        /// </summary>
        public int UserID { get; set; }

        /// <summary>
        ///     Gets or sets the SIP user id credential for a user
        /// </summary>
        public string SIPUserID { get; set; }

        /// <summary>
        ///     Gets or sets the SIP user name credential for the specified user
        /// </summary>
        public string SIPUserName { get; set; }

        /// <summary>
        ///     Gets or sets the SIP realm ( full tenant domain name ) for the specified tenant
        /// </summary>
        public string SipRealm { get; set; }
    }
}
