namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     A mixin class that contains a categorized numbers that potentionally causes an dial process issues. 
    /// </summary>
    public class InternalCollisionInfo
    {
        /// <summary>
        ///     The e.164 formatted internal number
        /// </summary>
        public string Number { get; set; }

        /// <summary>
        ///     Returns the type of the number: 
        ///         * SME (cp consolidation)
        ///         * User 
        ///         * Group
        /// </summary>
        public string NumberType { get; set; }
    }
}
