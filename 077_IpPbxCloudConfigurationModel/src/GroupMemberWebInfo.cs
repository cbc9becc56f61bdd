namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    /// Return entity for stored procedure described in CC-4399.
    /// This data is not actually raw data matching a table in the database but something like a materialized
    /// view.
    /// </summary>
    public class GroupMemberWebInfo
    {
        public int TenantID { get; set; }
        public int GroupID { get; set; }
        public string Groupname { get; set; }
        /// <summary>
        /// Null means the value is unknown, which is different from false.
        /// </summary>
        public bool? IsEveryoneGroup { get; set; }
        public string GroupComment { get; set; }
        public int Position { get; set; }

        public int UserID { get; set; }
        public string Username { get; set; }
        public string UniquePrincipalName { get; set; }
        public string UserComment { get; set; }
    }
}
