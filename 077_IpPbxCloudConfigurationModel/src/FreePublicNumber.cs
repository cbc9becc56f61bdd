namespace IpPbx.Cloud.Configuration.Model
{
    /// <summary>
    /// Entity for OData export of available/free prefixes for auto allocation
    /// </summary>
    public class FreePublicNumber
    {
        /// <summary>
        /// Kept as a string so that leading zeros and a '+' are preserved.
        /// </summary>
        public string Number { get; set; }
        public int PortNumberRangeID { get; set; }
    }
}
