using System;
using System.Linq;

namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    ///     This class is created in order to eliminate additional db roundtrips for the older version of signal relation API
    /// </summary>
    public class SignalRelationWebInfo
    {
        /// <summary>
        ///     Gets or sets the signal relation id
        /// </summary>
        public int SigRelID { get; set; }
        /// <summary>
        ///     Gets or sets the tenant id
        /// </summary>
        public int TenantID { get; set; }
        /// <summary>
        ///     Gets or sets the user id
        /// </summary>
        public int? UserId { get; set; }
        /// <summary>
        ///     Gets or sets the group id
        /// </summary>
        public int? GroupId { get; set; }
        /// <summary>
        ///     Gets or sets the type
        /// </summary>
        public int Type { get; set; }
        /// <summary>
        ///     Gets or sets the signal to user id
        /// </summary>
        public int? SignalToUserId { get; set; }
        /// <summary>
        ///     Gets or sets the signal to group id
        /// </summary>
        public int? SignalToGroupId { get; set; }
        /// <summary>
        ///     Gets or sets the signal to site id
        /// </summary>
        public int SignalToSiteId { get; set; }
        /// <summary>
        ///     Gets or sets the site id
        /// </summary>
        public int SiteId { get; set; }
        /// <summary>
        ///     Gets or sets the global id
        /// </summary>
        public Guid? GlobalID { get; set; }
        /// <summary>
        ///     Gets or sets the from user name
        /// </summary>
        public string FromUserName { get; set; }
        /// <summary>
        ///     Gets or sets the from group name
        /// </summary>
        public string FromGroupsName { get; set; }
        /// <summary>
        ///     Gets or sets the to user name
        /// </summary>
        public string ToUserName { get; set; }
        /// <summary>
        ///     Gets or sets the to group name
        /// </summary>
        public string ToGroupsName { get; set; }
    }
}
