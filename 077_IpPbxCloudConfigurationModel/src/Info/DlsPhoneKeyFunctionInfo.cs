namespace IpPbx.Cloud.Configuration.Model.Info
{
    /// <summary>
    ///     Represents a .Net logic entity that holds all the metadata one function requires within one culture environment.
    /// </summary>
    public class DlsPhoneKeyFunctionInfo
    {
        /// <summary>
        ///     Gets or sets the culture ( de-ch; ru-ru; en-us; it-it; )
        /// </summary>
        public string Culture { get; set; }

        /// <summary>
        ///     Gets or sets the phone key function
        /// </summary>
        public PhoneKeyFunction Function { get; set; }

        /// <summary>
        ///     Gets or sets the functionality label describing the function ( Transfer; History; BlindTransfer;)
        /// </summary>
        public string DefaultLabel { get; set; }

        /// <summary>
        ///     Gets or sets the description of the function
        /// </summary>
        public string Description { get; set; }
    }
}
