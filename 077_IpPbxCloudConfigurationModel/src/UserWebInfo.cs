namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     This class is created to eliminate multiple db round trips for the user info display
    /// </summary>
    public class UserWebInfo
    {
        /// <summary>
        ///     Gets or sets the user id of the queried user
        /// </summary>
        public int UserID { get; set; }

        /// <summary>
        ///     Gets or sets the tenant id of the queried user
        /// </summary>
        public int TenantID { get; set; }

        /// <summary>
        ///     Gets or sets the tenant name of the queried user
        /// </summary>
        public string TenantName { get; set; }
        
        /// <summary>
        ///     Gets or sets the unique principal name of the queried user
        /// </summary>
        public string UniquePrincipalName { get; set; }

        /// <summary>
        ///     Gets or sets the name of the queried user
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        ///     Gets or sets the location name of the queried user
        /// </summary>
        public string LocationName { get; set; }

        /// <summary>
        ///     Gets or sets the calling rights profile name of the queried user
        /// </summary>
        public string CallingRightsProfileName { get; set; }

        /// <summary>
        ///     Gets or sets the locked state of the queried user
        /// </summary>
        public bool Locked { get; set; }

        #region Navigational properties

        /// <summary>
        ///     Gets or sets the location id of the queried user
        /// </summary>
        public int LocationID { get; set; }

        /// <summary>
        ///     Gets or sets the calling rights profile id of the queried user
        /// </summary>
        public int CallingRightsProfileID { get; set; }

        /// <summary>
        ///     Gets or sets the admin profile id of the queried user
        /// </summary>
        public int AdminProfileID { get; set; }

        /// <summary>
        ///     Gets or sets the feature profile id of the queried user
        /// </summary>
        public int FeatureProfileID { get; set; }

        #endregion

        #region Feature profile properties

        /// <summary>
        ///     Gets or sets the comments for the user
        /// </summary>
        public string Comment { get; set; }

        /// <summary>
        ///     Gets or sets the default forward number of the user
        /// </summary>
        public string DefaultFwdNum { get; set; }


        /// <summary>
        ///     Gets or sets the forward on busy mode
        /// </summary>
        public short? FwdOnBusy { get; set; }

        /// <summary>
        ///     Gets or sets the forward on no answer mode of the user
        /// </summary>
        public short? FwdOnNoAnswer { get; set; }

        /// <summary>
        ///     Gets or sets the forward on busy number of the user
        /// </summary>
        public string FwdOnBusyNumber { get; set; }

        /// <summary>
        ///     Gets or sets the forward on no answer number of the user
        /// </summary>
        public string FwdOnNoAnswerNumber { get; set; }

        /// <summary>
        ///     Gets or sets the forward on no answer timeout of the user
        /// </summary>
        public int? FwdOnNoAnswerTimeout { get; set; }

        /// <summary>
        ///     Gets or sets the default fwd flags of the user
        /// </summary>
        public short? DefaultFwd { get; set; }

        /// <summary>
        ///     Gets or sets the suppress own number flags of the user
        /// </summary>
        public short? SuppressOwnNumber { get; set; }

        /// <summary>
        ///     Gets or sets the conference user flags of the user
        /// </summary>
        public bool ConferenceUser { get; set; }

        /// <summary>
        ///     Gets or sets the login device type of the user
        /// </summary>
        public byte LoginDeviceType { get; set; }

        #endregion

        #region Additional properties

        /// <summary>
        ///     Gets or sets the feature profile name of the queried user
        /// </summary>
        public string FeatureProfileName { get; set; }

        /// <summary>
        ///     Gets or sets the feature profile display name of the queried user
        /// </summary>
        public string FeatureProfileDisplayName { get; set; }

        /// <summary>
        ///     Gets or sets the admin profile name of the queried user
        /// </summary>
        public string AdminProfileName { get; set; }

        /// <summary>
        ///     Gets or sets the admin profile display name of the queried user
        /// </summary>
        public string AdminProfileDisplayName { get; set; }

        /// <summary>
        ///     Gets or sets the required security level of the queried user
        /// </summary>
        public short RequiredSecurityLevel { get; set; }

        /// <summary>
        ///     Gets or sets the short name of the queried user
        /// </summary>
        public string Shortname { get; set; }

        /// <summary>
        ///     Gets or sets the controlled number of the queried user
        /// </summary>
        public string ControlledNumber { get; set; }

        /// <summary>
        /// Gets or sets the CTI Plus settings of the queried user
        /// </summary>
        public bool? CTIPlusEnabled { get; set; }

        #endregion

        #region Phone number properties

        /// <summary>
        /// Gets or sets the user's email address
        /// </summary>
        public string UserEmailAddress { get; set; }

        
        /// <summary>
        /// Gets or sets the internal voice number
        /// </summary>
        public string InternalVoiceNumber { get; set; }

        
        /// <summary>
        /// Gets or sets the public voice number
        /// </summary>
        public string PublicVoiceNumber { get; set; }

        
        /// <summary>
        /// Gets or sets the internal fax number
        /// </summary>
        public string InternalFaxNumber { get; set; }

        
        /// <summary>
        /// Gets or sets the public fax number
        /// </summary>
        public string PublicFaxNumber { get; set; }

        #endregion
    }
}
