namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     Represents the profile ids of a user.
    /// </summary>
    public class ProfileInfo
    {
        /// <summary>
        ///     Gets or Sets the user id.
        /// </summary>
        public int UserId { get; set; }

        /// <summary>
        ///     Gets or Sets the location id of the user.
        /// </summary>
        public int LocationId { get; set; }

        /// <summary>
        ///     Gets or Sets the feature Id of the user.
        /// </summary>
        public int FeatureId { get; set; }

        /// <summary>
        ///     Gets or Sets the call rights Id of the user.
        /// </summary>
        public int CallRightsId { get; set; }

        /// <summary>
        ///     Gets or Sets the admin profile Id of the user.
        /// </summary>
        public int AdminProfileId { get; set; }
    }
}
