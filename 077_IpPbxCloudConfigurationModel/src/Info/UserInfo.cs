namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     Represents the primary key of the user entity record - tenants`s Id and users`s Id.
    /// </summary>
    public class UserInfo
    {
         /// <summary>
        /// Gets or Sets the ID key of the tenant ( part of the db primary key ). 
        /// </summary>
        /// <remarks>
        /// The dependent field of TenantID in the Users table.
        /// </remarks>
        public int TenantId { get; set; }

        /// <summary>
        /// Gets or Sets the ID key of the user ( part of the db primary key ). 
        /// </summary>
        /// <remarks>
        /// The primary key of the user.
        /// </remarks>
        public int UserId { get; set; }
       
        /// <summary>
        /// Gets or Sets the upn of the user.
        /// </summary>

        public string UniquePrincipalName { get; set; }

        /// <summary>
        /// Gets or Sets the name of the user;
        /// </summary>
        public string Name { get; set; }

        /// <summary>
        /// Gets or Sets the short name of the use ( internal number)
        /// </summary>
        public string ShortName { get; set; }

        /// <summary>
        /// Gets or Sets the Call Access profile id ( for New Cp Element) of the user.
        /// </summary>
        public int CallAccessProfileId { get; set; }

        /// <summary>
        /// Gets or Sets the Administration profile id ( for New Cp Element) of the user.
        /// </summary>
        public int AdminProfileId { get; set; }

        /// <summary>
        /// Gets or Sets the Location profile id ( for New Cp Element) of the user.
        /// </summary>
        public int LocationId { get; set; }

        /// <summary>
        /// Gets or Sets the Feature profile id ( for New Cp Element) of the user.
        /// </summary>

        public int FeatureProfileId { get; set; }
    }
}
